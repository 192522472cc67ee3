' Loads the application's startup details and recovers from unreadable user configuration files.
' Get_App_Details sets the module paths, shows the registration form when Register.ini is missing,
' and reads the install values from the register ini. It then builds the Con and ElvilinCon
' connections, first letting MyApi replace the server address. If the configuration fails to load,
' Check_Config_File_Status deletes the broken files and the program ends, asking for a restart.
' The licence details are read last, once the connections exist.
Imports System.Configuration
Imports System.IO

Partial Module ModConnect
    Public Sub Check_Config_File_Status()
        Try
            ' Opening the configuration makes it be parsed; the object itself is unused, so only a
            ' parse failure matters here.
            Dim Config_App_Oject = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
        Catch ex As System.Configuration.ConfigurationErrorsException
            ' ex.Filename is the file that failed to parse; deleting it lets the next start create
            ' a fresh one.
            File.Delete(ex.Filename)
        Catch ex As Exception
            Throw
        End Try

        Try
            ' Each user level has its own file, so each one is checked on its own.
            Dim Config_User_Oject = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoaming)
        Catch ex As System.Configuration.ConfigurationErrorsException
            File.Delete(ex.Filename)
        Catch ex As Exception
            Throw
        End Try

    End Sub

    Public Sub Get_App_Details()
        Dim Response As String
        Dim Active_Theme As String
        Dim Server_Password As String = String.Empty
        Dim Database_Name As String = String.Empty
        Dim AppPath As String = System.Reflection.Assembly.GetExecutingAssembly().Location
        Dim MyRegisterIni As New ZendeNo.Cls_RegisterIni
        Dim MyFrmRegister As New ZendeNo.FrmRegister
        MyappPath = Path.GetDirectoryName(AppPath)
        MyappName = Path.GetFileName(AppPath)
        MyLocalDataPath = MyappPath & "\Runtime\Local_Data"
        Create_Dir(MyLocalDataPath)
        ' The offline copies (Off_*.XML) are kept with the local data.
        Offline_XML_Path = MyLocalDataPath
        Con.Offline_XML_Path = Offline_XML_Path
        Till_Name = "Serve"
        'check if register file exists
        If File.Exists(MyappPath & "\Register.ini") = False Then
            SetColor()
            ' ShowDialog returns a DialogResult whose value 2 is Cancel, so cancelling
            ' registration ends the program.
            Response = MyFrmRegister.ShowDialog()
            If Response = 2 Then End
        End If

        Database_Name = "BPartner"
        Instal_Type = MyRegisterIni.Get_Installation_Type
        Till_Name = MyRegisterIni.Get_Till_Name
        Server_DataSource = MyRegisterIni.Get_Server_DataSource
        Server_Password = MyRegisterIni.Get_Server_Password


        Try

            ' The licence is given its folder and the registered server's connection before its
            ' customer id is read below; the connection follows a new address when one comes back.
            Con.Build_Connection_Server_DataSource(Server_DataSource)
            Con.Build_Connection_String(Server_DataSource, Database_Name, Server_Password, "")
            MyLic.License_File_Path = MyappPath
            MyLic.License_Connection = Con
            If InStr(Server_DataSource, ".", CompareMethod.Binary) > 0 And InStr(Server_DataSource, ",", CompareMethod.Binary) > 0 Then
                Dim New_Server_IP As String
                ' License_Customer_Id is read only after the licence has its path and connection.
                New_Server_IP = MyApi.Get_Current_IP(MyLic.License_Customer_Id)
                If InStr(New_Server_IP, ".", CompareMethod.Binary) > 0 And InStr(New_Server_IP, ",", CompareMethod.Binary) > 0 Then
                    Server_DataSource = New_Server_IP
                End If
            End If
            My.Settings.ServerConnection = "Data Source=" & Server_DataSource & ";Initial Catalog=" & Database_Name & ";User ID=sa;Password=" & Server_Password

            ' Rebuilt because Server_DataSource may have changed above.
            Con.Build_Connection_Server_DataSource(Server_DataSource)
            Con.Build_Connection_String(Server_DataSource, Database_Name, Server_Password, "")
            Con.Initiate_Dll_Connetion(Con)

            ElvilinCon.Build_Connection_Server_DataSource(Server_DataSource)
            ElvilinCon.Build_Connection_String(Server_DataSource, Database_Name, Server_Password, "")
            ElvilinCon.Initiate_Dll_Connetion(Con)
        Catch ex As System.Configuration.ConfigurationErrorsException
            ' Saving to My.Settings can raise this error when a user configuration file is
            ' corrupt.
            Check_Config_File_Status()
            MsgBox(ex.Message & vbCr & vbCr & "Please restart the Apllication", MsgBoxStyle.Critical, "Configuration")
            End
        End Try
        Get_License_Details()
    End Sub

End Module
