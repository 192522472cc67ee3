' Keeps the program's license details in memory, loading them lazily from an encrypted ini file in
' the application folder and writing them back both to that file and to a table in the SQL Server
' master database that serves as a second copy. Every property getter calls Load_Ini until a file
' has been read. When the file is missing, Load_Ini first rebuilds it from the table through
' Write_From_Registry, then parses it line by line with Assign_Prop_Value. Write_License goes the
' other way: it encrypts each labelled value into the file and, when asked, into the table and a
' mirror table in a second database. Check_Validity and Check_Updates_Validity compare the file
' against the table, count down demo days, warn before expiry and end the process when a check
' fails.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.Strings
Imports System.Management
Imports System.Management.ManagementObjectSearcher

''' <summary>
''' Each instance loads and caches its own copy of the license. Values set through the properties
''' stay in memory only until Write_License stores them.
''' </summary>
Public Class Cls_License

    ''' <summary>
    ''' Used only by Get_Hard_DiskID to read the disk serial.
    ''' </summary>
    Dim myhardinfo As New Cls_Hardware_Info
    ''' <summary>
    ''' Name of the registry table in the master database; every query here concatenates it. The
    ''' License_Product_Name setter can replace it, which also changes the second database that
    ''' Write_License, CreateRegistry and Set_Registry_Value mirror into.
    ''' </summary>
    Dim Prop_Registry_TabName As String = "sysRbepnatrRxeal"

    ''' <summary>
    ''' Code values of the registry rows that hold the remaining demo days and the date they were
    ''' last counted down. They sit after rows 1 to 30 written by Write_License and before the
    ''' timestamp row 999999.
    ''' </summary>
    Friend Install_Demo_Days_RowNo As Integer = 1001, Install_Demo_Date_RowNo As Integer = 1002

    ''' <summary>
    ''' Starting demo day count written to row 1001 by Write_License. Check_Validity treats any
    ''' count above 30 as zero, so raising this value alone would end a demo instead of lengthening
    ''' it.
    ''' </summary>
    Friend Install_Demo_Days As Integer = 30
    ''' <summary>
    ''' Four-digit module codes. A module is on when its code appears anywhere in the stored
    ''' Module_List text, tested with InStr in Assign_Prop_Value, so a code must not change once
    ''' licenses carrying it exist.
    ''' </summary>
    Friend Inst_Module_Delivery_Code As String = "0001", Inst_Module_Multi_Company_Code As String = "0002", Inst_Module_Multi_Location_Code As String = "0003"
    Friend Inst_Module_Loyalty_Code As String = "0004", Inst_Module_Outlet_Code As String = "0005", Inst_Module_BarCode As String = "0006"
    Friend Inst_Module_SalesMan_Code As String = "0007", Inst_Module_Variant_Code As String = "0008", Inst_Module_EasyReach_Code As String = "0009"
    Friend Inst_Module_Payment_Code As String = "0010", Inst_Module_Receipt_Code As String = "0011"
    Friend Inst_Module_DueReceipt_Code As String = "0012", Inst_Module_Repack_Code As String = "0013", Inst_Module_Integrated_Accounts_Code As String = "0014", Inst_Module_Reorder_Code As String = "0015"
    Friend Inst_Module_VatReturns_Code As String = "0016", Inst_Module_Promotion_Offers_Code As String = "0017", Inst_Module_Chit_Code As String = "0018", Inst_Module_Chain_Solution_Code As String = "0019"
    Friend Inst_Module_Price_Confirm_Code As String = "0020", Inst_Module_Weighing_Barcode_Code As String = "0021", Inst_Module_Ecommerce_Code As String = "0022"
    Friend Inst_Module_Estimate_Code As String = "0023", Inst_Module_DeliveryNote_Code As String = "0024", Inst_Module_PriceLevel_Code As String = "0025"
    Friend Inst_Module_PurchaseAcknowledgement_Code As String = "0026", Inst_Module_ReceiptNote_Code As String = "0027", Inst_Module_SplitStock_Code As String = "0028", Inst_Module_ComboStock_Code As String = "0029"
    Friend Inst_Module_Email_Settings_Code As String = "0030"

    ''' <summary>
    ''' Codes 0031 to 0041 appear in every edition list but have no flag of their own in
    ''' Assign_Prop_Value.
    ''' </summary>
    Friend Inst_Module_Def_Sales_Code As String = "0031"
    Friend Inst_Module_Def_SalesReturn_Code As String = "0032"
    Friend Inst_Module_Def_Session_Code As String = "0033"
    Friend Inst_Module_Def_Purchase_Code As String = "0034"
    Friend Inst_Module_Def_PurchaseReturn_Code As String = "0035"
    Friend Inst_Module_Def_OpeningStock_Code As String = "0036"
    Friend Inst_Module_Def_StockUpdate_Code As String = "0037"
    Friend Inst_Module_Def_WastageEntry_Code As String = "0038"
    Friend Inst_Module_Def_FlashCard_Code As String = "0039"
    Friend Inst_Module_Def_Security_Code As String = "0040"
    Friend Inst_Module_Def_BusinessSettings_Code As String = "0041"

    Friend Inst_Module_TallyBridge_Code As String = "0042"
    Friend Inst_Module_Recipe_Management_Code As String = "0043"
    Friend Inst_Module_ServiceModule_Code As String = "0044"

    Friend Inst_Module_Blive_Code As String = "0045"
    Friend Inst_Module_PurgeTool_Code As String = "0046"

    ''' <summary>
    ''' Equals the number of codes declared above, 0001 to 0046.
    ''' </summary>
    Friend Inst_Module_Count As Integer = 46
    ''' <summary>
    ''' Label of the line that carries the module list; Assign_Prop_Value matches it
    ''' case-insensitively.
    ''' </summary>
    Friend Inst_Module_List As String = "Module_List"

    ''' <summary>
    ''' These labels are written before the !#%&amp; separator on every file line and registry row,
    ''' and Assign_Prop_Value matches them when reading. Changing a spelling, including the existing
    ''' Compant and Actiavtion forms, would leave that field at its default when older files are
    ''' read.
    ''' </summary>
    Dim InstLblComp_Installed_date As String = "Compant_Installed_Date"
    Friend InstLblComp_Installed_DateTime As String = "Compant_Installed_DateTime"
    Friend InstLblComp_Renew_date As String = "Compant_Renew_Date"
    Friend InstLblComp_Expiry_date As String = "Company_Expiry_Date"
    Friend InstLblComp_Hard_Disk_Id As String = "Company_Hard_Disk_Id"
    Friend InstLblComp_Channel_Partner_Id As String = "Channel_Partner"
    Friend InstLblComp_Name As String = "Company_Name"
    Friend InstLblComp_TagLine As String = "Company_TagLine"
    Friend InstLblComp_Address_Print As String = "Company_Address_Print"
    Friend InstLblComp_Address As String = "Company_Address"
    Friend InstLblComp_Place As String = "Company_Place"
    Friend InstLblComp_City As String = "Company_City"
    Friend InstLblComp_Pin As String = "Company_Pin"
    Friend InstLblComp_Phone As String = "Company_Phone"
    Friend InstLblComp_Tin As String = "Company_Tin"
    Friend InstLblComp_ContPerson As String = "Company_ContactPerson"
    Friend InstLblComp_ContNumber As String = "Company_ContactNumber"
    Friend InstLblComp_ContEmail As String = "Company_ContactEmail"
    Friend InstLblComp_WebAddress As String = "Company_WebAddress"
    Friend InstLblComp_Clients As String = "Company_Client"
    Dim InstLbl_Module_Delivery As String = "Module_Delivery"
    Dim InstLblComp_Installation_Type As String = "Installation_Type"
    Friend InstLblComp_Edition As String = "Edition_Type"
    Friend InstLblComp_Business_Type As String = "Business_Type"
    Friend InstLblComp_Activation_Status As String = "Activation_Status"
    Friend InstLblComp_Actiavtion_OrderNo As String = "Actiavtion_OrderNo"
    Friend InstLblComp_Actiavtion_Number As String = "Actiavtion_Number"
    Friend InstLblComp_Actiavtion_Key As String = "Actiavtion_Key"
    Dim InstLblComp_Actiavtion_VatTin As String = "Actiavtion_VatTin"

    ''' <summary>
    ''' Demo labels are written only into registry rows 1001 and 1002 and reach the file when
    ''' Write_From_Registry copies those rows.
    ''' </summary>
    Dim InstLblComp_Demo_Days As String = "Demo_Days"
    Dim InstLblComp_Demo_Date As String = "Demo_Date"
    Dim InstLblComp_Approval_Pending_Days As String = "Approval_Pending_Days"
    Dim InstLblComp_Approval_Pending_Date As String = "Approval_Pending_Date"

    ''' <summary>
    ''' Set only once a license file has actually been read. While it is False, every getter runs
    ''' Load_Ini again, including its database lookup and the CompDetails.ini override.
    ''' </summary>
    Dim Prop_File_Loaded As Boolean = False
    ''' <summary>
    ''' One connection serves every query in the class. Load_Ini opens it only when the license file
    ''' is missing.
    ''' </summary>
    Dim Prop_Con As New ClsConnection
    ''' <summary>
    ''' Empty means Load_Ini and Write_License fall back to MyappPath after calling Get_App_Details.
    ''' </summary>
    Dim Prop_File_Path As String = String.Empty
    ''' <summary>
    ''' Load_Ini switches this to LicenseReq.ini when License.ini is absent, and the new name stays
    ''' for later loads by this instance.
    ''' </summary>
    Dim Prop_File_Name As String = "License.ini"

    ''' <summary>
    ''' Filled from the date digits inside the first-line key, not from a labelled line.
    ''' </summary>
    Dim Prop_Installed_Date As Date
    ''' <summary>
    ''' Text in the order seconds, year, minutes, month, hours, day, as produced by the
    ''' ssyyyymmMMHHdd format.
    ''' </summary>
    Dim Prop_Installed_DateTime As String
    Dim Prop_Renew_Date As Date
    Dim Prop_Demo_Days As Integer
    Dim Prop_Demo_Date As String
    ''' <summary>
    ''' Plain key taken from the first line. Write_From_Registry reuses it so a rebuilt file keeps
    ''' the same key, and builds a new key only while this is still empty.
    ''' </summary>
    Dim Prop_Encrypt_Key As String

    Dim Prop_Channel_Partner_Id As String
    Dim Prop_Customer_Id As String

    Dim Prop_Comp_Installed_Date As String
    Dim Prop_Comp_Expiry_Date As String
    ''' <summary>
    ''' Stays empty unless the decrypted activation key has a non-empty third @$^* segment.
    ''' License_Comp_AMC_Expiry_Date then derives a value and caches it here.
    ''' </summary>
    Dim Prop_Comp_AMC_Expiry_Date As String = ""
    Dim Prop_Comp_Hard_Disk_Id As String
    ''' <summary>
    ''' While the name is DEMO (compared case-insensitively), Check_Validity uses a 30-day expiry
    ''' window instead of a one-year term.
    ''' </summary>
    Dim Prop_Comp_Name As String = "DEMO"
    Dim Prop_Comp_TagLine As String
    Dim Prop_Comp_Address As String
    Dim Prop_Comp_Address_Print As String
    Dim Prop_Comp_Place As String
    Dim Prop_Comp_City As String
    Dim Prop_Comp_Pin As String
    Dim Prop_Comp_Phone As String
    Dim Prop_Comp_Tin As String
    Dim Prop_Comp_ContPerson As String
    Dim Prop_Comp_ContNumber As String
    Dim Prop_Comp_ContEmail As String
    Dim Prop_Comp_WebAddress As String
    Dim Prop_Comp_Clients As Integer = 0

    ''' <summary>
    ''' These defaults remain whenever the file has no line for them.
    ''' </summary>
    Dim Prop_Installation_Type As Integer = 1
    Dim Prop_Edition_Type As Integer = 2
    Dim Prop_Business_Type As Integer = 2
    Dim Prop_Activation_Status As Relax_Activation_Status = Relax_Activation_Status.Demo
    Dim Prop_Activation_OrderNo As String = ""
    Dim Prop_Activation_Number As String = ""
    Dim Prop_Activation_Key As String = ""
    Dim Prop_Activation_VatTin As String = ""

    Dim Prop_Module_List As String = ""
    ''' <summary>
    ''' Only Delivery and Outlet start enabled. Assign_Prop_Value only ever sets flags to True, so
    ''' only the CompDetails.ini branch of Load_Ini can turn these two off.
    ''' </summary>
    Dim Prop_Module_Delivery As Boolean = True
    Dim Prop_Module_Multi_Company As Boolean
    Dim Prop_Module_Multi_Location As Boolean
    Dim Prop_Module_Loyalty As Boolean = False
    Dim Prop_Module_Outlet As Boolean = True
    Dim Prop_Module_BarCode As Boolean = False
    Dim Prop_Module_SalesMan As Boolean = False
    Dim Prop_Module_Variant As Boolean = False
    Dim Prop_Module_EasyReach As Boolean = False
    Dim Prop_Module_Payment As Boolean = False
    Dim Prop_Module_Receipt As Boolean = False
    Dim Prop_Module_DueReceipt As Boolean = False
    Dim Prop_Module_Repack As Boolean = False
    Dim Prop_Module_PriceLevel As Boolean = False
    Dim Prop_Module_Reorder As Boolean = False
    Dim Prop_Module_Price_Confirm As Boolean = False
    Dim Prop_Module_VatReturns As Boolean = False
    Dim Prop_Module_Weighing_Barcode As Boolean = False
    Dim Prop_Module_Ecommerce As Boolean = False
    Dim Prop_Module_TallyBridge As Boolean = False
    Dim Prop_Module_PurgeTool As Boolean = False
    Dim Prop_Module_Recipe_Management As Boolean = False
    Dim Prop_Module_ServiceModule As Boolean = False
    Dim Prop_Module_Promotion_Offers As Boolean = False
    Dim Prop_Module_Chit As Boolean = False
    Dim Prop_Module_Chain_Solution As Boolean = False
    Dim Prop_Module_Integrated_Accounts As Boolean = False
    Dim Prop_Module_Estimate As Boolean = False
    Dim Prop_Module_DeliveryNote As Boolean = False
    Dim Prop_Module_PurchaseAcknowledgement As Boolean = False
    Dim Prop_Module_ReceiptNote As Boolean = False
    Dim Prop_Module_SplitStock As Boolean = False
    Dim Prop_Module_ComboStock As Boolean = False
    Dim Prop_Module_Email_Settings As Boolean = False

    ''' <summary>
    ''' Prop_Ts holds the number from the Ts line. Prop_License_Upto is an OLE Automation day
    ''' number; any positive value makes Load_Ini apply CompDetails.ini and makes Check_Validity use
    ''' a fixed expiry day.
    ''' </summary>
    Dim Prop_Ts As Long = 0, Prop_License_Upto As Integer = 0

    ''' <summary>
    ''' Assign this before the first getter runs whenever the license file may be missing, because
    ''' Load_Ini then queries the registry through it.
    ''' </summary>
    Public Property License_Connection() As ClsConnection
        Get
            Return Prop_Con
        End Get
        Set(ByVal value As ClsConnection)
            Prop_Con = value
        End Set
    End Property

    Public Property License_File_Path() As String
        Get
            License_File_Path = Prop_File_Path
        End Get
        Set(ByVal value As String)
            Prop_File_Path = value
        End Set
    End Property

    Public Property License_File_Name() As String
        Get
            License_File_Name = Prop_File_Name
        End Get
        Set(ByVal value As String)
            Prop_File_Name = value
        End Set
    End Property
    ''' <summary>
    ''' Only stored here; Load_Ini and Check_Validity read it. Set it before the first getter, or
    ''' the CompDetails.ini override is not applied to an already loaded instance.
    ''' </summary>
    Public Property License_Upto() As Integer
        Get
            License_Upto = Prop_License_Upto
        End Get
        Set(ByVal value As Integer)
            Prop_License_Upto = value
        End Set
    End Property
    ''' <summary>
    ''' Write_License bases the expiry on this date (one year, or one month for a request) and puts
    ''' its year, month and day digits into the file key.
    ''' </summary>
    Public Property License_Renew_Date() As Date
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Renew_Date = Prop_Renew_Date
        End Get
        Set(ByVal value As Date)
            Prop_Renew_Date = value
        End Set
    End Property

    Public Property License_Installed_Date() As Date
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Installed_Date = Prop_Installed_Date
        End Get
        Set(ByVal value As Date)
            Prop_Installed_Date = value
        End Set
    End Property

    ''' <summary>
    ''' 01/01/1900 is the empty-date sentinel used throughout the class. It is cached in the field,
    ''' so a later Write_License stores the sentinel if nothing else was set.
    ''' </summary>
    Public Property License_Comp_Installed_Date() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            If Prop_Comp_Installed_Date = "" Then Prop_Comp_Installed_Date = "01/01/1900"
            License_Comp_Installed_Date = Prop_Comp_Installed_Date
        End Get
        Set(ByVal value As String)
            Prop_Comp_Installed_Date = value
        End Set
    End Property
    ''' <summary>
    ''' When nothing was loaded, the current time is formatted once and cached. Later calls, and
    ''' Get_Hard_DiskID through Write_License, therefore see the same string.
    ''' </summary>
    Public Property License_Comp_Installed_DateTime() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            If Prop_Installed_DateTime = "" Then Prop_Installed_DateTime = Format(Date.Now, "ssyyyymmMMHHdd")
            License_Comp_Installed_DateTime = Prop_Installed_DateTime & ""
        End Get
        Set(ByVal value As String)
            Prop_Installed_DateTime = value
        End Set
    End Property

    ''' <summary>
    ''' With no stored expiry, the date is derived. It starts from the creation time of Register.ini
    ''' in the license folder, or from License_Installed_Date when that is not the 1900 sentinel. It
    ''' then adds one month for Demo or Approval_Pending status, or one year for Full status; any
    ''' other status keeps the start date.
    ''' </summary>
    Public ReadOnly Property License_Comp_Expiry_Date() As String
        Get
            Dim Days As Integer = 365
            Dim Value As Date = File.GetCreationTime(License_File_Path + "\" + "Register.ini")

            If Not Prop_File_Loaded Then Load_Ini()
            If Prop_Comp_Expiry_Date = "" Then Prop_Comp_Expiry_Date = "01/01/1900"
            If Prop_Comp_Expiry_Date = "01/01/1900" Then
                If License_Installed_Date <> CDate("01/01/1900") Then
                    Value = License_Installed_Date
                End If
                If License_Activation_Status = Relax_Activation_Status.Demo Or License_Activation_Status = Relax_Activation_Status.Approval_Pending Then
                    Value = Value.AddMonths(1).Date
                ElseIf License_Activation_Status = Relax_Activation_Status.Full Then
                    Value = Value.AddYears(1).Date
                End If
                ' Assigning the Date to a String field converts it with the current culture. Later
                ' calls return that cached text, and Date.Parse in the checks reads it back under
                ' the same culture.
                Prop_Comp_Expiry_Date = Value
            End If
            License_Comp_Expiry_Date = Prop_Comp_Expiry_Date
        End Get
    End Property
    ''' <summary>
    ''' Prefers the date carried in the activation key. Otherwise it uses one year after the
    ''' installed date, formatted MM/dd/yyyy.
    ''' </summary>
    Public ReadOnly Property License_Comp_AMC_Expiry_Date() As String
        Get
            Dim Value As Date
            If Not Prop_File_Loaded Then Load_Ini()
            If Prop_Comp_AMC_Expiry_Date = "" Then
                ' An installed-date string that was never loaded parses to the 1900 sentinel. Only
                ' in that case, and only when License_Installed_Date has a year after 2000, is the
                ' key-derived date used as the base instead.
                Value = Date.Parse(License_Comp_Installed_Date)
                If Value = CDate("01/01/1900") And Year(License_Installed_Date) > 2000 Then
                    Value = License_Installed_Date
                End If
                Prop_Comp_AMC_Expiry_Date = Format(Value.AddYears(1), "MM/dd/yyyy")
            End If
            License_Comp_AMC_Expiry_Date = Prop_Comp_AMC_Expiry_Date
        End Get
    End Property

    Public ReadOnly Property License_Comp_Hard_Disk_Id() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Comp_Hard_Disk_Id = Prop_Comp_Hard_Disk_Id
        End Get
    End Property

    ''' <summary>
    ''' Built by Assign_Prop_Value when it reads the activation key line; it stays empty for files
    ''' without that line.
    ''' </summary>
    Public Property License_Customer_Id() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Customer_Id = Prop_Customer_Id
        End Get
        Set(ByVal value As String)
            Prop_Customer_Id = value
        End Set
    End Property

    Public Property License_Channel_Partner_Id() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Channel_Partner_Id = Prop_Channel_Partner_Id
        End Get
        Set(ByVal value As String)
            Prop_Channel_Partner_Id = value
        End Set
    End Property

    Public Property License_Comp_Name() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Comp_Name = Prop_Comp_Name
        End Get
        Set(ByVal value As String)
            Prop_Comp_Name = value
        End Set
    End Property

    Public Property License_Comp_TagLine() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Comp_TagLine = Prop_Comp_TagLine
        End Get
        Set(ByVal value As String)
            Prop_Comp_TagLine = value
        End Set
    End Property

    Public Property License_Comp_Address() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Comp_Address = Prop_Comp_Address
        End Get
        Set(ByVal value As String)
            Prop_Comp_Address = value
        End Set
    End Property

    Public Property License_Comp_Address_Print() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Comp_Address_Print = Prop_Comp_Address_Print
        End Get
        Set(ByVal value As String)
            Prop_Comp_Address_Print = value
        End Set
    End Property

    Public Property License_Comp_Place() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Comp_Place = Prop_Comp_Place
        End Get
        Set(ByVal value As String)
            Prop_Comp_Place = value
        End Set
    End Property

    Public Property License_Comp_City() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Comp_City = Prop_Comp_City
        End Get
        Set(ByVal value As String)
            Prop_Comp_City = value
        End Set
    End Property

    Public Property License_Comp_Pin() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Comp_Pin = Prop_Comp_Pin
        End Get
        Set(ByVal value As String)
            Prop_Comp_Pin = value
        End Set
    End Property

    Public Property License_Comp_Phone() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Comp_Phone = Prop_Comp_Phone
        End Get
        Set(ByVal value As String)
            Prop_Comp_Phone = value
        End Set
    End Property

    Public Property License_Comp_Tin() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Comp_Tin = Prop_Comp_Tin
        End Get
        Set(ByVal value As String)
            Prop_Comp_Tin = value
        End Set
    End Property

    Public Property License_Comp_ContPerson() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Comp_ContPerson = Prop_Comp_ContPerson
        End Get
        Set(ByVal value As String)
            Prop_Comp_ContPerson = value
        End Set
    End Property

    Public Property License_Comp_ContNumber() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Comp_ContNumber = Prop_Comp_ContNumber
        End Get
        Set(ByVal value As String)
            Prop_Comp_ContNumber = value
        End Set
    End Property

    Public Property License_Comp_ContEmail() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Comp_ContEmail = Prop_Comp_ContEmail
        End Get
        Set(ByVal value As String)
            Prop_Comp_ContEmail = value
        End Set
    End Property

    Public Property License_Comp_WebAddress() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Comp_WebAddress = Prop_Comp_WebAddress
        End Get
        Set(ByVal value As String)
            Prop_Comp_WebAddress = value
        End Set
    End Property

    Public Property License_Comp_Clients() As Integer
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Comp_Clients = Prop_Comp_Clients
        End Get
        Set(ByVal value As Integer)
            Prop_Comp_Clients = value
        End Set
    End Property

    Public Property License_Installation_Type() As Integer
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Installation_Type = Prop_Installation_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Installation_Type = value
        End Set
    End Property

    Public Property License_Edition_Type() As Integer
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Edition_Type = Prop_Edition_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Edition_Type = value
        End Set
    End Property

    Public Property License_Business_Type() As Integer
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Business_Type = Prop_Business_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Business_Type = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as the activation status enum but exposed as Integer; under Option Strict Off the
    ''' conversion is implicit in both directions.
    ''' </summary>
    Public Property License_Activation_Status() As Integer
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Activation_Status = Prop_Activation_Status
        End Get
        Set(ByVal value As Integer)
            Prop_Activation_Status = value
        End Set
    End Property
    Friend Property License_Activation_OrderNo() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Activation_OrderNo = Prop_Activation_OrderNo
        End Get
        Set(ByVal value As String)
            Prop_Activation_OrderNo = value
        End Set
    End Property

    ''' <summary>
    ''' No setter; the value comes from the file, or from Write_License, which recomputes it from
    ''' the disk id.
    ''' </summary>
    Friend ReadOnly Property License_Activation_Number() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Activation_Number = Prop_Activation_Number
        End Get
    End Property

    Friend Property License_Activation_Key() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Activation_Key = Prop_Activation_Key
        End Get
        Set(ByVal value As String)
            Prop_Activation_Key = value
        End Set
    End Property

    Public Property License_Activation_VatTin() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Activation_VatTin = Prop_Activation_VatTin
        End Get
        Set(ByVal value As String)
            Prop_Activation_VatTin = value
        End Set
    End Property

    Public Property License_Module_List() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_List = Prop_Module_List
        End Get
        Set(ByVal value As String)
            Prop_Module_List = value
        End Set
    End Property

    ''' <summary>
    ''' Returns one of two fixed names depending on which registry table is selected. The result is
    ''' also used as the database name in Check_DataBase and passed to the About dialog.
    ''' </summary>
    Public Property License_Product_Name() As String
        Get
            If Prop_Registry_TabName.ToUpper = "sysRbepnatrDelti".ToUpper Then
                Return "Elvilin"
            Else
                Return "Bpartner"
            End If
        End Get
        Set(ByVal value As String)
            ' Only "Elvilin" changes the table. Any other value leaves it unchanged, so the same
            ' object cannot be switched back.
            If value.ToUpper = "Elvilin".ToUpper Then
                Prop_Registry_TabName = "sysRbepnatrDelti"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like every module getter below, this triggers Load_Ini on first use and then returns the
    ''' flag set by Assign_Prop_Value or by the CompDetails.ini branch.
    ''' </summary>
    Public ReadOnly Property License_Module_Delivery() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Delivery = Prop_Module_Delivery
        End Get
    End Property

    Public ReadOnly Property License_Module_Multi_Company() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Multi_Company = Prop_Module_Multi_Company
        End Get
    End Property
    Public ReadOnly Property License_Module_Multi_Location() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Multi_Location = Prop_Module_Multi_Location
        End Get
    End Property

    Public ReadOnly Property License_Module_Loyalty() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Loyalty = Prop_Module_Loyalty
        End Get
    End Property

    Public ReadOnly Property License_Module_Outlet() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Outlet = Prop_Module_Outlet
        End Get
    End Property

    Public ReadOnly Property License_Module_BarCode() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_BarCode = Prop_Module_BarCode
        End Get
    End Property

    Public ReadOnly Property License_Module_SalesMan() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_SalesMan = Prop_Module_SalesMan
        End Get
    End Property

    Public ReadOnly Property License_Module_Variant() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Variant = Prop_Module_Variant
        End Get
    End Property

    Public ReadOnly Property License_Module_EasyReach() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_EasyReach = Prop_Module_EasyReach
        End Get
    End Property

    Public ReadOnly Property License_Module_Payment() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Payment = Prop_Module_Payment
        End Get
    End Property

    Public ReadOnly Property License_Module_Receipt() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Receipt = Prop_Module_Receipt
        End Get
    End Property

    Public ReadOnly Property License_Module_DueReceipt() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_DueReceipt = Prop_Module_DueReceipt
        End Get
    End Property

    Public ReadOnly Property License_Module_Repack() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Repack = Prop_Module_Repack
        End Get
    End Property

    Public ReadOnly Property License_Module_PriceLevel() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_PriceLevel = Prop_Module_PriceLevel
        End Get
    End Property

    Public ReadOnly Property License_Module_Reorder() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Reorder = Prop_Module_Reorder
        End Get
    End Property


    Public ReadOnly Property License_Module_VatReturns() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_VatReturns = Prop_Module_VatReturns
        End Get
    End Property

    Public ReadOnly Property License_Module_Weighing_Barcode() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Weighing_Barcode = Prop_Module_Weighing_Barcode
        End Get
    End Property
    Public ReadOnly Property License_Module_Ecommerce() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Ecommerce = Prop_Module_Ecommerce
        End Get
    End Property
    Public ReadOnly Property License_Module_TallyBridge() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_TallyBridge = Prop_Module_TallyBridge
        End Get
    End Property
    Public ReadOnly Property License_Module_PurgeTool() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_PurgeTool = Prop_Module_PurgeTool
        End Get
    End Property
    Public ReadOnly Property License_Module_Recipe_Management() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Recipe_Management = Prop_Module_Recipe_Management
        End Get
    End Property

    Public ReadOnly Property License_Module_ServiceModule() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_ServiceModule = Prop_Module_ServiceModule
        End Get
    End Property

    Public ReadOnly Property License_Module_Price_Confirm() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Price_Confirm = Prop_Module_Price_Confirm
        End Get
    End Property

    Public ReadOnly Property License_Module_Promotion_Offers() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Promotion_Offers = Prop_Module_Promotion_Offers
        End Get
    End Property
    Public ReadOnly Property License_Module_Chit() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Chit = Prop_Module_Chit
        End Get
    End Property
    Public ReadOnly Property License_Module_Chain_Solution() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Chain_Solution = Prop_Module_Chain_Solution
        End Get
    End Property
    Public ReadOnly Property License_Module_Estimate() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Estimate = Prop_Module_Estimate
        End Get
    End Property
    Public ReadOnly Property License_Module_DeliveryNote() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_DeliveryNote = Prop_Module_DeliveryNote
        End Get
    End Property

    Public ReadOnly Property License_Module_PurchaseAcknowledgement() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_PurchaseAcknowledgement = Prop_Module_PurchaseAcknowledgement
        End Get
    End Property
    Public ReadOnly Property License_Module_ReceiptNote() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_ReceiptNote = Prop_Module_ReceiptNote
        End Get
    End Property
    Public ReadOnly Property License_Module_SplitStock() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_SplitStock = Prop_Module_SplitStock
        End Get
    End Property
    Public ReadOnly Property License_Module_ComboStock() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_ComboStock = Prop_Module_ComboStock
        End Get
    End Property
    Public ReadOnly Property License_Module_Email_Settings() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Email_Settings = Prop_Module_Email_Settings
        End Get
    End Property
    Public ReadOnly Property License_Module_Integrated_Accounts() As Boolean
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Module_Integrated_Accounts = Prop_Module_Integrated_Accounts
        End Get
    End Property

    ''' <summary>
    ''' Days left as read from the Demo_Days line. That line reaches the file only through
    ''' Write_From_Registry copying registry row 1001.
    ''' </summary>
    Public ReadOnly Property License_Demo_Days() As Integer
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Demo_Days = Prop_Demo_Days
        End Get
    End Property

    ''' <summary>
    ''' Text in MM/dd/yyyy form, copied into the file from registry row 1002 in the same way.
    ''' </summary>
    Public ReadOnly Property License_Demo_Date() As String
        Get
            If Not Prop_File_Loaded Then Load_Ini()
            License_Demo_Date = Prop_Demo_Date
        End Get
    End Property

    ''' <summary>
    ''' Each edition property builds its code list again on every call.
    ''' </summary>
    Friend ReadOnly Property Edition_Basic_ModuleList() As String
        Get
            Edition_Basic_ModuleList = Edition_Basic_List()
        End Get
    End Property

    Friend ReadOnly Property Edition_Standard_ModuleList() As String
        Get
            Edition_Standard_ModuleList = Edition_Standard_List()
        End Get
    End Property

    Friend ReadOnly Property Edition_Professional_ModuleList() As String
        Get
            Edition_Professional_ModuleList = Edition_Professional_List()
        End Get
    End Property

    Friend ReadOnly Property Edition_Ultimate_ModuleList() As String
        Get
            Edition_Ultimate_ModuleList = Edition_Ultimate_List()
        End Get
    End Property

    ''' <summary>
    ''' Loads fields into this instance in three stages: rebuild a missing file from the registry,
    ''' read the file, then optionally override company details and modules from CompDetails.ini.
    ''' </summary>
    Private Sub Load_Ini()

        Dim LineNo As Integer
        Dim Data As String, Encrypt_Key As String = String.Empty

        ' Write_License resolves the path the same way, so both always look in the same folder.
        If Prop_File_Path = "" Then
            Get_App_Details()
            Prop_File_Path = MyappPath
        End If

        ' The registry is consulted only when the file is missing, and a rebuild happens only when
        ' ChkRegistry reports exactly one matching table.
        If Not File.Exists(Prop_File_Path + "\" + Prop_File_Name) Then
            Prop_Con.Open()
            If ChkRegistry() = "FOUND" Then
                Write_From_Registry()
            End If
        End If


        ' A missing License.ini falls back to LicenseReq.ini; a custom file name is left as it is.
        If Not File.Exists(Prop_File_Path + "\" + Prop_File_Name) And Prop_File_Name.ToUpper = "License.ini".ToUpper Then Prop_File_Name = "LicenseReq.ini"

        If File.Exists(Prop_File_Path + "\" + Prop_File_Name) Then
            ' Uses the fixed file number 9, which is reused for CompDetails.ini after closing, so
            ' no other code may hold number 9 open during a load.
            FileOpen(9, Prop_File_Path + "\" + Prop_File_Name, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
            ' Line number 1 tells Assign_Prop_Value to treat the text as the key rather than as a
            ' labelled field.
            LineNo = 1
            Do Until EOF(9)
                Data = LineInput(9)
                Assign_Prop_Value(Data, LineNo, Encrypt_Key)
                If InstLblComp_Name = Mid(Encrypt_Key, 1, InstLblComp_Name.Length) Then
                    Exit Do
                End If
                LineNo = LineNo + 1
            Loop
            Prop_File_Loaded = True
            FileClose(9)
        End If
        ' A positive License_Upto switches company details and modules to CompDetails.ini. This
        ' runs on every Load_Ini call, even when no license file was found.
        If Prop_License_Upto > 0 Then
            If File.Exists(Prop_File_Path + "\CompDetails.ini") Then
                FileOpen(9, Prop_File_Path + "\CompDetails.ini", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
                LineNo = 1
                Do Until EOF(9)
                    Data = LineInput(9)
                    ' Each line must contain "=", or ar(1) is out of range. Text after a second
                    ' "=" is dropped, keys match case-insensitively, and unknown keys are ignored.
                    Dim ar As Array = Split(Data, "=")
                    Data = ar(1).ToString
                    Select Case ar(0).ToString.ToUpper

                        Case "Name".ToUpper
                            Prop_Comp_Name = Data
                        Case "Address".ToUpper
                            Prop_Comp_Address = Data
                        Case "Address_DosPrint".ToUpper
                            Prop_Comp_Address_Print = Data
                        Case "Place".ToUpper
                            Prop_Comp_Place = Data
                        Case "City".ToUpper
                            Prop_Comp_City = Data
                        Case "Pin".ToUpper
                            Prop_Comp_Pin = Data
                        Case "Phone".ToUpper
                            Prop_Comp_Phone = Data

                    End Select
                    LineNo = LineNo + 1
                Loop
                ' Fixed module set for this mode, overriding whatever the license file enabled.
                ' Recipe_Management, ServiceModule, Estimate, DeliveryNote,
                ' PurchaseAcknowledgement, ReceiptNote, SplitStock, ComboStock and Email_Settings
                ' are left as the file set them.
                Prop_Module_Delivery = True
                Prop_Module_Multi_Company = False
                Prop_Module_Multi_Location = False
                Prop_Module_Loyalty = True
                Prop_Module_Outlet = False
                Prop_Module_BarCode = False
                Prop_Module_SalesMan = False
                Prop_Module_Variant = False
                Prop_Module_EasyReach = False
                Prop_Module_Payment = False
                Prop_Module_Receipt = False
                Prop_Module_DueReceipt = False
                Prop_Module_Repack = False
                Prop_Module_PriceLevel = False
                Prop_Module_Reorder = False
                Prop_Module_Price_Confirm = False
                Prop_Module_VatReturns = False
                Prop_Module_Weighing_Barcode = False
                Prop_Module_Ecommerce = False
                Prop_Module_TallyBridge = False
                Prop_Module_PurgeTool = False
                Prop_Module_Promotion_Offers = False
                Prop_Module_Chit = False
                Prop_Module_Chain_Solution = False
                Prop_Module_Integrated_Accounts = False
                FileClose(9)

                ' This mode always means one client and no tax number.
                Prop_Comp_Clients = Val(1)
                Prop_Comp_Tin = ""


            End If
        End If


    End Sub

    Private Sub Assign_Prop_Value(ByVal Data As String, ByVal InputLine As Integer, ByRef Encrypt_Key As String)
        Dim LineData() As String
        Dim Field_Name As String

        If InputLine = 1 Then
            ' The key line is always encrypted with MyEncryption_Key; every other line uses the
            ' key it contains.
            Encrypt_Key = Decrypt(Data, MyEncryption_Key)
            Prop_Encrypt_Key = Encrypt_Key
            If InstLblComp_Name = Mid(Encrypt_Key, 1, InstLblComp_Name.Length) Then
                Exit Sub
            End If

            ' The key is 14 characters laid out as two time digits, four year digits, two time
            ' digits, two month digits, two time digits and two day digits. For a key such as
            ' 11YYYY22MM33DD, characters 3-6, 9-10 and 13-14 give YYYY, MM and DD, joined here as
            ' MM/DD/YYYY.
            Prop_Installed_Date = Mid(Encrypt_Key, 9, 2) & "/" & Mid(Encrypt_Key, 13, 2) & "/" & Mid(Encrypt_Key, 3, 4)

        Else
            Data = Decrypt(Data, Encrypt_Key)
            LineData = Split(Data, "!#%&")
            Data = LineData(1).ToString
            Field_Name = LineData(0).ToString

            ' Labels are compared upper-cased; an unknown label is ignored.
            Select Case Field_Name.ToUpper
                Case InstLblComp_Installed_date.ToUpper
                    Prop_Comp_Installed_Date = Data
                Case InstLblComp_Installed_DateTime.ToUpper
                    Prop_Installed_DateTime = Data
                Case InstLblComp_Renew_date.ToUpper
                    ' Prop_Renew_Date is a Date, so the text is converted with the current
                    ' culture; text that is not a date raises an error.
                    Prop_Renew_Date = Data
                Case InstLblComp_Expiry_date.ToUpper
                    Prop_Comp_Expiry_Date = Data
                Case InstLblComp_Hard_Disk_Id.ToUpper
                    Prop_Comp_Hard_Disk_Id = Data
                Case InstLblComp_Channel_Partner_Id.ToUpper
                    Prop_Channel_Partner_Id = Data
                Case InstLblComp_Name.ToUpper
                    Prop_Comp_Name = Data
                Case InstLblComp_TagLine.ToUpper
                    Prop_Comp_TagLine = Data
                Case InstLblComp_Address.ToUpper
                    Prop_Comp_Address = Data
                Case InstLblComp_Address_Print.ToUpper
                    Prop_Comp_Address_Print = Data
                Case InstLblComp_Place.ToUpper
                    Prop_Comp_Place = Data
                Case InstLblComp_City.ToUpper
                    Prop_Comp_City = Data
                Case InstLblComp_Pin.ToUpper
                    Prop_Comp_Pin = Data
                Case InstLblComp_Phone.ToUpper
                    Prop_Comp_Phone = Data
                Case InstLblComp_Tin.ToUpper
                    Prop_Comp_Tin = Data
                Case InstLblComp_ContPerson.ToUpper
                    Prop_Comp_ContPerson = Data
                Case InstLblComp_ContNumber.ToUpper
                    Prop_Comp_ContNumber = Data
                Case InstLblComp_ContEmail.ToUpper
                    Prop_Comp_ContEmail = Data
                Case InstLblComp_WebAddress.ToUpper
                    Prop_Comp_WebAddress = Data
                Case InstLblComp_Clients.ToUpper
                    Prop_Comp_Clients = Val(Data)
                Case InstLblComp_Installation_Type.ToUpper
                    Prop_Installation_Type = Val(Data)

                Case InstLblComp_Edition.ToUpper
                    Prop_Edition_Type = Val(Data)
                Case InstLblComp_Business_Type.ToUpper
                    Prop_Business_Type = Val(Data)
                Case InstLblComp_Activation_Status.ToUpper
                    ' Val turns the stored number into the enum; a non-numeric value gives 0.
                    Prop_Activation_Status = Val(Data)
                Case InstLblComp_Actiavtion_OrderNo.ToUpper
                    Prop_Activation_OrderNo = Data
                Case InstLblComp_Actiavtion_Number.ToUpper
                    Prop_Activation_Number = Data
                Case InstLblComp_Actiavtion_Key.ToUpper
                    ' The key is decrypted with the activation number, so the number's line must
                    ' come earlier in the file; Write_License writes it just before the key.
                    ' Characters 5 to 8 of the first @$^* part, prefixed with characters 9 and 10
                    ' of the installed date's text, form the customer id. With an MM/dd/yyyy
                    ' culture and a first part of ABCDWXYZ, the last two year digits plus WXYZ
                    ' give the id.
                    Prop_Activation_Key = Data
                    Dim ar As Array, Chk_ActNumb As String
                    Chk_ActNumb = Decrypt(Prop_Activation_Key, Prop_Activation_Number)
                    ar = Split(Chk_ActNumb, "@$^*")
                    Chk_ActNumb = ar(0)
                    Prop_Customer_Id = Mid(Chk_ActNumb, 5, 4)
                    Prop_Customer_Id = Mid(Prop_Installed_Date, 9, 2) & Prop_Customer_Id
                    ' Only a non-empty third segment overrides the AMC expiry; otherwise
                    ' License_Comp_AMC_Expiry_Date derives one.
                    If ar.Length > 2 Then
                        If ar(2) <> "" Then Prop_Comp_AMC_Expiry_Date = ar(2)
                    End If
                Case InstLblComp_Actiavtion_VatTin.ToUpper
                    Prop_Activation_VatTin = Data
                Case InstLblComp_Demo_Days.ToUpper
                    Prop_Demo_Days = Val(Data)
                Case InstLblComp_Demo_Date.ToUpper
                    Prop_Demo_Date = Data

                ' Timestamp compared with registry row 999999 by Check_License_TimeStamp.
                Case "Ts".ToUpper
                    Prop_Ts = Val(Data)

                Case Inst_Module_List.ToUpper

                    ' Only the first Module_List line is kept as text, but every such line can
                    ' switch flags on. Flags are never cleared here.
                    If Prop_Module_List = "" Then Prop_Module_List = Data

                    ' A plain substring test, so the separators between codes in the list do not
                    ' matter.
                    If InStr(1, Data, Inst_Module_Delivery_Code) > 0 Then
                        Prop_Module_Delivery = True
                    End If
                    If InStr(1, Data, Inst_Module_Multi_Company_Code) > 0 Then
                        Prop_Module_Multi_Company = True
                    End If
                    If InStr(1, Data, Inst_Module_Multi_Location_Code) > 0 Then
                        Prop_Module_Multi_Location = True
                    End If
                    If InStr(1, Data, Inst_Module_Loyalty_Code) > 0 Then
                        Prop_Module_Loyalty = True
                    End If
                    If InStr(1, Data, Inst_Module_Outlet_Code) > 0 Then
                        Prop_Module_Outlet = True
                    End If
                    If InStr(1, Data, Inst_Module_BarCode) > 0 Then
                        Prop_Module_BarCode = True
                    End If
                    If InStr(1, Data, Inst_Module_SalesMan_Code) > 0 Then
                        Prop_Module_SalesMan = True
                    End If
                    If InStr(1, Data, Inst_Module_Variant_Code) > 0 Then
                        Prop_Module_Variant = True
                    End If
                    If InStr(1, Data, Inst_Module_EasyReach_Code) > 0 Then
                        Prop_Module_EasyReach = True
                    End If


                    If InStr(1, Data, Inst_Module_Payment_Code) > 0 Then
                        Prop_Module_Payment = True
                    End If
                    If InStr(1, Data, Inst_Module_Receipt_Code) > 0 Then
                        Prop_Module_Receipt = True
                    End If
                    If InStr(1, Data, Inst_Module_DueReceipt_Code) > 0 Then
                        Prop_Module_DueReceipt = True
                    End If
                    If InStr(1, Data, Inst_Module_Repack_Code) > 0 Then
                        Prop_Module_Repack = True
                    End If
                    If InStr(1, Data, Inst_Module_PriceLevel_Code) > 0 Then
                        Prop_Module_PriceLevel = True
                    End If

                    If InStr(1, Data, Inst_Module_Reorder_Code) > 0 Then
                        Prop_Module_Reorder = True
                    End If
                    If InStr(1, Data, Inst_Module_VatReturns_Code) > 0 Then
                        Prop_Module_VatReturns = True
                    End If
                    If InStr(1, Data, Inst_Module_Weighing_Barcode_Code) > 0 Then
                        Prop_Module_Weighing_Barcode = True
                    End If
                    If InStr(1, Data, Inst_Module_Ecommerce_Code) > 0 Then
                        Prop_Module_Ecommerce = True
                    End If

                    If InStr(1, Data, Inst_Module_TallyBridge_Code) > 0 Then
                        Prop_Module_TallyBridge = True
                    End If
                    If InStr(1, Data, Inst_Module_PurgeTool_Code) > 0 Then
                        Prop_Module_PurgeTool = True
                    End If

                    If InStr(1, Data, Inst_Module_Recipe_Management_Code) > 0 Then
                        Prop_Module_Recipe_Management = True
                    End If

                    If InStr(1, Data, Inst_Module_ServiceModule_Code) > 0 Then
                        Prop_Module_ServiceModule = True
                    End If

                    If InStr(1, Data, Inst_Module_Price_Confirm_Code) > 0 Then
                        Prop_Module_Price_Confirm = True
                    End If

                    If InStr(1, Data, Inst_Module_Promotion_Offers_Code) > 0 Then
                        Prop_Module_Promotion_Offers = True
                    End If
                    If InStr(1, Data, Inst_Module_Chit_Code) > 0 Then
                        Prop_Module_Chit = True
                    End If
                    If InStr(1, Data, Inst_Module_Estimate_Code) > 0 Then
                        Prop_Module_Estimate = True
                    End If

                    If InStr(1, Data, Inst_Module_DeliveryNote_Code) > 0 Then
                        Prop_Module_DeliveryNote = True
                    End If
                    If InStr(1, Data, Inst_Module_PurchaseAcknowledgement_Code) > 0 Then
                        Prop_Module_PurchaseAcknowledgement = True
                    End If
                    If InStr(1, Data, Inst_Module_ReceiptNote_Code) > 0 Then
                        Prop_Module_ReceiptNote = True
                    End If

                    If InStr(1, Data, Inst_Module_SplitStock_Code) > 0 Then
                        Prop_Module_SplitStock = True
                    End If

                    If InStr(1, Data, Inst_Module_ComboStock_Code) > 0 Then
                        Prop_Module_ComboStock = True
                    End If
                    If InStr(1, Data, Inst_Module_Email_Settings_Code) > 0 Then
                        Prop_Module_Email_Settings = True
                    End If
                    If InStr(1, Data, Inst_Module_Chain_Solution_Code) > 0 Then
                        Prop_Module_Chain_Solution = True
                    End If

                    If InStr(1, Data, Inst_Module_Integrated_Accounts_Code) > 0 Then
                        Prop_Module_Integrated_Accounts = True
                    End If

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Reads every registry row ordered by Code and feeds each through Assign_Prop_Value as if it
    ''' were a file line, row 1 being the key. It also overwrites Prop_Encrypt_Key with the
    ''' registry's own key. Returns empty on success and the error text on failure.
    ''' </summary>
    Private Function Get_From_Registry() As String

        Dim SQL As String, Data As String = "", Encrypt_Key As String = ""
        Dim Dv As New DataView

        Try
            SQL = "Select * from master.." & Prop_Registry_TabName & " order by Code"
            Prop_Con.Remove_DataTable("Registry_From_Data", False)
            Prop_Con.Fill_DataSet(SQL, "Registry_From_Data", False)
            Dv = New DataView(Prop_Con.Con_DataSet.Tables("Registry_From_Data"), "", "", DataViewRowState.CurrentRows)

            For rowCount As Integer = 0 To Dv.Count - 1
                Data = Dv(rowCount)("Value") & ""
                Assign_Prop_Value(Data, rowCount + 1, Encrypt_Key)
            Next
            Get_From_Registry = ""
        Catch ex As Exception
            ' The message is upper-cased first, so the qualified table name can be replaced with
            ' the word Registry regardless of its case in the error.
            Get_From_Registry = Replace(ex.Message.ToUpper, Trim("master.." & Prop_Registry_TabName).ToUpper, "Registry")
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the license file from the registry table by re-encrypting each row from the
    ''' registry key to the file key. The file's Ts therefore becomes equal to the registry's Ts.
    ''' </summary>
    Private Sub Write_From_Registry()

        Dim SQL As String, EncryFldCapsuleString As String, Data As String = ""
        Dim Encrypt_Key As String = ""
        Dim CreateFile As String = "", Registered_Date As String
        Dim Dv As New DataView, MyFile As StreamWriter
        ' Row 1 holds the registry key with no label, so Get_Value_From_Registry returns the whole
        ' decrypted text. Rows 2, 21 and 20, read with that key, hold the activation status, renew
        ' date and installed date-time.
        Dim DesKey As String = Get_Value_From_Registry(1, MyEncryption_Key)
        Dim Regisrty_Edition As Integer = Val(Get_Value_From_Registry(2, DesKey))
        Dim Prop_Registered_Date As String = Get_Value_From_Registry(21, DesKey)
        ' This local hides the field of the same name, so the assignment further down leaves the
        ' class's installed date-time unchanged.
        Dim Prop_Installed_DateTime As String = Get_Value_From_Registry(20, DesKey)

        Try

            ' A new file key is built only when no key was read before. It interleaves the current
            ' seconds, minutes and hours with the year, month and day of registry row 21, in the
            ' layout Assign_Prop_Value decodes.
            If Prop_Encrypt_Key = "" Then
                ' An empty or unparsable renew-date row raises here, before anything is deleted,
                ' so the existing state is kept and only a message is shown.
                Registered_Date = Format(Date.Parse(Prop_Registered_Date), "yyyyMMdd")
                Prop_Installed_DateTime = Format(Date.Now, "ssyyyymmMMHHdd")
                EncryFldCapsuleString = ""
                EncryFldCapsuleString = EncryFldCapsuleString + Mid(Prop_Installed_DateTime, 1, 2)
                EncryFldCapsuleString = EncryFldCapsuleString + Mid(Registered_Date, 1, 4)
                EncryFldCapsuleString = EncryFldCapsuleString + Mid(Prop_Installed_DateTime, 7, 2)
                EncryFldCapsuleString = EncryFldCapsuleString + Mid(Registered_Date, 5, 2)
                EncryFldCapsuleString = EncryFldCapsuleString + Mid(Prop_Installed_DateTime, 11, 2)
                EncryFldCapsuleString = EncryFldCapsuleString + Mid(Registered_Date, 7, 2)
                Prop_Encrypt_Key = EncryFldCapsuleString
            End If

            CreateFile = Prop_File_Path + "\License.ini"
            ' Status 1 writes LicenseReq.ini unless License.ini already exists. The target is
            ' deleted first so CreateText starts from an empty file.
            If Regisrty_Edition = 1 And Not File.Exists(CreateFile) Then
                CreateFile = Prop_File_Path + "\LicenseReq.ini"
            End If

            If File.Exists(CreateFile) Then
                File.Delete(CreateFile)
            End If

            SQL = "Select * from master.." & Prop_Registry_TabName & " order by Code"
            Prop_Con.Remove_DataTable("Registry_From_Data", False)
            Prop_Con.Fill_DataSet(SQL, "Registry_From_Data", False)
            Dv = New DataView(Prop_Con.Con_DataSet.Tables("Registry_From_Data"), "", "", DataViewRowState.CurrentRows)

            MyFile = File.CreateText(CreateFile)

            ' Rows arrive ordered by Code, so row 1 comes first and is replaced by the file key.
            ' Every other row, including 1001, 1002 and 999999, keeps its label and value but is
            ' re-encrypted under the file key.
            For RowCount As Integer = 0 To Dv.Count - 1
                Data = Dv(RowCount)("Value") & ""
                If RowCount = 0 Then
                    MyFile.WriteLine(Encrypt(Prop_Encrypt_Key, MyEncryption_Key))
                Else
                    Data = Decrypt(Data, DesKey)
                    MyFile.WriteLine(Encrypt(Data, Prop_Encrypt_Key))
                End If
            Next
            MyFile.Close()
            MyFile.Dispose()

        Catch ex As Exception
            MyMsg.Show_Msg(Replace(ex.Message.ToUpper, Trim("master.." & Prop_Registry_TabName).ToUpper, "Registry"), "Cls_License - Write_From_Registry")
        End Try
    End Sub

    ''' <summary>
    ''' Codes are joined by comma and space. Each larger edition contains every code of the one
    ''' before it: Basic has 15 codes, Standard 22, Professional 30 and Ultimate 33.
    ''' </summary>
    Private Function Edition_Basic_List() As String
        Dim ModuleList As String = String.Empty
        ModuleList = ""

        ModuleList += "0031, 0032, 0033, 0012"
        ModuleList += ", 0034, 0035, 0006, 0010"
        ModuleList += ", 0036, 0037, 0038"
        ModuleList += ", 0039, 0040, 0016, 0041"

        Return ModuleList
    End Function

    ''' <summary>
    ''' Adds 0025, 0001, 0004, 0011, 0015, 0013 and 0014 to the Basic codes.
    ''' </summary>
    Private Function Edition_Standard_List() As String
        Dim ModuleList As String = String.Empty
        ModuleList = ""
        ModuleList += "0031, 0032, 0025, 0033, 0001, 0004, 0011, 0012"
        ModuleList += ", 0034, 0035, 0015, 0006, 0010"
        ModuleList += ", 0036, 0037, 0038, 0013"
        ModuleList += ", 0039, 0040, 0016, 0014, 0041"
        Return ModuleList
    End Function

    ''' <summary>
    ''' Adds 0023, 0024, 0026, 0027, 0028, 0029, 0030 and 0021 to the Standard codes.
    ''' </summary>
    Private Function Edition_Professional_List() As String
        Dim ModuleList As String = String.Empty
        ModuleList = ""
        ModuleList += "0031, 0032, 0023, 0024, 0025, 0033, 0001, 0004, 0011, 0012"
        ModuleList += ", 0034, 0035, 0026, 0027, 0015, 0006, 0010"
        ModuleList += ", 0036, 0037, 0038, 0028, 0029, 0013"
        ModuleList += ", 0039, 0040, 0016, 0014, 0030, 0021, 0041"

        Return ModuleList
    End Function

    ''' <summary>
    ''' Adds 0017, 0020 and 0009 to the Professional codes.
    ''' </summary>
    Private Function Edition_Ultimate_List() As String
        Dim ModuleList As String = String.Empty
        ModuleList = ""
        ModuleList += "0031, 0032, 0023, 0024, 0025, 0033, 0001, 0004, 0017, 0011, 0012"
        ModuleList += ", 0034, 0035, 0026, 0027, 0020, 0015, 0006, 0010"
        ModuleList += ", 0036, 0037, 0038, 0028, 0029, 0013"
        ModuleList += ", 0039, 0040, 0016, 0014, 0030, 0021, 0041"
        ModuleList += ", 0009"

        Return ModuleList
    End Function
    ''' <summary>
    ''' Request selects LicenseReq.ini and a one-month expiry. WithRegistry rewrites an existing
    ''' file and then rewrites the registry table and its mirror. Returns empty on success and the
    ''' error text otherwise.
    ''' </summary>
    Friend Function Write_License(ByVal Request As Boolean, ByVal WithRegistry As Boolean) As String
        Dim MyFile As StreamWriter, EncryFldCapsuleString As String = ""
        Dim Encrypt_Key As String = String.Empty

        Dim CreateFile As String = ""
        Dim Data As String = ""
        Dim DesKey As String, Registered_Date As String, Systemdate As String
        Dim QrySql As String = "", ActStatusQry As String = String.Empty
        Dim Obs As New Cls_SerialNo
        Dim PrintTimeStamp As String = Format(Date.Now, "yyyyMMddHHmm")

        Try
            If Prop_File_Path = "" Then
                Get_App_Details()
                Prop_File_Path = MyappPath
            End If

            CreateFile = Prop_File_Path + "\" + "License.ini"
            If Request Then CreateFile = Prop_File_Path + "\" + "LicenseReq.ini"
            ' The expiry is recomputed from Prop_Renew_Date on every call, replacing any loaded
            ' value.
            Prop_Comp_Expiry_Date = Format(Prop_Renew_Date.AddYears(1), "MM/dd/yyyy")
            If Request Then Prop_Comp_Expiry_Date = Format(Prop_Renew_Date.AddMonths(1), "MM/dd/yyyy")
            ' Without a usable disk serial, the id falls back to Prop_Installed_DateTime, so that
            ' field must be loaded or set beforehand for the id to be stable.
            Prop_Comp_Hard_Disk_Id = Get_Hard_DiskID(Prop_Installed_DateTime)

            Prop_Activation_Number = Get_Activation_Number(Prop_Comp_Hard_Disk_Id)

            '*****************************************
            'Renew Date
            '*****************************************
            Systemdate = Format(Prop_Renew_Date, "yyyyMMdd")

            '*****************************************
            'Request Date
            '*****************************************
            Registered_Date = Format(Date.Now, "ssyyyymmMMHHdd")

            ' Same 14-character layout that Assign_Prop_Value decodes: the current seconds,
            ' minutes and hours interleaved with the renew date's year, month and day. The decoded
            ' installed date is therefore the renew date.
            EncryFldCapsuleString = ""
            EncryFldCapsuleString = EncryFldCapsuleString + Mid(Registered_Date, 1, 2)
            EncryFldCapsuleString = EncryFldCapsuleString + Mid(Systemdate, 1, 4)
            EncryFldCapsuleString = EncryFldCapsuleString + Mid(Registered_Date, 7, 2)
            EncryFldCapsuleString = EncryFldCapsuleString + Mid(Systemdate, 5, 2)
            EncryFldCapsuleString = EncryFldCapsuleString + Mid(Registered_Date, 11, 2)
            EncryFldCapsuleString = EncryFldCapsuleString + Mid(Systemdate, 7, 2)

            DesKey = EncryFldCapsuleString

            ' The file is written only when it does not exist yet or WithRegistry is set. With
            ' WithRegistry False and an existing file, the call changes nothing on disk.
            If Not File.Exists(CreateFile) Or WithRegistry Then
                ' For a plain request, the registry is read first and its rows replace fields set
                ' above, such as the expiry and activation number. A missing table makes
                ' Get_From_Registry return error text, which aborts through the catch.
                If Request And Not WithRegistry Then
                    Data = Get_From_Registry()
                    If Data <> "" Then
                        Throw New Exception(Data)
                    End If
                End If

                MyFile = File.CreateText(CreateFile)

                ' The key line uses MyEncryption_Key; every labelled line uses DesKey.
                MyFile.WriteLine(Encrypt(EncryFldCapsuleString, MyEncryption_Key))


                MyFile.WriteLine(Encrypt(InstLblComp_Activation_Status & "!#%&" & Val(Prop_Activation_Status), DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_Actiavtion_OrderNo & "!#%&" & Prop_Activation_OrderNo, DesKey))
                ' The number must be written before the key, because Assign_Prop_Value decrypts
                ' the key line with the number already read.
                MyFile.WriteLine(Encrypt(InstLblComp_Actiavtion_Number & "!#%&" & Prop_Activation_Number, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_Actiavtion_Key & "!#%&" & Prop_Activation_Key, DesKey))

                MyFile.WriteLine(Encrypt(InstLblComp_Installation_Type & "!#%&" & Val(Prop_Installation_Type), DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_Edition & "!#%&" & Val(Prop_Edition_Type), DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_Business_Type & "!#%&" & Val(Prop_Business_Type), DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_Channel_Partner_Id & "!#%&" & Prop_Channel_Partner_Id, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_Name & "!#%&" & Prop_Comp_Name, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_TagLine & "!#%&" & Prop_Comp_TagLine, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_Address_Print & "!#%&" & Prop_Comp_Address_Print, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_Address & "!#%&" & Prop_Comp_Address, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_Place & "!#%&" & Prop_Comp_Place, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_City & "!#%&" & Prop_Comp_City, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_Pin & "!#%&" & Prop_Comp_Pin, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_Phone & "!#%&" & Prop_Comp_Phone, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_Tin & "!#%&" & Prop_Comp_Tin, DesKey))


                MyFile.WriteLine(Encrypt(InstLblComp_Installed_date & "!#%&" & Prop_Comp_Installed_Date, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_Installed_DateTime & "!#%&" & Prop_Installed_DateTime, DesKey))
                ' The Date is concatenated as text in the current culture, the same form
                ' Assign_Prop_Value converts back.
                MyFile.WriteLine(Encrypt(InstLblComp_Renew_date & "!#%&" & Prop_Renew_Date, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_Expiry_date & "!#%&" & Prop_Comp_Expiry_Date, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_Hard_Disk_Id & "!#%&" & Prop_Comp_Hard_Disk_Id, DesKey))


                MyFile.WriteLine(Encrypt(InstLblComp_Clients & "!#%&" & Prop_Comp_Clients, DesKey))
                MyFile.WriteLine(Encrypt(Inst_Module_List & "!#%&" & Prop_Module_List, DesKey))

                MyFile.WriteLine(Encrypt(InstLblComp_ContPerson & "!#%&" & Prop_Comp_ContPerson, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_ContNumber & "!#%&" & Prop_Comp_ContNumber, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_ContEmail & "!#%&" & Prop_Comp_ContEmail, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_WebAddress & "!#%&" & Prop_Comp_WebAddress, DesKey))
                MyFile.WriteLine(Encrypt(InstLblComp_Actiavtion_VatTin & "!#%&" & Prop_Activation_VatTin, DesKey))


                ' Twelve-digit stamp down to the minute; Check_License_TimeStamp compares it as a
                ' number.
                MyFile.WriteLine(Encrypt("Ts!#%&" & PrintTimeStamp, DesKey))


                MyFile.Close()
                MyFile.Dispose()
            End If

            If WithRegistry Then
                If Not CreateRegistry() Then
                    ' CreateRegistry has already shown its error; the process ends without
                    ' returning.
                    System.Diagnostics.Process.GetCurrentProcess().Kill()
                End If

                ' The registry key is the file key plus the disk id, so registry rows cannot be
                ' decrypted with the file key. Readers first fetch row 1 to obtain it.
                EncryFldCapsuleString += Prop_Comp_Hard_Disk_Id
                DesKey = EncryFldCapsuleString
                ' All old rows are deleted and the inserts run as one line-feed separated batch,
                ' so the codes below are the only rows afterwards.
                Prop_Con.Execute("Delete from Master.." & Prop_Registry_TabName)

                QrySql = ""
                ' Codes 1 to 30 follow the file's line order, and callers of
                ' Get_Value_From_Registry rely on them: 2 status, 3 order number, 4 activation
                ' number, 5 activation key, 20 installed date-time, 21 renew date, 22 expiry and
                ' 23 disk id.
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (1, '" & Encrypt(EncryFldCapsuleString, MyEncryption_Key) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (2, '" & Encrypt(InstLblComp_Activation_Status & "!#%&" & Val(Prop_Activation_Status), DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (3, '" & Encrypt(InstLblComp_Actiavtion_OrderNo & "!#%&" & Prop_Activation_OrderNo, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (4, '" & Encrypt(InstLblComp_Actiavtion_Number & "!#%&" & Prop_Activation_Number, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (5, '" & Encrypt(InstLblComp_Actiavtion_Key & "!#%&" & Prop_Activation_Key, DesKey) & "')" & vbLf

                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (6, '" & Encrypt(InstLblComp_Installation_Type & "!#%&" & Val(Prop_Installation_Type), DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (7, '" & Encrypt(InstLblComp_Edition & "!#%&" & Val(Prop_Edition_Type), DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (8, '" & Encrypt(InstLblComp_Business_Type & "!#%&" & Val(Prop_Business_Type), DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (9, '" & Encrypt(InstLblComp_Channel_Partner_Id & "!#%&" & Prop_Channel_Partner_Id, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (10, '" & Encrypt(InstLblComp_Name & "!#%&" & Prop_Comp_Name, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (11, '" & Encrypt(InstLblComp_TagLine & "!#%&" & Prop_Comp_TagLine, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (12, '" & Encrypt(InstLblComp_Address_Print & "!#%&" & Prop_Comp_Address_Print, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (13, '" & Encrypt(InstLblComp_Address & "!#%&" & Prop_Comp_Address, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (14, '" & Encrypt(InstLblComp_Place & "!#%&" & Prop_Comp_Place, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (15, '" & Encrypt(InstLblComp_City & "!#%&" & Prop_Comp_City, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (16, '" & Encrypt(InstLblComp_Pin & "!#%&" & Prop_Comp_Pin, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (17, '" & Encrypt(InstLblComp_Phone & "!#%&" & Prop_Comp_Phone, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (18, '" & Encrypt(InstLblComp_Tin & "!#%&" & Prop_Comp_Tin, DesKey) & "')" & vbLf

                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (19, '" & Encrypt(InstLblComp_Installed_date & "!#%&" & Prop_Comp_Installed_Date, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (20, '" & Encrypt(InstLblComp_Installed_DateTime & "!#%&" & Prop_Installed_DateTime, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (21, '" & Encrypt(InstLblComp_Renew_date & "!#%&" & Prop_Renew_Date, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (22, '" & Encrypt(InstLblComp_Expiry_date & "!#%&" & Prop_Comp_Expiry_Date, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (23, '" & Encrypt(InstLblComp_Hard_Disk_Id & "!#%&" & Prop_Comp_Hard_Disk_Id, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (24, '" & Encrypt(InstLblComp_Clients & "!#%&" & Prop_Comp_Clients, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (25, '" & Encrypt(Inst_Module_List & "!#%&" & Prop_Module_List, DesKey) & "')" & vbLf

                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (26, '" & Encrypt(InstLblComp_ContPerson & "!#%&" & Prop_Comp_ContPerson, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (27, '" & Encrypt(InstLblComp_ContNumber & "!#%&" & Prop_Comp_ContNumber, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (28, '" & Encrypt(InstLblComp_ContEmail & "!#%&" & Prop_Comp_ContEmail, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (29, '" & Encrypt(InstLblComp_WebAddress & "!#%&" & Prop_Comp_WebAddress, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (30, '" & Encrypt(InstLblComp_Actiavtion_VatTin & "!#%&" & Prop_Activation_VatTin, DesKey) & "')" & vbLf

                ' Demo rows are always reset to Install_Demo_Days and today's date, so every
                ' registry rewrite restarts the demo countdown.
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (" & Install_Demo_Days_RowNo & ", '" & Encrypt(InstLblComp_Demo_Days & "!#%&" & Install_Demo_Days, DesKey) & "')" & vbLf
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (" & Install_Demo_Date_RowNo & ", '" & Encrypt(InstLblComp_Demo_Date & "!#%&" & Format(Now.Date, "MM/dd/yyyy"), DesKey) & "')" & vbLf
                ' Carries the same stamp as the file, so the two match until Check_Validity
                ' updates the registry.
                QrySql = QrySql & "Insert into Master.." & Prop_Registry_TabName & " (Code, Value) Values (999999, '" & Encrypt("Ts!#%&" + PrintTimeStamp, DesKey) & "')" & vbLf

                Prop_Con.Execute(QrySql)
                ' The same batch is replayed against a Shop_Details table in a second database
                ' chosen by the registry table name. Failures there are ignored, so only the
                ' master copy decides success.
                Try
                    If Prop_Registry_TabName = "sysRbepnatrRxeal" Then
                        QrySql = Replace(QrySql, "Master..", "Bpartner..")
                    Else
                        QrySql = Replace(QrySql, "Master..", "Elvilin..")
                    End If
                    QrySql = Replace(QrySql, Prop_Registry_TabName, "Shop_Details")
                    Prop_Con.Execute(QrySql)
                Catch ex As Exception

                End Try

            End If
        Catch ex As Exception
            Write_License = Replace(ex.Message.ToUpper, Trim("master.." & Prop_Registry_TabName).ToUpper, "Registry")

            Exit Function
        End Try
        Write_License = String.Empty
    End Function

    ''' <summary>
    ''' Rebuilds and rereads the file when the registry's row 999999 holds a larger stamp than the
    ''' file. The reload does not clear flags that were already set.
    ''' </summary>
    Private Sub Check_License_TimeStamp()
        Dim DesKey As String, Ts As Long = 0
        Dim ErrDetails As String = ""

        DesKey = Get_Value_From_Registry(1, MyEncryption_Key)
        ' Stamps compare as numbers. Check_Validity writes 14 digits while Write_License writes
        ' 12, so after a demo countdown the registry is larger and the file is rebuilt, which
        ' copies the 14-digit stamp back and makes them equal.
        Ts = Val(Get_Value_From_Registry(999999, DesKey))
        If Not Prop_File_Loaded Then Load_Ini()
        If Val(Prop_Ts) < Val(Ts) Then
            Write_From_Registry()
            Load_Ini()
        End If
    End Sub

    ''' <summary>
    ''' Check run before updates are applied. It ends the process when the license expiry is later
    ''' than the AMC expiry, when the registry table is missing, or when the file's order number,
    ''' activation number, activation key or disk id differ from registry rows 3, 4, 5 and 23.
    ''' </summary>
    Public Sub Check_Updates_Validity()
        Dim DesKey As String = ""
        Dim RegActivation_OrderNo As String = "", RegActivation_Number As String = "", RegActivation_Key As String = ""
        Dim ActiveHDiskNumber As String = "", RegActive_HDiskNumber As String = ""
        Dim RegActivation_Order_No As String = "", RegActivation_Key_No As String = "", RegActivation_Act_No As String = ""
        Dim AmcExpiryDate As Date = CDate("01/01/1900")
        Try
            AmcExpiryDate = Date.Parse(License_Comp_AMC_Expiry_Date)
            ' For example, an AMC expiry one year after installation with a license renewed to
            ' expire two years after installation fails this test.
            If Date.Parse(License_Comp_Expiry_Date) > AmcExpiryDate Then
                MyMsg.Show_Msg("AMC Expired and not renewed from <COLOR=RED><B>" & Format(AmcExpiryDate, "dd/MM/yyyy") & "</B></COLOR>, Updates cannot be applied", "Relax", MessageBoxIcon.Error)
                System.Diagnostics.Process.GetCurrentProcess().Kill()
            End If

            If ChkRegistry() = "FOUND" Then
                DesKey = Get_Value_From_Registry(1, MyEncryption_Key)
                RegActivation_Order_No = Get_Value_From_Registry(3, DesKey)
                RegActivation_Key_No = Get_Value_From_Registry(4, DesKey)
                RegActivation_Act_No = Get_Value_From_Registry(5, DesKey)
                RegActive_HDiskNumber = Get_Value_From_Registry(23, DesKey)
            Else
                MyMsg.Show_Msg("<SIZE=14><COLOR=RED><B>Regisrty not found</B></COLOR></SIZE>", "Relax")
                System.Diagnostics.Process.GetCurrentProcess().Kill()
            End If


            RegActivation_OrderNo = License_Activation_OrderNo & ""
            RegActivation_Number = License_Activation_Number & ""
            RegActivation_Key = License_Activation_Key & ""
            ActiveHDiskNumber = License_Comp_Hard_Disk_Id


            ' Order numbers must match when either side is non-empty.
            If (RegActivation_OrderNo <> "" Or RegActivation_Order_No <> "") And RegActivation_OrderNo <> RegActivation_Order_No Then
                MyMsg.Show_Msg("<SIZE=14><B>Not a valid License File</B></SIZE>" & vbLf & vbLf & "<COLOR=RED><B>Incorrect Order Number</B></COLOR>, Updates cannot be applied", "Relax", MessageBoxIcon.Error)
                System.Diagnostics.Process.GetCurrentProcess().Kill()
            End If

            ' The activation number is compared only when the file has one.
            If RegActivation_Number <> "" And RegActivation_Number <> RegActivation_Key_No Then
                MyMsg.Show_Msg("<SIZE=14><B>Not a valid License File</B></SIZE>" & vbLf & vbLf & "<COLOR=RED><B>Incorrect Activation Number</B></COLOR>, Updates cannot be applied", "Relax", MessageBoxIcon.Error)
                System.Diagnostics.Process.GetCurrentProcess().Kill()
            End If


            ' Activation keys must match when either side is non-empty.
            If (RegActivation_Key <> "" Or RegActivation_Act_No <> "") And RegActivation_Key <> RegActivation_Act_No Then
                MyMsg.Show_Msg("<SIZE=14><B>Not a valid License File</B></SIZE>" & vbLf & vbLf & "<COLOR=RED><B>Incorrect Activation Key</B></COLOR>, Updates cannot be applied", "Relax", MessageBoxIcon.Error)
                System.Diagnostics.Process.GetCurrentProcess().Kill()
            End If

            ' Disk ids are compared only when both are present.
            If ActiveHDiskNumber <> "" And RegActive_HDiskNumber <> "" And ActiveHDiskNumber <> RegActive_HDiskNumber Then
                MyMsg.Show_Msg("<SIZE=14><B>Not a valid License File</B></SIZE>" & vbLf & vbLf & "<COLOR=RED><B>Hard Disk id Mismatch</B></COLOR>, Updates cannot be applied", "Relax", MessageBoxIcon.Error)
                System.Diagnostics.Process.GetCurrentProcess().Kill()
            End If
        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, "Cls_License - Check_Updates_Validity")
            System.Diagnostics.Process.GetCurrentProcess().Kill()
        End Try
    End Sub
    ''' <summary>
    ''' Startup check. It syncs the file from the registry, compares their identifiers, then applies
    ''' exactly one expiry rule: a fixed License_Upto day, the demo countdown, or an expiry date. A
    ''' failure shows a message, usually the About dialog, and ends the process.
    ''' </summary>
    Public Sub Check_Validity()
        ' Register.ini's creation time is only the last fallback for the expiry base.
        Dim Days As Integer = 365, Created As DateTime = File.GetCreationTime(MyappPath + "\" + "Register.ini")
        Dim InstallDate As Date, ExpiryDate As Date
        Dim ActiveHDiskNumber As String = "", OrderNo_ActivityCheck As String = "", RegActivation_Number As String = "", RegActivation_Key As String = "", Installed_DateTime As String = ""
        Dim ConfirmDemoDays As Integer = 0, ConfirmDemoDate As Date
        Dim RegActive_HDiskNumber As String = "", RegActivation_OrderNo_Value As String = "", RegActivation_Key_Value As String = "", RegActivation_Act_Value As String = "", RegActive_Installed_DateTime As String = ""
        Dim RegEditionValue As Relax_Activation_Status = Relax_Activation_Status.Demo, LicenseExpiryDate As Date
        Dim ErrDetails As String = "", DesKey As String = "", RegDemoDate As String = "", RegDemoDays As Integer = 0, DemoDate As Date
        Dim ConFirmID_Actual As String = ""

        Try
            ' Runs first so that every later read sees the newest demo counter.
            Check_License_TimeStamp()

            If ChkRegistry() = "FOUND" Then
                ' DesKey stays empty when the table is missing; every later registry read and
                ' write then returns empty or does nothing.
                DesKey = Get_Value_From_Registry(1, MyEncryption_Key)
                RegActivation_OrderNo_Value = Get_Value_From_Registry(3, DesKey)
                RegActivation_Key_Value = Get_Value_From_Registry(4, DesKey)
                RegActivation_Act_Value = Get_Value_From_Registry(5, DesKey)
                RegActive_Installed_DateTime = Get_Value_From_Registry(20, DesKey)
                RegActive_HDiskNumber = Get_Value_From_Registry(23, DesKey)
                RegEditionValue = Val(Get_Value_From_Registry(2, DesKey))
                ' A status row of 0 or missing counts as Demo.
                If Val(RegEditionValue) = 0 Then RegEditionValue = Relax_Activation_Status.Demo
                RegDemoDate = Get_Value_From_Registry(22, DesKey)
                If RegDemoDate <> "" Then
                    LicenseExpiryDate = Date.Parse(RegDemoDate)
                End If
                ' Rows 1001 and 1002 hold the demo counter and the date it was last decremented.
                RegDemoDate = Get_Value_From_Registry(Install_Demo_Days_RowNo, DesKey)
                If RegDemoDate <> "" Then
                    RegDemoDays = Val(RegDemoDate)
                End If
                RegDemoDate = Get_Value_From_Registry(Install_Demo_Date_RowNo, DesKey)
                If RegDemoDate <> "" Then
                    DemoDate = Date.Parse(RegDemoDate)
                End If
            End If

            InstallDate = Date.Parse(License_Comp_Installed_Date)
            ExpiryDate = Date.Parse(License_Comp_Expiry_Date)
            ' A renew date in or before year 1900 means no renewal, so the stored expiry is
            ' ignored and the window below starts from the installed date.
            If Year(License_Renew_Date) <= 1900 Then ExpiryDate = CDate("01/01/1900")

            OrderNo_ActivityCheck = License_Activation_OrderNo & ""
            RegActivation_Number = License_Activation_Number & ""
            RegActivation_Key = License_Activation_Key & ""
            Installed_DateTime = License_Comp_Installed_DateTime
            ActiveHDiskNumber = License_Comp_Hard_Disk_Id
            ConfirmDemoDays = Val(License_Demo_Days)
            RegDemoDate = License_Demo_Date

            ' The file's demo date wins over the registry's. When neither exists, ConfirmDemoDate
            ' keeps Date's default, which fails the year-after-2000 test and skips the demo
            ' branch.
            If RegDemoDate <> "" Then
                ConfirmDemoDate = Date.Parse(RegDemoDate)
            Else
                ConfirmDemoDate = DemoDate
            End If

            ' The lower of two non-zero counts is used: a file count of 12 with a registry count
            ' of 9 gives 9, and a file count of 0 with a registry count of 9 also gives 9.
            If Val(RegDemoDays) <> 0 And (RegDemoDays < ConfirmDemoDays Or ConfirmDemoDays = 0) Then
                ConfirmDemoDays = RegDemoDays
            End If

            ' When ChkOffline returns True, the registry values are replaced by the file's own, so
            ' the three comparisons below cannot fail. The disk id check still uses registry row
            ' 23.
            If ChkOffline() Then
                RegActivation_OrderNo_Value = OrderNo_ActivityCheck
                RegActivation_Key_Value = RegActivation_Number
                RegActivation_Act_Value = RegActivation_Key
            End If

            ' Disk ids are compared only when both are present; a mismatch ends the process
            ' without the About dialog.
            If ActiveHDiskNumber <> "" And RegActive_HDiskNumber <> "" And ActiveHDiskNumber <> RegActive_HDiskNumber Then
                MyMsg.Show_Msg("<SIZE=14><COLOR=RED><B>Hard Disk id Mismatch</B></COLOR></SIZE>", "License", MessageBoxIcon.Error)
                System.Diagnostics.Process.GetCurrentProcess().Kill()
            End If

            ' Order numbers must match when either side is non-empty; the About dialog gets this
            ' instance's connection and product name before the process ends.
            If (OrderNo_ActivityCheck <> "" Or RegActivation_OrderNo_Value <> "") And OrderNo_ActivityCheck <> RegActivation_OrderNo_Value Then
                MyMsg.Show_Msg("<SIZE=14><COLOR=RED><B>Incorrect Order Number</B></COLOR></SIZE>", "License", MessageBoxIcon.Error)
                Dim ABOUT As New FrmAbout
                ABOUT.About_Connection = Prop_Con
                ABOUT.Database_Name = License_Product_Name
                ABOUT.ShowDialog()
                System.Diagnostics.Process.GetCurrentProcess().Kill()
            End If

            ' The About dialog is shown only when the registry has no activation number; with a
            ' conflicting one, the process ends after the message alone.
            If RegActivation_Number <> "" And RegActivation_Number <> RegActivation_Key_Value Then
                MyMsg.Show_Msg("<SIZE=14><COLOR=RED><B>Incorrect Activation Number</B></COLOR></SIZE>", "License", MessageBoxIcon.Error)
                If RegActivation_Key_Value = "" Then
                    Dim ABOUT As New FrmAbout
                    ABOUT.About_Connection = Prop_Con
                    ABOUT.Database_Name = License_Product_Name
                    ABOUT.ShowDialog()
                End If
                System.Diagnostics.Process.GetCurrentProcess().Kill()
            End If

            ' Activation keys must match when either side is non-empty.
            If (RegActivation_Key <> "" Or RegActivation_Act_Value <> "") And RegActivation_Key <> RegActivation_Act_Value Then
                MyMsg.Show_Msg("<SIZE=14><COLOR=RED><B>Incorrect Activation Key</B></COLOR></SIZE>", "License", MessageBoxIcon.Error)
                Dim ABOUT As New FrmAbout
                ABOUT.About_Connection = Prop_Con
                ABOUT.Database_Name = License_Product_Name
                ABOUT.ShowDialog()
                System.Diagnostics.Process.GetCurrentProcess().Kill()
            End If

            ' A non-empty result from Chk_OrderNo_vs_ActivationNo is shown as a warning, followed
            ' by the About dialog and exit.
            ConFirmID_Actual = Chk_OrderNo_vs_ActivationNo(OrderNo_ActivityCheck, RegActivation_Number, RegActivation_Key)
            If ConFirmID_Actual <> "" Then
                Bp_Confirm(ConFirmID_Actual, "Mismatch", MessageBoxIcon.Warning)
                Dim ABOUT As New FrmAbout
                ABOUT.About_Connection = Prop_Con
                ABOUT.Database_Name = License_Product_Name
                ABOUT.ShowDialog()
                System.Diagnostics.Process.GetCurrentProcess().Kill()
            End If

            ' Runs only when ChkOffline is False. Check_HardDisk_Id receives this instance and the
            ' activation number, and a non-empty result is handled like the check above.
            If Not ChkOffline() Then
                ConFirmID_Actual = Check_HardDisk_Id(Prop_Con, Me, RegActivation_Number, False)
                If ConFirmID_Actual <> "" Then
                    Bp_Confirm(ConFirmID_Actual, "Mismatch", MessageBoxIcon.Warning)
                    Dim ABOUT As New FrmAbout
                    ABOUT.About_Connection = Prop_Con
                    ABOUT.Database_Name = License_Product_Name
                    ABOUT.ShowDialog()
                    System.Diagnostics.Process.GetCurrentProcess().Kill()
                End If
            End If

            ' License_Upto is an OLE Automation day number, and a warning appears during the seven
            ' days before it. With the day five days ahead the message says 4 more days; with it
            ' one day ahead it says today is the last day; on or after that day the process ends.
            ' The branch exits early, so demo and expiry-date rules do not apply.
            If License_Upto > 0 Then
                Days = License_Upto - Date.Today.ToOADate

                If Date.Today >= Date.FromOADate(License_Upto).AddDays(-7).Date And Date.Today < Date.FromOADate(License_Upto).Date Then
                    If (Date.FromOADate(License_Upto) - Date.Today).Days - 1 > 0 Then
                        MyMsg.Show_Msg((Date.FromOADate(License_Upto).Date - Date.Today).Days - 1 & " more days to expire AMC period ...", "License")
                    Else
                        MyMsg.Show_Msg("Today is last day to expire AMC period ...", "License")
                    End If

                ElseIf Date.Today >= Date.FromOADate(License_Upto).Date Then
                    MyMsg.Show_Msg("AMC period Expired", "License")
                    System.Diagnostics.Process.GetCurrentProcess().Kill()
                End If
                Exit Sub
            End If

            ' The demo rule applies only while the status is Demo and a demo date after year 2000
            ' is known; it also exits early.
            If Prop_Activation_Status = Relax_Activation_Status.Demo And Year(ConfirmDemoDate) > 2000 Then
                ' Check_DataBase exceeds 30 once any item, customer or distributor table has 5 or
                ' more rows (that part yields 45), or once sales, purchases or the stock ledger
                ' span more than 30 distinct dates.
                If Check_DataBase() > 30 Then
                    MyMsg.Show_Msg("Software DEMO period Expired!!! ...", "License")
                    Dim ABOUT As New FrmAbout
                    ABOUT.About_Connection = Prop_Con
                    ABOUT.Database_Name = License_Product_Name
                    ABOUT.ShowDialog()
                    System.Diagnostics.Process.GetCurrentProcess().Kill()
                End If
                ' A count above 30 counts as zero, so it ends the demo instead of extending it.
                If ConfirmDemoDays > 30 Then ConfirmDemoDays = 0
                If ConfirmDemoDays <= 0 Then
                    MyMsg.Show_Msg("Software DEMO period expired ...", "License")
                    Dim ABOUT As New FrmAbout
                    ABOUT.About_Connection = Prop_Con
                    ABOUT.Database_Name = License_Product_Name
                    ABOUT.ShowDialog()
                    System.Diagnostics.Process.GetCurrentProcess().Kill()
                End If
                ' The count drops by one per run on a new calendar day, however many days have
                ' passed. With 10 left and the last count yesterday, 9 is stored with today's date
                ' and a new 14-digit Ts, and the message says 8 more days. A second run the same
                ' day stores nothing and still says 8.
                If Now.Date <> ConfirmDemoDate Then
                    ConfirmDemoDays = ConfirmDemoDays - 1
                    Set_Registry_Value(Install_Demo_Days_RowNo, DesKey, InstLblComp_Demo_Days, ConfirmDemoDays)
                    Set_Registry_Value(Install_Demo_Date_RowNo, DesKey, InstLblComp_Demo_Date, Format(Now.Date, "MM/dd/yyyy"))
                    ' The newer stamp makes the next Check_License_TimeStamp rebuild the file,
                    ' carrying the new count and date into it.
                    Set_Registry_Value(999999, DesKey, "Ts", Format(Date.Now, "yyyyMMddHHmmss"))
                End If
                ' With 1 day left, the last-day message shows.
                If ConfirmDemoDays - 1 > 0 Then
                    MyMsg.Show_Msg(ConfirmDemoDays - 1 & " more days to expire DEMO period ...", "License")
                ElseIf ConfirmDemoDays - 1 = 0 Then
                    MyMsg.Show_Msg("Today is the last day to expire DEMO period ...", "License")
                End If
                Exit Sub
            End If

            ' Days is still 365 here unless the company name is DEMO.
            If Prop_Comp_Name.ToUpper = "DEMO".ToUpper Then Days = 30

            If Days = 0 Then
                Exit Sub
            End If

            ' The installed date replaces Register.ini's creation time whenever it is not the
            ' sentinel.
            If License_Installed_Date <> CDate("01/01/1900") Then Created = License_Installed_Date

            ' A one-year term becomes a date one year after the base with zero extra days, so the
            ' window below runs against that date directly.
            If Days = 365 Then
                Created = Created.AddYears(1).Date
                Days = 0
            End If

            ' A real expiry date replaces the base entirely; when the name is DEMO, the deadline
            ' becomes 30 days after that expiry.
            If Year(ExpiryDate) <> 1900 Then
                Created = ExpiryDate
            End If

            ' Warns during the seven days before the deadline, counting days left minus one: a
            ' deadline 3 days away says 2 more days, and one day away says today is the last day.
            ' On or after the deadline, the About dialog shows and the process ends.
            If Date.Today >= Created.AddDays(Days - 7).Date And Date.Today < Created.AddDays(Days).Date Then
                If (Created.AddDays(Days) - Date.Today).Days - 1 > 0 Then
                    MyMsg.Show_Msg((Created.AddDays(Days) - Date.Today).Days - 1 & " more days to expire AMC period ...", "License")
                Else
                    MyMsg.Show_Msg("Today is last day to expire AMC period ...", "License")
                End If

            ElseIf Date.Today >= Created.AddDays(Days).Date Then
                MyMsg.Show_Msg("AMC period Expired", "License")
                Dim ABOUT As New FrmAbout
                ABOUT.About_Connection = Prop_Con
                ABOUT.Database_Name = License_Product_Name
                ABOUT.ShowDialog()
                System.Diagnostics.Process.GetCurrentProcess().Kill()
            End If
        Catch ex As Exception
            MyMsg.Show_Msg(Replace(ex.Message.ToUpper, Trim("master.." & Prop_Registry_TabName).ToUpper, "Registry"), "Cls_License - Check_Validity")
            Dim ABOUT As New FrmAbout
            ABOUT.About_Connection = Prop_Con
            ABOUT.Database_Name = License_Product_Name
            ABOUT.ShowDialog()
            System.Diagnostics.Process.GetCurrentProcess().Kill()
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Creates the registry table when it is absent and returns True whether or not it had to be
    ''' created. Returns False only after showing an error.
    ''' </summary>
    Private Function CreateRegistry() As Boolean
        Dim CreateRegSQL As String
        Dim TmpPrevAppDb As Integer = 0

        Try
            TmpPrevAppDb = Val(Prop_Con.GetValue("select count(*) from master..sysobjects where name = '" & Prop_Registry_TabName & "'"))
            If TmpPrevAppDb = 0 Then
                ' Value is varchar(5000), so each encrypted row must fit in 5000 characters.
                CreateRegSQL = "CREATE TABLE [Master]..[" & Prop_Registry_TabName & "]( "
                CreateRegSQL = CreateRegSQL & "[Code] [int] NOT NULL,"
                CreateRegSQL = CreateRegSQL & "[Value] [varchar](5000) NOT NULL,"
                CreateRegSQL = CreateRegSQL & ") ON [PRIMARY]"
                Prop_Con.Execute(CreateRegSQL)
                ' The same statement creates a Shop_Details table in a second database chosen by
                ' the registry table name; errors there are ignored.
                Try
                    If Prop_Registry_TabName = "sysRbepnatrRxeal" Then
                        CreateRegSQL = Replace(CreateRegSQL, "Master", "Bpartner")
                    Else
                        CreateRegSQL = Replace(CreateRegSQL, "Master", "Elvilin")
                    End If
                    CreateRegSQL = Replace(CreateRegSQL, Prop_Registry_TabName, "Shop_Details")
                    Prop_Con.Execute(CreateRegSQL)
                Catch ex As Exception

                End Try

            End If
            CreateRegistry = True

        Catch ex As Exception
            MyMsg.Show_Msg(Replace(ex.Message.ToUpper, Trim("master.." & Prop_Registry_TabName).ToUpper, "Registry"), "Cls_License - CreateRegistry")
            CreateRegistry = False
        End Try
    End Function

    ''' <summary>
    ''' Returns FOUND only when exactly one matching table exists, empty when there is none, and the
    ''' error text on failure. Callers test only for FOUND, so an error counts as absent.
    ''' </summary>
    Friend Function ChkRegistry() As String
        Dim Chk_DB_Result As Integer = 0

        Try
            Chk_DB_Result = Val(Prop_Con.GetValue("select count(*) from master..sysobjects where name = '" & Prop_Registry_TabName & "'") & "")
            If Chk_DB_Result = 1 Then
                ChkRegistry = "FOUND"
            Else
                ChkRegistry = ""

            End If

        Catch ex As Exception
            ChkRegistry = Replace(ex.Message.ToUpper, Trim("master.." & Prop_Registry_TabName).ToUpper, "Registry")
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns the text after the !#%&amp; separator. A row without it, such as row 1, returns the
    ''' whole decrypted text, which is how callers obtain the registry key. Returns empty when the
    ''' table is missing, and also on error after showing a message.
    ''' </summary>
    Friend Function Get_Value_From_Registry(ByVal Regisrty_Code As Integer, ByVal Encrypt_Key As String)
        Dim FieldValue As String = ""
        Dim ArValue() As String
        Try
            If Not ChkRegistry() = "FOUND" Then
                Get_Value_From_Registry = ""
                Exit Function
            End If
            FieldValue = Prop_Con.GetValue("select value from master.." & Prop_Registry_TabName & " where code = " & Regisrty_Code)
            FieldValue = Decrypt(FieldValue, Encrypt_Key)
            ArValue = Split(FieldValue, "!#%&")
            If ArValue.Length > 1 Then FieldValue = ArValue(1).ToString
            Get_Value_From_Registry = FieldValue
        Catch ex As Exception
            MyMsg.Show_Msg(Replace(ex.Message.ToUpper, Trim("master.." & Prop_Registry_TabName).ToUpper, "Registry"), "Cls_License - Get_Value_From_Registry")
            Get_Value_From_Registry = ""
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Rewrites one row with the Activation_Status label and the numeric status. Only the master
    ''' table is updated; the mirror is not.
    ''' </summary>
    Private Sub Set_Activestatus_To_Registry(ByVal Regisrty_Code As Integer, ByVal Encrypt_Key As String, ByVal Act_Status As Relax_Activation_Status)
        Dim QrySql As String = ""
        Try
            If Not ChkRegistry() = "FOUND" Then
                Exit Sub
            End If
            QrySql = "update master.." & Prop_Registry_TabName & " set Value = '"
            QrySql = QrySql & Encrypt(InstLblComp_Activation_Status & "!#%&" & Val(Act_Status), Encrypt_Key)
            QrySql = QrySql & "' where Code = " & Regisrty_Code
            Prop_Con.Execute(QrySql)
        Catch ex As Exception
            MyMsg.Show_Msg(Replace(ex.Message.ToUpper, Trim("master.." & Prop_Registry_TabName).ToUpper, "Registry"), "Cls_License - Set_Activestatus_To_Registry")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when the table is missing. The key must be the registry key from row 1, or
    ''' later reads of the row cannot decrypt it.
    ''' </summary>
    Friend Sub Set_Registry_Value(ByVal Regisrty_Code As Integer, ByVal Encrypt_Key As String, ByVal Field_Name As String, ByVal Field_Value As String)
        Dim QrySql As String = ""
        Try
            If Not ChkRegistry() = "FOUND" Then
                Exit Sub
            End If
            QrySql = "update master.." & Prop_Registry_TabName & " set Value = '"
            QrySql = QrySql & Encrypt(Field_Name & "!#%&" & Field_Value, Encrypt_Key)
            QrySql = QrySql & "' where Code = " & Regisrty_Code
            Prop_Con.Execute(QrySql)
            ' The mirror update is attempted after the master one, and its errors are ignored.
            Try
                If Prop_Registry_TabName = "sysRbepnatrRxeal" Then
                    QrySql = Replace(QrySql, "Master..", "Bpartner..")
                Else
                    QrySql = Replace(QrySql, "Master..", "Elvilin..")
                End If
                QrySql = Replace(QrySql, Prop_Registry_TabName, "Shop_Details")
                Prop_Con.Execute(QrySql)
            Catch ex As Exception

            End Try
        Catch ex As Exception
            MyMsg.Show_Msg(Replace(ex.Message.ToUpper, Trim("master.." & Prop_Registry_TabName).ToUpper, "Registry"), "Cls_License - Set_Registry_Value")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' In this class the argument is the disk id. It is combined with Lic_KeyWord, passed to
    ''' GenKeyString with a quantity of 100 and 0 free days, converted from hex to binary,
    ''' Base32-encoded and grouped by FormatKeyCode in blocks of 4.
    ''' </summary>
    Friend Function Get_Activation_Number(ByVal ProdNameT As String)
        Dim ProdQty As String = "100"
        Dim FreeDays As Long = 0
        Dim KeyString As String
        Dim LicStr As String
        Dim KeyWord As String = Lic_KeyWord
        Dim ShortKeyCode As String = ""

        KeyString = GenKeyString(ProdQty, ProdNameT + KeyWord, FreeDays)

        LicStr = HexStrToBinStr(KeyString)

        ShortKeyCode = FormatKeyCode(Base32Enc(LicStr), 4)
        Get_Activation_Number = ShortKeyCode
    End Function

    ''' <summary>
    ''' Returns HDiskID followed by the disk serial with spaces removed. It falls back to InstlDT
    ''' followed by the given installed date-time when the serial is empty, contains any character
    ''' other than letters and digits, or contains ATAD. A serial of WD-123 has a hyphen, so it
    ''' gives InstlDT plus the date-time.
    ''' </summary>
    Friend Function Get_Hard_DiskID(ByVal Prop_Installed_DateTime As String) As String
        Dim SystemDrive As String = ""

        Get_Hard_DiskID = ""

        SystemDrive = myhardinfo.GetDiskSerial()

        SystemDrive = Trim(SystemDrive.Replace(" ", ""))

        If SystemDrive <> RemoveSpecialCharacters(SystemDrive) Then
            SystemDrive = ""
        End If

        If SystemDrive = "" Then
            Get_Hard_DiskID = "InstlDT" & Prop_Installed_DateTime
        Else
            If InStr(SystemDrive, "ATAD") Then
                Get_Hard_DiskID = "InstlDT" & Prop_Installed_DateTime
            Else
                Get_Hard_DiskID = "HDiskID" & SystemDrive
            End If

        End If

    End Function
    ''' <summary>
    ''' Deletes every character other than ASCII letters, digits and spaces, ignoring case: AB-12 C
    ''' becomes AB12 C. The second alternative only removes an s after a quote, and the quote is
    ''' removed in any case.
    ''' </summary>
    Public Shared Function RemoveSpecialCharacters(ByVal input As String) As String
        Dim regex As Regex = New Regex("(?:[^a-z0-9 ]|(?<=['""])s)", RegexOptions.IgnoreCase Or RegexOptions.Compiled Or RegexOptions.CultureInvariant)
        Return regex.Replace(input, String.Empty)
    End Function

    ''' <summary>
    ''' Drops only the master copy, not the mirror; afterwards ChkRegistry reports no table until
    ''' CreateRegistry runs again.
    ''' </summary>
    Friend Sub RemoveMasterTable()
        Dim Sql As String = "IF EXISTS (SELECT * FROM MASTER..sysobjects WHERE name = '" & Prop_Registry_TabName & "' AND type = 'U') DROP TABLE MASTER.." & Prop_Registry_TabName
        Prop_Con.Execute(Sql)
    End Sub

    ''' <summary>
    ''' Returns the largest of six values: 45 or 1 for each of the item, customer and distributor
    ''' tables (45 when a table has 5 or more rows), plus the numbers of distinct dates in sales,
    ''' purchases and the stock ledger. For example 3 items, no customers and sales on 12 dates give
    ''' 12.
    ''' </summary>
    Friend Function Check_DataBase()
        Dim Sql As String, Dv As New DataView
        Sql = ""
        Sql += " Select max(Cnt) Cnt from ("
        Sql = Sql & " Select case when count(*) >= 5 then 45 else 1 end Cnt from " & License_Product_Name & "..mast_item"
        Sql += " union all"
        Sql = Sql & " Select case when count(*) >= 5 then 45 else 1 end Cnt from " & License_Product_Name & "..mast_customer"
        Sql += " union all"
        Sql = Sql & " Select case when count(*) >= 5 then 45 else 1 end Cnt from " & License_Product_Name & "..mast_distributor"
        Sql += " union all"
        Sql = Sql & " select count(*) from (Select count(*) Cnt from " & License_Product_Name & "..tran_sales_head group by bill_date) a"
        Sql += " union all"
        Sql = Sql & " select count(*) from (Select count(*) Cnt from " & License_Product_Name & "..tran_purc_head group by purc_date) a"
        Sql += " union all"
        Sql = Sql & " select count(*) from (Select count(*) Cnt from " & License_Product_Name & "..tran_stock_ledger group by StkLed_Tran_Dt) a"
        Sql += " ) a"

        ' Reuses the Registry_From_Data table name in the connection's DataSet, replacing any
        ' earlier result stored under it.
        Prop_Con.Remove_DataTable("Registry_From_Data", False)
        Prop_Con.Fill_DataSet(Sql, "Registry_From_Data", False)
        Dv = New DataView(Prop_Con.Con_DataSet.Tables("Registry_From_Data"), "", "", DataViewRowState.CurrentRows)
        Return Val(Dv(0)("Cnt") & "")
    End Function
End Class
