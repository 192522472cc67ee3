' Finds the installation folder, reads the server settings from Register.ini there, and test-opens
' the database before giving the folder and connection to the licence object. Get_App_Details
' starts from the folder of the running assembly. It then prefers an install location that
' Get_Installed_Path finds in the registry uninstall entries, and Open_Uninstall_SubKey keeps one
' unreadable entry from ending that search. Get_Config_data uses Con as set up by Get_App_Details
' and rebuilds Config_View from Mast_config.
Imports Microsoft.Win32

Module Mod_WsConnect


    ' MyappPath, Instal_Type, Server_DataSource, Db_Version, Till_Name, MyLic and Config_View are the back
    ' office's globals (001), which its code called from here reads.

    Private MyPartner As New Cls_Channel_Partner

    ''' <summary>
    ''' Returns an empty string on success, or RunTimeErrorMsg followed by the error text when any
    ''' step fails, since every exception ends in the Catch rather than reaching the caller.
    ''' </summary>
    Public Function Get_App_Details() As String
        Dim RegKey, RegPassword As String
        RegKey = String.Empty : RegPassword = String.Empty
        Dim AssemblyName As String = Reflection.Assembly.GetExecutingAssembly.Location
        Dim MyAssityIni As New ZendeNo.Cls_RegisterIni

        Try

            MyappPath = IO.Path.GetDirectoryName(AssemblyName)

            Dim InstalledPath As String = Get_Installed_Path()
            ' A non-empty registry install location overrides the assembly folder.
            If InstalledPath <> "" Then MyappPath = InstalledPath


            ' Drops one trailing backslash so that joining with "\Register.ini" gives a single
            ' separator, for example "C:\App\" becomes "C:\App" and then "C:\App\Register.ini".
            If Microsoft.VisualBasic.Right(MyappPath, 1) = "\" Then
                MyappPath = Microsoft.VisualBasic.Left(MyappPath, MyappPath.Length - 1)
            End If
            MyAssityIni.Registry_File_Path = MyappPath

            ' A missing Register.ini is thrown into the Catch, so the steps that follow, including
            ' the licence setup, are skipped.
            If IO.File.Exists(MyappPath & "\Register.ini") = False Then
                Dim MyShellMsg As String = "Register.ini file not found in the installation folder (" & MyappPath & ")"
                Throw New Exception(RunTimeErrorMsg & MyShellMsg)
            End If

            RegKey = "BPartner"
            Instal_Type = MyAssityIni.Get_Installation_Type
            Till_Name = MyAssityIni.Get_Till_Name
            Server_DataSource = MyAssityIni.Get_Server_DataSource

            RegPassword = MyAssityIni.Get_Server_Password
            Con.Build_Connection_Server_DataSource(Server_DataSource)
            Con.Build_Connection_String(Server_DataSource, RegKey, RegPassword, "")
            Con.Initiate_Dll_Connetion(Con)
            ' Opening and closing at once only checks that the server accepts the data source and
            ' credentials; a failure returns as the error message.
            Con.Open()
            Con.Close()

            ' A second connection object gets the same data source and credentials and is checked
            ' in the same way.
            ElvilinCon.Build_Connection_Server_DataSource(Server_DataSource)
            ElvilinCon.Build_Connection_String(Server_DataSource, RegKey, RegPassword, "")
            ElvilinCon.Initiate_Dll_Connetion(Con)
            ElvilinCon.Open()
            ElvilinCon.Close()

            MyLic.License_File_Path = MyappPath
            MyLic.License_Connection = Con
            ' Val then CInt turns the build's License_Upto into an integer; with the default of 0
            ' this gives 0.
            MyLic.License_Upto = CInt(Val(License_Upto))

            ' If() treats a Nothing company name as "", so the build defaults for edition and
            ' business type stay unless the licence names a company.
            If If(MyLic.License_Comp_Name, "") <> "" Then

                Installed_Edition = CType(MyLic.License_Edition_Type, Relax_Edition)
                Installed_Business_Type = CType(MyLic.License_Business_Type, Relax_Business_Type)

            End If

        Catch ex As Exception
            Return RunTimeErrorMsg & ex.Message
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns the InstallLocation of the first uninstall entry whose DisplayName contains
    ''' "MIBEVAN" in any case. The native key is searched first, then Wow6432Node. It returns an
    ''' empty string when nothing matches or on any error.
    ''' </summary>
    Private Function Get_Installed_Path() As String

        Dim MyTotalPath As String = Nothing

        Try

            Dim MyRegKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"

            Using key = Registry.LocalMachine.OpenSubKey(MyRegKey)
                Dim MySno As Integer = 0
                For Each subkeyName In key.GetSubKeyNames()
                    Using subkey = Open_Uninstall_SubKey(key, subkeyName)
                        ' The And evaluates both checks, and both values must exist before either
                        ' one is read.
                        If subkey Is Nothing = False AndAlso (subkey.GetValue("DisplayName") Is Nothing = False And subkey.GetValue("InstallLocation") Is Nothing = False) Then
                            ' Upper-casing both sides makes the match case-insensitive, so
                            ' "Mibevan Retail" matches.
                            If InStr(subkey.GetValue("DisplayName").ToString.ToUpper, "MibeVan".ToUpper) > 0 Then
                                ' An entry with an empty InstallLocation is passed over and the
                                ' search goes on.
                                If Not subkey.GetValue("InstallLocation") = "" Then
                                    Return subkey.GetValue("InstallLocation")
                                End If
                            End If
                        End If
                    End Using
                    MySno = MySno + 1
                Next
            End Using

            ' On 64-bit Windows, uninstall entries for 32-bit programs are kept under Wow6432Node.
            MyRegKey = "Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall\"

            Using key1 = Registry.LocalMachine.OpenSubKey(MyRegKey)
                Dim MySno As Integer = 0
                For Each subkeyName In key1.GetSubKeyNames()
                    Using subkey = Open_Uninstall_SubKey(key1, subkeyName)
                        If subkey Is Nothing = False AndAlso (subkey.GetValue("DisplayName") Is Nothing = False And subkey.GetValue("InstallLocation") Is Nothing = False) Then
                            If InStr(subkey.GetValue("DisplayName").ToString.ToUpper, "MibeVan".ToUpper) > 0 Then
                                If Not subkey.GetValue("InstallLocation") = "" Then
                                    Return subkey.GetValue("InstallLocation")
                                End If
                            End If
                        End If
                    End Using
                    MySno = MySno + 1
                Next
            End Using

            Return ""

        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Opens one uninstall entry; gives Nothing when it cannot be opened (access denied), so the
    ''' search goes on with the next entry and the other hive.
    ''' </summary>
    Private Function Open_Uninstall_SubKey(ByVal key As RegistryKey, ByVal subkeyName As String) As RegistryKey
        Try
            Return key.OpenSubKey(subkeyName)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Needs Con opened against the server by Get_App_Details first.
    ''' </summary>
    Public Sub Get_Config_data()
        Sql = "Select cfg_Screen_code,Cfg_Keyvalue,Cfg_value from Mast_config"
        ' Removes the earlier Mast_Configure table before the refill, so the view below is built
        ' from this call's query.
        Con.Remove_DataTable("Mast_Configure", False)
        Con.Fill_DataSet(Sql, "Mast_Configure", False)
        ' An empty filter and sort with CurrentRows give every current row in table order.
        Config_View = New DataView(Con.Con_DataSet.Tables("Mast_Configure"), "", "", DataViewRowState.CurrentRows)
    End Sub
End Module
