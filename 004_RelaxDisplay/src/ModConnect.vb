' Holds the program's global installation state and fills it at startup. Get_App_Details finds the
' executable's folder and runs registration when Register.ini is missing. It then reads server and
' till settings, may switch to a newer server address from Cls_API, and opens the shared
' connection Con. Finally it copies company details and module flags from the licence and adjusts
' the flags by edition and business type. Check_Regional_Date_Format is separate: it changes the
' date format and ends the program whenever the short date pattern differs from MM/dd/yyyy.
Imports ZendeNo
Imports System.Configuration
Imports System.Reflection
Module ModConnect
    Public MyappPath As String
    Public MyappName As String
    Public Till_Name As String

    ''' <summary>
    ''' Company defaults for a demo install; Get_App_Details replaces them only when the licence
    ''' returns a company name.
    ''' </summary>
    Public InstComp_Name As String = "DEMO"
    Public InstComp_TagLine As String = ""

    Public InstComp_Address_Print As String = "Address, Chennai"
    Public InstComp_Address As String = "Address"
    Public InstComp_Place As String = "Place"
    Public InstComp_City As String = "City"
    Public InstComp_Pin As String = "PinCode"

    Public InstComp_Phone As String = "044-00000000"
    Public InstComp_Tin As String = "000000000000"
    Public InstComp_Clients As Integer = 0

    ''' <summary>
    ''' Module switches start at these defaults; Get_App_Details overwrites most of them from the
    ''' licence, after which edition and business type rules can force some on or off.
    ''' </summary>
    Public Inst_Module_Delivery As Boolean = True
    Public Inst_Module_Loyalty As Boolean = False
    Public Inst_Module_Multi_Company As Boolean = False
    Public Inst_Module_Multi_Location As Boolean = False

    Public Inst_Module_Outlet As Boolean = True
    ''' <summary>
    ''' No code in this module assigns this value.
    ''' </summary>
    Public Inst_Module_Outlet_Type As String = String.Empty

    Public Inst_Module_BarCode As Boolean = False
    Public Inst_Module_SalesMan As Boolean = False
    Public Inst_Module_Variant As Boolean = False

    Public Inst_Module_EasyReach As Boolean = False

    Public Inst_Module_Payment As Boolean = True
    Public Inst_Module_Receipt As Boolean = True
    Public Inst_Module_DueReceipt As Boolean = True
    Public Inst_Module_Repack As Boolean = False
    Public Inst_Module_PriceLevel As Boolean = False
    Public Inst_Module_Reorder As Boolean = False
    Public Inst_Module_Price_Confirm As Boolean = False
    Public Inst_Module_VatReturns As Boolean = False
    Public Inst_Module_Weighing_Barcode As Boolean = False
    ''' <summary>
    ''' Not copied from the licence; only the Professional and Ultimate edition rules in
    ''' Get_App_Details turn it on.
    ''' </summary>
    Public Inst_Module_TermsOfTrade As Boolean = False
    Public Inst_Module_Promotion_Offers As Boolean = False
    Public Inst_Module_Chit As Boolean = False

    Public Inst_Module_Recipe_Management As Boolean = False
    Public Inst_Module_Service_Module As Boolean = False

    Public Inst_Module_Chain_Solution As Boolean = False
    Public Inst_Module_Integrated_Accounts As Boolean = False

    ''' <summary>
    ''' Shared licence object; its folder and connection must be set before its values are read.
    ''' </summary>
    Public MyLic As New Cls_License
    ''' <summary>
    ''' Module-level Dim is private to ModConnect; it is used only to read channel partner settings.
    ''' </summary>
    Dim MyPartner As New Cls_Channel_Partner

    Public Sub Get_App_Details()
        ' Full path of the running assembly; its folder is where Register.ini is looked for and
        ' where the licence file path points.
        Dim MyappDetails As String = Assembly.GetExecutingAssembly().Location
        Dim MyappDirectoryInfo As String
        Dim MyRegisterIni As New Cls_RegisterIni
        Dim Till_User_id As String = String.Empty
        Dim Till_password As String = String.Empty
        Dim Till_User_id_arr As Array
        Dim MyRegister As New FrmRegister
        MyappPath = System.IO.Path.GetDirectoryName(MyappDetails)
        MyappName = System.IO.Path.GetFileName(MyappDetails)
        ' Placeholder; replaced further down by the till name from Register.ini.
        Till_Name = "Serve"

        ' Registration runs only when Register.ini is absent from the program folder; when it
        ' exists nothing happens here.
        If System.IO.File.Exists(MyappPath & "\Register.ini") = True Then

        Else
            Call SetColor()
            Dim ret_status_key As String
            ' ShowDialog returns a DialogResult, and storing it in a String keeps its number, so
            ' the comparison with 2 matches DialogResult.Cancel, after which End stops the whole
            ' process.
            ret_status_key = MyRegister.ShowDialog
            If ret_status_key = 2 Then  'Register Details not verified 
                End
            End If
        End If

        ' Fixed login name for the server connection; only the password comes from Register.ini.
        Till_User_id = "BPartner"

        ' Read on every start, whether or not the registration dialog ran.
        Instal_Type = MyRegisterIni.Get_Installation_Type
        Till_Name = MyRegisterIni.Get_Till_Name
        Server_DataSource = MyRegisterIni.Get_Server_DataSource
        Till_password = MyRegisterIni.Get_Server_Password

        Try

            ' The licence is given its folder and the registered server's connection before its
            ' customer id is read below; the connection follows a new address when one comes back.
            Con.Build_Connection_Server_DataSource(Server_DataSource)
            Con.Build_Connection_String(Server_DataSource, Till_User_id, Till_password, "")
            MyLic.License_File_Path = MyappPath
            MyLic.License_Connection = Con
            If InStr(Server_DataSource, ".") > 0 And InStr(Server_DataSource, ",") > 0 Then
                Dim get_ip As New Cls_API
                ' Cls_API answers "" when the cloud keeps no address for the customer: the registered
                ' one stays then, as 001 keeps it.
                Dim New_Server_IP As String = get_ip.Get_Current_IP(MyLic.License_Customer_Id)
                If New_Server_IP <> "" Then Server_DataSource = New_Server_IP
            End If
            ' Rebuilt so that a replaced address takes effect; when the address is unchanged this
            ' repeats the first build.
            Con.Build_Connection_Server_DataSource(Server_DataSource)
            Con.Build_Connection_String(Server_DataSource, Till_User_id, Till_password, "")
            Con.Initiate_Dll_Connetion(Con)
            Con.Open()
        Catch ex As ConfigurationErrorsException
            MsgBox(ex.Message & "" & vbCr & vbCr & "Please restart the Apllication", MsgBoxStyle.Critical, "Configuration")
            End
        End Try

        ' Set again after Con has been opened, before the licence values below are read.
        MyLic.License_File_Path = MyappPath
        MyLic.License_Connection = Con
        ' Val gives 0 for text that does not start with a number, so an empty License_Upto becomes
        ' 0.
        MyLic.License_Upto = Val(License_Upto)


        ' Appending "" turns Nothing into "", so a licence without a company name keeps all the
        ' defaults above and skips every edition and business type rule.
        If MyLic.License_Comp_Name & "" <> "" Then

            License_Installed_Date = MyLic.License_Installed_Date
            InstComp_Name = MyLic.License_Comp_Name
            InstComp_TagLine = MyLic.License_Comp_TagLine
            InstComp_Address = MyLic.License_Comp_Address
            InstComp_Address_Print = MyLic.License_Comp_Address_Print
            InstComp_Place = MyLic.License_Comp_Place
            InstComp_City = MyLic.License_Comp_City
            InstComp_Pin = MyLic.License_Comp_Pin
            InstComp_Phone = MyLic.License_Comp_Phone
            InstComp_Tin = MyLic.License_Comp_Tin
            ' Non-numeric client counts become 0 through Val.
            InstComp_Clients = Val(MyLic.License_Comp_Clients)

            Inst_Module_Delivery = MyLic.License_Module_Delivery
            Inst_Module_Multi_Company = MyLic.License_Module_Multi_Company
            Inst_Module_Multi_Location = MyLic.License_Module_Multi_Location
            Inst_Module_Loyalty = MyLic.License_Module_Loyalty
            Inst_Module_Outlet = MyLic.License_Module_Outlet
            Inst_Module_BarCode = MyLic.License_Module_BarCode
            Inst_Module_SalesMan = MyLic.License_Module_SalesMan
            Inst_Module_Variant = MyLic.License_Module_Variant
            Inst_Module_EasyReach = MyLic.License_Module_EasyReach

            Inst_Module_Payment = MyLic.License_Module_Payment
            Inst_Module_Receipt = MyLic.License_Module_Receipt
            Inst_Module_DueReceipt = MyLic.License_Module_DueReceipt
            Inst_Module_Repack = MyLic.License_Module_Repack
            Inst_Module_PriceLevel = MyLic.License_Module_PriceLevel
            Inst_Module_Reorder = MyLic.License_Module_Reorder
            Inst_Module_Price_Confirm = MyLic.License_Module_Price_Confirm
            Inst_Module_VatReturns = MyLic.License_Module_VatReturns
            Inst_Module_Weighing_Barcode = MyLic.License_Module_Weighing_Barcode
            Inst_Module_Promotion_Offers = MyLic.License_Module_Promotion_Offers
            Inst_Module_Service_Module = MyLic.License_Module_ServiceModule
            Inst_Module_Recipe_Management = MyLic.License_Module_Recipe_Management
            Inst_Module_Chit = MyLic.License_Module_Chit

            Inst_Module_Chain_Solution = MyLic.License_Module_Chain_Solution
            Inst_Module_Integrated_Accounts = MyLic.License_Module_Integrated_Accounts

            Installed_Edition = MyLic.License_Edition_Type
            Installed_Business_Type = MyLic.License_Business_Type

            ' Edition rules only switch modules on, so a flag off in the licence can still end up
            ' True; the Basic rule adds payment and due receipt.
            If Installed_Edition = Relax_Edition.Basic Then
                Inst_Module_Payment = True
                Inst_Module_DueReceipt = True


            End If
            If Installed_Edition = Relax_Edition.Standard Or Installed_Edition = Relax_Edition.Professional Or Installed_Edition = Relax_Edition.Ultimate Then
                Inst_Module_Loyalty = True
                Inst_Module_Delivery = True
                Inst_Module_Receipt = True

            End If
            If Installed_Edition = Relax_Edition.Professional Or Installed_Edition = Relax_Edition.Ultimate Then
                Inst_Module_PriceLevel = True
                Inst_Module_Integrated_Accounts = True
                Inst_Module_Weighing_Barcode = True
                Inst_Module_TermsOfTrade = True
                Inst_Module_Promotion_Offers = True

                ' Recipe management and the service module are tied to Professional or Ultimate; a
                ' Standard restaurant keeps whatever the licence says.
                If Installed_Business_Type = Relax_Business_Type.Restaurant Then
                    Inst_Module_Recipe_Management = True
                ElseIf Installed_Business_Type = Relax_Business_Type.Electronics Then
                    Inst_Module_Service_Module = True
                End If
            End If

            If Installed_Edition = Relax_Edition.Ultimate Then
                Inst_Module_Chain_Solution = True
                Inst_Module_EasyReach = True
                Inst_Module_Price_Confirm = True
                Inst_Module_TermsOfTrade = True
            End If

            ' Runs after the edition rules, so business type wins: a Standard Apparel licence gets
            ' Loyalty, Delivery and Receipt from the Standard rule, then Variant and SalesMan
            ' here, then Delivery switched back off below.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                Inst_Module_Variant = True
                Inst_Module_SalesMan = True
            End If

            If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.WineShop Or Installed_Business_Type = Relax_Business_Type.MetalShop Then
                Inst_Module_Delivery = False
            End If

            ''''''''''''''''''''''Channel Partner'''''''''''''''''''''''''''''''
            If Not MyLic.License_Channel_Partner_Id = "" Then
                ' Reached only for a non-empty partner id (in VB, Nothing compares equal to "");
                ' the partner values are read after Partner_Id has been assigned to MyPartner.
                Channel_Partner_Id = MyLic.License_Channel_Partner_Id
                MyPartner.Partner_Id = Channel_Partner_Id
                UserColourTheme = MyPartner.Partner_ColourTheme
                Company_Name = MyPartner.Partner_WhiteLabel_Company_Name
                Company_Tag = MyPartner.Partner_WhiteLabel_Company_Tag
                Master_Update_Restriction = MyPartner.Partner_Master_Update_Restrict
                Channel_Partner_Image = MyPartner.Partner_BackGroundImage
            End If

            ''''''''''''''''''''''End Channel Partner'''''''''''''''''''''''''''''''


        End If

    End Sub

    Public Sub Check_Regional_Date_Format()
        Try
            Dim msg As String = ""
            ' Exact text comparison, so any other pattern triggers the change, including the
            ' common en-US default "M/d/yyyy".
            If System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern <> "MM/dd/yyyy" Then
                ' The answer from Bp_Confirm is not checked, so the format is changed and the
                ' program ended in every case; the user must start it again.
                Bp_Confirm("Regional Date format should be <B>MM/dd/yyyy</B>" & vbCrLf & vbCrLf _
                            & "Current format is <B>" & System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern & "</B>" & vbCrLf & vbCrLf _
                            & "Regional Date format will be changed to <B>MM/dd/yyyy</B>" & vbLf & vbLf & vbLf & vbLf _
                            & "Please re-open the application.", "Date Format", MessageBoxIcon.Asterisk)
                SystemDateTimeFormatChange.ChangeDateFormatString("MM/dd/yyyy")
                End
            End If
        Catch ex As Exception
            ' Failures are reported and then the method returns normally, so startup continues
            ' with the old format.
            ShowErrorMsg("ModConnect", "Check_Regional_Date_Format", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
End Module
