' Holds the process-wide state for the application: one shared connection, a license object, login
' fields, company details and module flags, plus helpers to start up and update. Get_App_Details
' finds the assembly folder and requires Register.ini there. It reads the server settings, builds
' and opens the shared connection, and copies license values into the InstComp_ and Inst_Module_
' globals. main fills the user table and reads the database version, and neither builds a
' connection string of its own. ModVersion turns dotted versions into numbers, and AutoRelaxUpdate
' pulls a package from the RelaxUpdates database, extracts it with 7z, and launches the updater it
' contains.
Imports ZendeNo
Imports System.IO
Imports System.Reflection


Module ModConnect

    ''' <summary>
    ''' Connection with the database Should be shared by all applications
    ''' </summary>
    Public con As New ClsConnection
    ''' <summary>
    ''' Get_App_Details sets the license object's path and connection, then reads its company,
    ''' module, edition and business-type values into the globals below.
    ''' </summary>
    Public MyLic As New Cls_License
    '
    ' Applications Path and name and other common constants goes here
    Public MyappPath, MyappName, MyLocalDataPath As String
    Public Login_Code As Long
    Public Login_Id, Login_Name, Login_Date As String
    Public Login_AdminRights As Boolean
    Public Login_Role As Integer
    Public Instal_Type As String
    Public Server_DataSource As String
    Public Db_Version As String
    Public Till_Name As String

    'License details
    Public InstComp_Name As String = "DEMO"
    Public InstComp_Address_Print As String = "Address, Chennai"
    Public InstComp_Address As String = "Address"
    Public InstComp_Place As String = "Place"
    Public InstComp_City As String = "City"
    Public InstComp_Pin As String = "PinCode"
    Public InstComp_Phone As String = "044-00000000"
    Public InstComp_Tin As String = "000000000000"
    Public InstComp_Clients As Integer = 0
    ''' <summary>
    ''' Outlet_Type, Weighing_Barcode, TermsOfTrade, PriceLevel, Recipe_Management and
    ''' Service_Module are never read from the license here, so they keep these defaults.
    ''' </summary>
    Public Inst_Module_Delivery As Boolean = True
    Public Inst_Module_Loyalty As Boolean = True
    Public Inst_Module_Multi_Company As Boolean = False
    Public Inst_Module_Multi_Location As Boolean = False
    Public Inst_Module_Outlet As Boolean = True
    Public Inst_Module_Outlet_Type As String = String.Empty
    Public Inst_Module_BarCode As Boolean = False
    Public Inst_Module_SalesMan As Boolean = False
    Public Inst_Module_Variant As Boolean = False
    Public Inst_Module_EasyReach As Boolean = False
    Public Inst_Module_Price_Confirm As Boolean = False
    Public Inst_Module_Payment As Boolean = False
    Public Inst_Module_Receipt As Boolean = False
    Public Inst_Module_DueReceipt As Boolean = False
    Public Inst_Module_Repack As Boolean = False
    Public Inst_Module_Reorder As Boolean = False
    Public Inst_Module_VatReturns As Boolean = False
    Public Inst_Module_Weighing_Barcode As Boolean = False
    Public Inst_Module_TermsOfTrade As Boolean = False
    Public Inst_Module_Promotion_Offers As Boolean = False
    Public Inst_Module_Chit As Boolean = False
    Public Inst_Module_Chain_Solution As Boolean = False
    Public Inst_Module_Integrated_Accounts As Boolean = False
    Public Inst_Module_PriceLevel As Boolean = False
    Public Inst_Module_Recipe_Management As Boolean = False
    Public Inst_Module_Service_Module As Boolean = False


    ''' <summary>
    ''' Get_App_Details points this at the connection's own dataset after opening it.
    ''' </summary>
    Public Con_DataSet As DataSet
    Public Con_DataView As DataView


    Public Isit_Pos As Boolean
    ''' <summary>
    ''' Every routine in this file overwrites Sql before use, so between calls it holds the last
    ''' query run.
    ''' </summary>
    Public Sql As String

Public Sub main()
        ' The user table is loaded before the version query, and each call opens and closes the
        ' connection itself.
        Set_User_DataSet()
        Set_Db_Version()
    End Sub


    Public Sub Set_User_DataSet()
        Sql = "Select * from Mast_User"
        Con.Isit_POS = Isit_Pos
        ' The offline flag is raised only for this fill; the Finally lowers it again even when the
        ' fill throws, so later opens do not inherit it.
        con.Allow_Offline_First_Time = True
        Con.Data_Local_Path = MyLocalDataPath
        Con.Open()
        Try
            Con.Fill_DataSet(Sql, "User_Master", False)
        Finally
            con.Allow_Offline_First_Time = False
            Con.Close()
        End Try
    End Sub

    Public Sub Set_Db_Version()
        Dim MyView As New DataView
        Sql = "Select Ver_Cur from Info_Version"
        Con.Isit_POS = Isit_Pos
        Con.Data_Local_Path = MyLocalDataPath
        Con.Open()
        Try
            Con.Fill_DataSet(Sql, "Info_Version_Master", False)
            ' The view has no filter and no sort, so row 0 is simply the first row returned from
            ' Info_Version.
            MyView = New DataView(Con.Con_DataSet.Tables("Info_Version_Master"), "", "", DataViewRowState.CurrentRows)
            ' Appending "" makes the value a string. If the table has no rows, MyView(0) throws,
            ' and the Finally still closes the connection.
            Db_Version = MyView(0)("Ver_Cur").ToString & ""
        Finally
            Con.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Always returns False.
    ''' </summary>
    Public Function ChkOffline() As Boolean
        Return False
    End Function

#Region " Check godown"

    Public Sub Get_App_Details()
        Dim MyRICls As New Cls_RegisterIni

        Dim MyLocationTmp As String = String.Empty
        Dim Conditions As String = String.Empty
        ' This is the full path of the running assembly, which is split just below into folder and
        ' file name.
        Dim MyappDir As String = Assembly.GetExecutingAssembly.Location
        Dim Con_Pass As String


        MyappPath = IO.Path.GetDirectoryName(MyappDir)
        MyappName = IO.Path.GetFileName(MyappDir)
        Till_Name = "Serve"
        'app settings
        If Not System.IO.File.Exists(MyappPath & "\Register.ini") Then
            MsgBox("Registeration not done")
            End
        Else
            ' This fixed text is the second argument to Build_Connection_String.
            MyLocationTmp = "MibeVan_HQ"
            Instal_Type = MyRICls.Get_Installation_Type
            Till_Name = MyRICls.Get_Till_Name
            Server_DataSource = MyRICls.Get_Server_DataSource
            Con_Pass = MyRICls.Get_Server_Password
            Con.Build_Connection_Server_DataSource(Server_DataSource)
            Con.Build_Connection_String(Server_DataSource, MyLocationTmp, Con_Pass, "")

            ' The connection is left open when this routine returns, unlike the open-fill-close
            ' pattern in main.
            Con.Open()
            Con.Initiate_Dll_Connetion(Con)
            Con_DataSet = Con.Con_DataSet
            'Set License Info()
            MyLic.License_File_Path = MyappPath
            MyLic.License_Connection = Con
            MyLic.License_Upto = Val(License_Upto)
            ' Appending "" turns Nothing into an empty string, so license values are copied only
            ' when a company name is present.
            If CStr(MyLic.License_Comp_Name & "") <> "" Then
                '... License Info
                Mod_Build_Setup.License_Installed_Date = MyLic.License_Installed_Date
                InstComp_Name = MyLic.License_Comp_Name
                InstComp_Address = MyLic.License_Comp_Address
                InstComp_Address_Print = MyLic.License_Comp_Address_Print
                InstComp_Place = MyLic.License_Comp_Place
                InstComp_City = MyLic.License_Comp_City
                InstComp_Pin = MyLic.License_Comp_Pin
                InstComp_Phone = MyLic.License_Comp_Phone
                InstComp_Tin = MyLic.License_Comp_Tin
                ' Val gives 0 for text that is not numeric.
                InstComp_Clients = Val(MyLic.License_Comp_Clients)
                'Modules
                Inst_Module_Delivery = MyLic.License_Module_Delivery
                Inst_Module_Multi_Company = MyLic.License_Module_Multi_Company
                Inst_Module_Multi_Location = MyLic.License_Module_Multi_Location
                Inst_Module_Loyalty = MyLic.License_Module_Loyalty
                Inst_Module_Outlet = MyLic.License_Module_Outlet
                Inst_Module_BarCode = MyLic.License_Module_BarCode
                Inst_Module_SalesMan = MyLic.License_Module_SalesMan
                Inst_Module_Variant = MyLic.License_Module_Variant
                Inst_Module_EasyReach = MyLic.License_Module_EasyReach
                Inst_Module_Price_Confirm = MyLic.License_Module_Price_Confirm
                Inst_Module_Payment = MyLic.License_Module_Payment
                Inst_Module_Receipt = MyLic.License_Module_Receipt
                Inst_Module_DueReceipt = MyLic.License_Module_DueReceipt
                Inst_Module_Repack = MyLic.License_Module_Repack
                Inst_Module_Reorder = MyLic.License_Module_Reorder
                Inst_Module_VatReturns = MyLic.License_Module_VatReturns
                Inst_Module_Promotion_Offers = MyLic.License_Module_Promotion_Offers
                Inst_Module_Chit = MyLic.License_Module_Chit
                Inst_Module_Chain_Solution = MyLic.License_Module_Chain_Solution
                Inst_Module_Integrated_Accounts = MyLic.License_Module_Integrated_Accounts

                'Checking Business type
                Installed_Edition = MyLic.License_Edition_Type
                Installed_Business_Type = MyLic.License_Business_Type
                ' These overrides run after the license values are copied, so they win over them.
                ' For Apparel, Variant and SalesMan become True and Delivery becomes False. For
                ' HyperMarket only the first two change.
                If Installed_Business_Type = Relax_Business_Type.HyperMarket _
                    Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    Inst_Module_Variant = True
                    Inst_Module_SalesMan = True
                End If
                If Installed_Business_Type = Relax_Business_Type.Apparel _
                    Or Installed_Business_Type = Relax_Business_Type.WineShop _
                    Or Installed_Business_Type = Relax_Business_Type.MetalShop Then
                    Inst_Module_Delivery = False
                End If
            End If
        End If
    End Sub

    Public Function Check_Application_Running(ByVal Application_Name As String, Optional ByVal Application_Title_Name As String = "") As Boolean
        Try
            Dim processes() As Process
            Dim p_process As Process
            p_process = New Process
            processes = Process.GetProcesses
            Dim p As Integer
            For p = 0 To processes.Length - 1
                p_process = processes(p)
                ' A process matches when its name is equal and either no title was given or the
                ' main window title is exactly equal. For example, ("notepad", "") matches any
                ' Notepad instance.
                If p_process.ProcessName = Application_Name And (Application_Title_Name = String.Empty Or (Not Application_Title_Name = String.Empty And p_process.MainWindowTitle = Application_Title_Name)) Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            ' On any exception the error is shown and the function reports False.
            Check_Application_Running = False
            Call ShowErrorMsg("ModConnect", "Check_Application_Running", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
#End Region
End Module

Module ModVersion

    Private Version_Major As Integer = 1
    Private Version_Minor As Integer = 0
    Private Version_Build As Integer = 0
    Private Version_Revision As Integer = 0

    Public Function Exe_Version() As String
        Return Version_Major & "." & Version_Minor & "." & Version_Build & "." & Version_Revision
    End Function

    Public Function Version_Convert(ByVal Version_No As String) As Long
        'Version_No as 2.10.1.18 to 202101018
        Dim Temp_i As String = ""
        ' An empty argument falls back to this executable's own version.
        If Version_No = String.Empty Then
            Version_No = Exe_Version()
        End If
        For i As Integer = 0 To Version_No.Split(".").ToArray.Count - 1
            Temp_i = Temp_i & Right(New String("0", 4) & Version_No.Split(".").ToArray()(i), 4)
        Next
        Return CLng(Temp_i)
    End Function
    Public Sub AutoRelaxUpdate()
        Dim MyDataView As New DataView
        Dim MyMemStream As New MemoryStream()
        Dim psi As New System.Diagnostics.ProcessStartInfo
        Dim MyPro As New Process
        Dim fs As FileStream = Nothing
        Try
            If Not IO.Directory.Exists(MyappPath & "\RelaxHQ_Updates") Then
                IO.Directory.CreateDirectory(MyappPath & "\RelaxHQ_Updates")
            End If
            ' The zip is created, or emptied, before the database check, so it stays empty when no
            ' RelaxUpdates database exists.
            fs = File.Create(MyappPath & "\RelaxHQ_Updates\RelaxHqUpdates.zip")
            Show_Message_Status("Downloading Relax supported files")
            ' This query only checks whether a RelaxUpdates database exists on the server. The
            ' RelaxHQ_Updates table is passed to Remove_DataTable before being filled again.
            Sql = "select name from master..sysdatabases where name='RelaxUpdates'"
            Con.Remove_DataTable("RelaxHQ_Updates", False)
            Con.Fill_DataSet(Sql, "RelaxHQ_Updates", False)
            MyDataView = New DataView(Con.Con_DataSet.Tables("RelaxHQ_Updates"), "", "", DataViewRowState.CurrentRows)
            If MyDataView.Count > 0 Then
                Sql = "select Updt_ServicePack from RelaxUpdates..RlxHQ_Updates"
                ' The package bytes come back as a MemoryStream and are written into the zip file.
                MyMemStream = Con.GetByte(Sql)
                MyMemStream.WriteTo(fs)
            End If
            ' Disposing the FileStream flushes and closes the zip before 7z is asked to read it.
            MyMemStream.Dispose()
            fs.Dispose()
            Show_Message_Status("Checking Relax supported files")
            psi = New System.Diagnostics.ProcessStartInfo
            ' 7z runs with -y to answer prompts and x to extract into the Extract folder. It runs
            ' even when no package was downloaded.
            psi.FileName = """" & MyappPath & "\zip\7z" & """"
            psi.Arguments = "  -y x " & """" & MyappPath & "\RelaxHQ_Updates\RelaxHqUpdates.zip" & """ -o" & """" & MyappPath & "\RelaxHQ_Updates\Extract"
            psi.WindowStyle = ProcessWindowStyle.Minimized
            MyPro = New Process
            MyPro.StartInfo = psi
            MyPro.Start()
            ' Waiting here ensures extraction has finished before the updater file is looked for.
            MyPro.WaitForExit()
            Show_Message_Status("Start Updating Relax supported files")
            ' The updater starts only if the database existed and the extracted exe is present. It
            ' receives the application folder as its argument, and End then exits this process
            ' without waiting for it.
            If MyDataView.Count > 0 AndAlso IO.File.Exists(MyappPath & "\RelaxHQ_Updates\Extract\RelaxHqUpdates.exe") Then
                psi = New System.Diagnostics.ProcessStartInfo
                psi.FileName = """" & MyappPath & "\RelaxHQ_Updates\Extract\RelaxHqUpdates.exe" & """"
                psi.Arguments = """" & MyappPath & """"
                psi.WindowStyle = ProcessWindowStyle.Minimized
                MyPro = New Process
                MyPro.StartInfo = psi
                MyPro.Start()
                End
            End If
        Catch ex As Exception
            ' The file handle is released on failure before the error is shown.
            If fs IsNot Nothing Then fs.Dispose()
            Call Bp_Confirm(ex.Message, "AutoRelaxUpdate", MessageBoxIcon.Error)
        End Try
    End Sub
End Module
