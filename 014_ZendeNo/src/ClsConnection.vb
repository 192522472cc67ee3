' Wraps SQL Server access for the program behind one object that holds a shared DataSet, a server
' connection, an optional transaction and an offline mode for point-of-sale use. The
' ServerConnection setter, or main as a fallback, splits a connection text into data source,
' catalog, user and password. Build_Connection_String turns those parts into server, client and
' master connection strings. The query helpers open Con_Server when it is closed, fill or read
' Con_DataSet tables by name, and close the connection again only if they opened it. When a POS
' instance cannot connect, Check_Isit_POS loads the DataSet from local XML, and
' Check_Offline_Table keeps one XML file per table in Offline_XML_Path; each helper appends to
' connectionlog.txt while Monitor_Log is on.
Imports System.Data
Imports System
Imports Microsoft.VisualBasic
Imports System.Management
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Win32
''' <summary>
''' An instance keeps its connection, transaction and DataSet between calls, so the order of calls
''' matters: connection strings first, then Open or Master_Open, then the helpers.
''' </summary>
Public Class ClsConnection

    ''' <summary>
    ''' Folder where Check_N_Create_Offline_Table reads and writes one "&lt;name&gt;.XML" file per
    ''' offline table. It is created when missing.
    ''' </summary>
    Dim Prop_Offline_XML_Path As String
    ''' <summary>
    ''' Every fill, update and offline routine works on this one DataSet, with tables keyed by name.
    ''' A fill into a name that already exists adds rows to that table, which is why
    ''' Offline_Fill_From_Database removes the table first.
    ''' </summary>
    Dim Prop_Con_DataSet As New DataSet
    Property Offline_XML_Path() As String
        Get
            Return Prop_Offline_XML_Path
        End Get
        Set(ByVal value As String)
            Prop_Offline_XML_Path = value
        End Set
    End Property

    Property Con_DataSet() As DataSet
        Get
            Return Prop_Con_DataSet
        End Get
        Set(ByVal value As DataSet)
            Prop_Con_DataSet = value
        End Set
    End Property

    ''' <summary>
    ''' Raw text last given to ServerConnection; the parsed parts live in the fields below.
    ''' </summary>
    Private Prop_My_ServerConnection As String = String.Empty
    ''' <summary>
    ''' Nothing until Open or Master_Open creates it. The helpers read its State, so one of those
    ''' must run before any query helper.
    ''' </summary>
    Dim Con_Server As SqlConnection
    Dim Con_Client As SqlConnection
    Dim Con_Sqlcommand As SqlCommand
    Dim Con_SqlcommandBuilder As SqlCommandBuilder
    Dim Con_Adapter As New SqlDataAdapter
    ''' <summary>
    ''' Passed to every SqlCommand. Outside BeginTransaction it is Nothing, and commands then run
    ''' without a transaction.
    ''' </summary>
    Dim Con_SqlTransaction As SqlTransaction
    Dim Con_String_Server As String
    Dim Con_String_Client As String
    Dim Con_String_Master As String
    Dim Con_Server_DataSource As String
    Dim Con_Client_DataSource As String
    Dim Con_DataBase As String
    ''' <summary>
    ''' Stays "sa" unless the ServerConnection setter reads a user from the third field; main does
    ''' not change it.
    ''' </summary>
    Dim Con_User As String = "sa"
    Dim Con_Password As String

    Private Con_IsitPos As Boolean = False
    Property Isit_POS() As Boolean
        Get
            Return Con_IsitPos
        End Get
        Set(ByVal value As Boolean)
            Con_IsitPos = value
        End Set
    End Property

    ''' <summary>
    ''' For a POS instance, a False value makes Open return at once. Check_Isit_POS sets it False
    ''' when it switches to local data.
    ''' </summary>
    Private Con_Online_Status As Boolean = True

    Property Online_Status() As Boolean
        Get
            Return Con_Online_Status
        End Get
        Set(ByVal value As Boolean)
            Con_Online_Status = value
        End Set
    End Property

    ''' <summary>
    ''' Folder searched for Tmp_Data_P.XML and Tmp_Data_L.XML when going offline.
    ''' </summary>
    Private Con_Data_LocalPath As String = ""
    Property Data_Local_Path() As String
        Get
            Return Con_Data_LocalPath
        End Get
        Set(ByVal value As String)
            Con_Data_LocalPath = value
        End Set
    End Property

    ''' <summary>
    ''' Open sets both flags False before it tries to connect and sets this one True on success, so
    ''' a failed Open leaves both False. Several helpers skip their work for a POS instance while
    ''' this is False.
    ''' </summary>
    Private Con_Server_Status As Boolean = True
    Private Con_Client_Status As Boolean = False
    ''' <summary>
    ''' Decides whether a POS connection failure offers the offline dialog, and whether refusing it
    ''' ends the process.
    ''' </summary>
    Dim Con_Allow_Offline_First_Time As Boolean = False

    ''' <summary>
    ''' The Boolean field is exposed as a String. VB conversion gives "True" or "False" on read and
    ''' parses text such as "True" on write; text that is not a Boolean throws InvalidCastException.
    ''' </summary>
    Property Allow_Offline_First_Time() As String
        Get
            Return Con_Allow_Offline_First_Time
        End Get
        Set(ByVal value As String)
            Con_Allow_Offline_First_Time = value
        End Set
    End Property

    ''' <summary>
    ''' True after a successful Open or Master_Open, or after Check_Isit_POS switches to offline
    ''' data. False after a failed Open, because Open clears both flags first.
    ''' </summary>
    ReadOnly Property Connection_State() As Boolean
        Get
            If Con_Server_Status = True Or Con_Client_Status = True Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the server data source only; the client data source is never exposed.
    ''' </summary>
    ReadOnly Property Connection_DataSource() As String
        Get
            Return Con_Server_DataSource
        End Get
    End Property

    ReadOnly Property Connection_DataBase() As String
        Get
            Return Con_DataBase
        End Get
    End Property

    ReadOnly Property Connection_Password() As String
        Get
            Return Con_Password
        End Get
    End Property

    Public Sub Initiate_Dll_Connetion(ByVal Child_Con As ClsConnection)
        Con = Child_Con
    End Sub

    ''' <summary>
    ''' Setting this property reparses the text and rebuilds all three connection strings.
    ''' </summary>
    Property ServerConnection() As String
        Get
            Return Prop_My_ServerConnection
        End Get
        Set(ByVal Value As String)
            Prop_My_ServerConnection = Value

            Dim Split_Con, Get_Serv_Con, Get_Pswd_Con As Array

            ' Fields are read by position, not by key. Field 0 is the data source, field 1 the
            ' catalog, field 2 the user and field 3 (the rest of the text) the password. "Data
            ' Source=X;Initial Catalog=Y;User ID=sa;Password=P" gives X, Y, sa and P. Fewer than four
            ' parts, or a part without "=", throws.
            Split_Con = Split(Prop_My_ServerConnection, ";", 4)

            ' This split has no limit, so only the text between the first and second "=" is kept.
            ' "Data Source=a=b" gives "a".
            Get_Serv_Con = Split(Split_Con(0), "=")
            Con_Server_DataSource = Get_Serv_Con(1).ToString

            Get_Serv_Con = Split(Split_Con(1), "=")
            Con_DataBase = Get_Serv_Con(1).ToString

            ' A limit of 2 keeps any "=" inside the value. "Password=ab=c" gives "ab=c", and
            ' together with the limit of 4 above, semicolons inside the password also survive.
            Get_Serv_Con = Split(Split_Con(2), "=", 2)
            Con_User = Get_Serv_Con(1).ToString

            Get_Pswd_Con = Split(Split_Con(3), "=", 2)
            Con_Password = Get_Pswd_Con(1).ToString

            ' The server data source is also passed as the client data source, so after this
            ' setter the client string points at the same server.
            Build_Connection_Server_DataSource(Con_Server_DataSource)
            Build_Connection_String(Con_Server_DataSource, Con_DataBase, Con_Password, Con_Server_DataSource)
        End Set
    End Property

    Private Monitor_Connection_Log As Boolean = False

    Property Monitor_Log() As Boolean
        Get
            Return Monitor_Connection_Log
        End Get
        Set(ByVal Value As Boolean)
            Monitor_Connection_Log = Value
        End Set
    End Property

    ''' <summary>
    ''' A relative name, so the log file is placed in the process's current working directory.
    ''' </summary>
    Dim strFile As String = "connectionlog.txt"
    Dim sw As StreamWriter

    ''' <summary>
    ''' Opens, writes one line and closes for each call, so the file is not held open between
    ''' writes. The five calls that make up one log entry reopen the file five times.
    ''' </summary>
    Private Sub SW_Write(ByVal Data As String)
        If Monitor_Connection_Log Then
            SW_Start()
            sw.WriteLine(Data)
            Sw_Close()
        End If
    End Sub

    Private Sub Sw_Close()
        If Not sw Is Nothing Then
            sw.Close()
            sw.Dispose()
            sw = Nothing
        End If
    End Sub

    Private Sub SW_Start()
        ' Reuses a writer that is already open instead of opening the file a second time.
        If Not sw Is Nothing Then Exit Sub
        If Not File.Exists(strFile) Then 'File does not exist, so create it.
            sw = File.CreateText(strFile)
        Else 'File already exists, append to it.
            sw = File.AppendText(strFile)
        End If
    End Sub
    ''' <summary>
    ''' Fallback set-up that Open runs when no data source is known. It assigns fixed parts, then
    ''' takes data source, catalog and password again from a fixed connection text and builds the
    ''' strings from them.
    ''' </summary>
    Public Sub main()
        'Initialize the Connection
        Dim Split_Con, Get_Serv_Con, Get_Pswd_Con As Array

        Con_Server_DataSource = "localhost\BPS"
        Con_Client_DataSource = "localhost\BPS"
        Con_DataBase = "BPartner"
        Con_Password = "<sa_password>"

        Split_Con = Split("Data Source=localhost\BPS;Initial Catalog=Bpartner;User ID=sa;Password=<sa_password>", ";")

        Get_Serv_Con = Split(Split_Con(0), "=")
        Con_Server_DataSource = Get_Serv_Con(1).ToString

        Get_Serv_Con = Split(Split_Con(1), "=")
        Con_DataBase = Get_Serv_Con(1).ToString

        ' The text is split on every ";" without a limit, so index 3 is the password field and
        ' index 2, the user, is skipped here.
        Get_Pswd_Con = Split(Split_Con(3), "=")
        Con_Password = Get_Pswd_Con(1).ToString


        Build_Connection_String(Con_Server_DataSource, Con_DataBase, Con_Password, Con_Client_DataSource)

        ' Only an IOException raised while writing the log is caught; it is reported in a message
        ' box and the connection strings stay built.
        Try
            SW_Write("======================================================================")
            SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
            SW_Write("Start : ")
            SW_Write("======================================================================")
        Catch exp As IOException
            MsgBox("Error writing to log file.")
        End Try

    End Sub
    ''' <summary>
    ''' Sets the data source alone. The connection strings are not rebuilt until
    ''' Build_Connection_String runs.
    ''' </summary>
    Public Sub Build_Connection_Server_DataSource(ByVal Server_DataSource As String)
        Con_Server_DataSource = Server_DataSource
    End Sub

    ''' <summary>
    ''' The first parameter has the same name as the field and hides it, so this method never
    ''' changes the Con_Server_DataSource field, while Con_DataBase and Con_Password are updated. An
    ''' empty client data source falls back to the server one.
    ''' </summary>
    Public Sub Build_Connection_String(ByVal Con_Server_DataSource As String, ByVal ConDataBase As String, ByVal ConPassword As String, Optional ByVal Con_Client_DataSource As String = "")
        Con_DataBase = ConDataBase
        Con_Password = ConPassword
        If Con_Client_DataSource = String.Empty Then Con_Client_DataSource = Con_Server_DataSource

        ' The password is wrapped in double quotes with inner quotes doubled, so ";" or quote
        ' characters in it survive connection-string parsing. A password P"w;1 is written as
        ' Password="P""w;1".
        Con_String_Server = "Data Source=" & Con_Server_DataSource & ";Initial Catalog=" & Con_DataBase & ";User ID=" & Con_User & ";Password=""" & Replace(Con_Password, """", """""") & """"
        Con_String_Client = "Data Source=" & Con_Client_DataSource & ";Initial Catalog=" & Con_DataBase & ";User ID=" & Con_User & ";Password=""" & Replace(Con_Password, """", """""") & """"
        ' Same server and credentials as the server string, but pointed at the Master catalog;
        ' Master_Open uses it when given an empty string.
        Con_String_Master = "Data Source=" & Con_Server_DataSource & ";Initial Catalog=Master" & ";User ID=" & Con_User & ";Password=""" & Replace(Con_Password, """", """""") & """"

        ' Only the server string switches to Windows authentication on an empty password. The
        ' client and master strings still use the user with an empty password.
        If Con_Password = "" Then
            Con_String_Server = "Data Source=" & Con_Server_DataSource & ";Initial Catalog=" & Con_DataBase & ";Integrated Security=true"
        End If

    End Sub

    ''' <summary>
    ''' Switches a POS instance that has a data source to local data. It closes Con_Server, so Open
    ''' must have created that object first. The P file is preferred over the L file.
    ''' Check_Offline_Table runs even when neither file exists.
    ''' </summary>
    Sub Check_Isit_POS()
        If Con_IsitPos = True And Con_Server_DataSource <> String.Empty Then
            Con_Online_Status = False
            Con_Client_Status = True
            Con_Server.Close()
            If File.Exists(Con_Data_LocalPath & "\Tmp_Data_P.XML") Then

                ' Clear drops the rows but keeps the tables. The schema is then read before the
                ' data so the rows load into typed columns.
                Prop_Con_DataSet.Clear()
                Prop_Con_DataSet.ReadXmlSchema(Con_Data_LocalPath & "\Tmp_Data_P.XML")
                Prop_Con_DataSet.ReadXml(Con_Data_LocalPath & "\Tmp_Data_P.XML")
            ElseIf File.Exists(Con_Data_LocalPath & "\Tmp_Data_L.XML") Then
                Prop_Con_DataSet.Clear()
                Prop_Con_DataSet.ReadXmlSchema(Con_Data_LocalPath & "\Tmp_Data_L.XML")
                Prop_Con_DataSet.ReadXml(Con_Data_LocalPath & "\Tmp_Data_L.XML")
            Else
                MyMsg.Show_Msg("file not found to connect offline", "Server not connected - Offline conversion failed")
            End If
            Check_Offline_Table()

        End If
    End Sub

    ''' <summary>
    ''' Only Tran_Ref_Number changes mode. While online (or for a non-POS instance) it is passed
    ''' False, so it is always refilled with every row from the database. Every other table, and
    ''' Tran_Ref_Number while offline, is loaded from its XML file when one exists. Any exception
    ''' stops the remaining tables and is shown in a message.
    ''' </summary>
    Sub Check_Offline_Table()
        Try
            If Not (Isit_POS And Not Online_Status) Then
                Check_N_Create_Offline_Table("Off_Tran_Ref_Number", "Tran_Ref_Number", False)
            Else
                Check_N_Create_Offline_Table("Off_Tran_Ref_Number", "Tran_Ref_Number", True)
            End If

            Check_N_Create_Offline_Table("Off_Tran_Sales_Head", "Tran_Sales_Head", True)
            Check_N_Create_Offline_Table("Off_Tran_Sales_Dtl", "Tran_Sales_Dtl", True)
            Check_N_Create_Offline_Table("Off_Tran_Sales_Head_Note", "Tran_Sales_Head_Note", True)
            Check_N_Create_Offline_Table("Off_Tran_Sales_Dtl_Note", "Tran_Sales_Dtl_Note", True)
            Check_N_Create_Offline_Table("Off_Tran_Sales_Head_Agent", "Tran_Sales_Head_Agent", True)
            Check_N_Create_Offline_Table("Off_Tran_Paym_Dtl", "Tran_Paym_Dtl", True)
            Check_N_Create_Offline_Table("Off_Tran_Coupon_Denom_Dtl", "Tran_Coupon_Denom_Dtl", True)
            Check_N_Create_Offline_Table("Off_Tran_delivery", "Tran_delivery", True)
            Check_N_Create_Offline_Table("Off_Tran_delivery_dtl", "Tran_delivery_dtl", True)
            Check_N_Create_Offline_Table("Off_tran_loyaltyprg_Head", "Tran_loyaltyprg_Head", True)
            Check_N_Create_Offline_Table("Off_tran_loyaltyprg_dtl", "Tran_loyaltyprg_dtl", True)
            Check_N_Create_Offline_Table("Off_Tran_SalesMan_Head", "Tran_SalesMan_Head", True)
            Check_N_Create_Offline_Table("Off_Tran_SalesMan_Dtl", "Tran_SalesMan_Dtl", True)
            Check_N_Create_Offline_Table("Off_out_customer", "out_customer", True)
            Check_N_Create_Offline_Table("Off_due_customer", "due_customer", True)

        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, "Check_Offline_Table")
        End Try

    End Sub

    ''' <summary>
    ''' With Only_Schema True and an existing file, the table is loaded from that file and the
    ''' database is queried only when the file held no rows. In every other case the table is
    ''' rebuilt from the database.
    ''' </summary>
    Sub Check_N_Create_Offline_Table(ByVal XmlFileName As String, ByVal Table_Name As String, ByVal Only_Schema As Boolean)
        Dim Offline_Table As New DataTable ' returns a table definition
        ' The table is named after the XML file (for example Off_Tran_Sales_Head), not after the
        ' database table, and the DataSet stores it under that name.
        Offline_Table = New DataTable(XmlFileName)
        If Not Directory.Exists(Prop_Offline_XML_Path) Then Directory.CreateDirectory(Prop_Offline_XML_Path)
        If Only_Schema And File.Exists(Prop_Offline_XML_Path & System.IO.Path.DirectorySeparatorChar & XmlFileName & ".XML") Then
            ' A read error is ignored, leaving the table with whatever columns and rows were
            ' loaded before the failure.
            Try
                Offline_Table.ReadXmlSchema(Prop_Offline_XML_Path & System.IO.Path.DirectorySeparatorChar & XmlFileName & ".XML")
                Offline_Table.ReadXml(Prop_Offline_XML_Path & System.IO.Path.DirectorySeparatorChar & XmlFileName & ".XML")
            Catch ex As Exception
            End Try
            ' An older table with the same name is removed first, because Add_DataTable skips
            ' names that are already present.
            If Prop_Con_DataSet.Tables.Contains(XmlFileName) Then
                Prop_Con_DataSet.Tables.Remove(XmlFileName)
            End If
            Add_DataTable(Offline_Table)
            ' An empty file is treated as missing. While offline, the database step below skips
            ' its fill, and the table loaded here is written back.
            If Offline_Table.Rows.Count = 0 Then
                Offline_Fill_From_Database(XmlFileName, Table_Name, Only_Schema)
            End If
        Else
            Offline_Fill_From_Database(XmlFileName, Table_Name, Only_Schema)
        End If
        Offline_Table.Dispose()
    End Sub

    ''' <summary>
    ''' "where 1=-1" is never true, so a schema-only fill returns the columns with no rows. The
    ''' table name is put straight into the SQL text.
    ''' </summary>
    Private Sub Offline_Fill_From_Database(ByVal XmlFileName As String, ByVal Table_Name As String, ByVal Only_Schema As Boolean)
        Dim Query As String
        Query = "select * from " & Table_Name
        If Only_Schema Then
            Query = Query & " where 1=-1"
        End If
        ' Removing the table first lets Fill_DataSet create it fresh instead of adding rows to old
        ' ones.
        Remove_DataTable(XmlFileName)
        Fill_DataSet(Query, XmlFileName)
        ' WriteXml replaces the file that WriteXmlSchema just wrote. The file ends up holding the
        ' data with its schema inline, which is the form ReadXmlSchema and ReadXml read back.
        Prop_Con_DataSet.Tables(XmlFileName).WriteXmlSchema(Prop_Offline_XML_Path & System.IO.Path.DirectorySeparatorChar & XmlFileName & ".XML", True)
        Prop_Con_DataSet.Tables(XmlFileName).WriteXml(Prop_Offline_XML_Path & System.IO.Path.DirectorySeparatorChar & XmlFileName & ".XML", XmlWriteMode.WriteSchema, False)
    End Sub

    ''' <summary>
    ''' Creates a new SqlConnection on every call. A successful open sets the server and online
    ''' flags and saves My.Settings. Failures are handled here and not rethrown, so callers check
    ''' Con_Server.State or Connection_State afterwards.
    ''' </summary>
    Public Sub Open()
        Try
            If Isit_POS = True And Con_Online_Status = False Then Exit Sub
            ' An empty data source means no strings have been built yet, so main supplies them.
            If Con_Server_DataSource = "" Then main()
            Con_Server = New SqlConnection(Con_String_Server)
            Con_Server_Status = False
            Con_Client_Status = False
            Con_Server.Open()
            Con_Server_Status = True
            Con_Online_Status = True
            My.Settings.Save()

        Catch ex As Exception
            If Con_IsitPos = True Then

                ' Defaults to No, so without offline permission the failure path does nothing more
                ' and the connection stays closed.
                Dim Ans As MsgBoxResult = MsgBoxResult.No

                If Con_Allow_Offline_First_Time = True Then
                    Ans = MyMsg.Show_Msg("Server connection failed" & vbCr & vbCr & vbCr & _
                                "<B><U>Error Description :</U></B>" & vbCr & vbCr & _
                                ex.Message, "Server connection failed", _
                                MessageBoxIcon.Hand, 2, "Go &Offline", "&Cancel", 0)
                Else
                    Ans = MsgBoxResult.No
                End If
                ' A Yes answer switches to local XML data through Check_Isit_POS.
                If Ans = MsgBoxResult.Yes Then
                    Check_Isit_POS()
                End If
                ' When offline use is allowed and the answer is No, the process ends at once
                ' without running any further cleanup.
                If Con_Allow_Offline_First_Time = True And Ans = MsgBoxResult.No Then
                    System.Diagnostics.Process.GetCurrentProcess.Kill()
                End If
            End If
            If Con_IsitPos = False Then
                ' Only a login failure for user sa triggers the repair below. Any other error just
                ' shows the message at the end.
                If InStr(ex.Message.ToLower, "Login failed for user 'sa'".ToLower) > 0 Then
                    Dim MsSQL_Key As String = "SOFTWARE\Microsoft\Microsoft SQL Server"
                    Using ParentKey As RegistryKey = Registry.LocalMachine.OpenSubKey(MsSQL_Key)
                        Dim Cnta As Integer = 0
                        ' A missing registry key gives an empty list, so the loop does not run.
                        For Each eachSubkey As String In If(ParentKey?.GetSubKeyNames(), {})
                            ' Only subkeys whose names contain both "mssql" and "bps", in any
                            ' case, are handled.
                            If InStr(eachSubkey.ToLower, "mssql") > 0 And InStr(eachSubkey.ToLower, "bps") > 0 Then
                                MsSQL_Key = "SOFTWARE\Microsoft\Microsoft SQL Server\" & eachSubkey & "\Setup"
                                Using Childkey As RegistryKey = Registry.LocalMachine.OpenSubKey(MsSQL_Key)
                                    If Not Childkey.GetValue("SQLPath") Is Nothing Then
                                        Dim SqlPath As String = Childkey.GetValue("SQLPath")
                                        ' The order matters: the service is stopped, the tempdb
                                        ' data and log files are copied from the template folder
                                        ' over DATA, and the service is started again. Each step
                                        ' waits for its batch to finish.
                                        Stop_SQL()
                                        Dim src_path As String = SqlPath & "\Template Data"
                                        Dim dest_path As String = SqlPath & "\DATA"
                                        Dim filename_1 As String = "tempdb.mdf"
                                        copy_file(src_path & "\" & filename_1, dest_path & "\" & filename_1)
                                        filename_1 = "templog.ldf"
                                        copy_file(src_path & "\" & filename_1, dest_path & "\" & filename_1)
                                        Start_SQL()
                                    End If
                                End Using
                            End If
                            Cnta += 1
                        Next
                    End Using
                End If
                ' The message is shown even after the repair, and the connection is not retried;
                ' the caller has to call Open again.
                MyMsg.Show_Msg("Server connection failed" & vbCr & vbCr & vbCr & _
                            "<B><U>Error Description :</U></B>" & vbCr & vbCr & _
                            ex.Message, "Server connection failed", _
                            MessageBoxIcon.Hand)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' ClearPool drops pooled connections for this connection string, so the next Open gets a fresh
    ''' physical connection. The helpers call this after any open they made themselves, and
    ''' CommitTransaction calls it after committing.
    ''' </summary>
    Public Sub [Close]()
        Con_Server.Close()
        Con_Server.ClearPool(Con_Server)
        Con_Server.Dispose()
    End Sub

    ''' <summary>
    ''' Uses a separate connection built from the client string. Errors are shown in a message and
    ''' not rethrown.
    ''' </summary>
    Public Sub Client_Open()
        Try
            Con_Client = New SqlConnection(Con_String_Client)
            Con_Client.Open()
        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, "Client_Open")
        End Try

    End Sub

    Public Sub Client_Close()
        Con_Client.Close()
        Con_Client.ClearPool(Con_Client)
        Con_Client.Dispose()
    End Sub

    ''' <summary>
    ''' Replaces Con_Server, so the query helpers then run against this connection. An empty
    ''' argument selects the master string. Success sets both status flags, so Connection_State
    ''' reads True.
    ''' </summary>
    Public Sub Master_Open(ByVal Con_Str As String)
        Try
            If Con_Str = String.Empty Then
                Con_Str = Con_String_Master
            End If
            Con_Server = New SqlConnection(Con_Str)
            Con_Server_Status = False
            Con_Client_Status = False
            Con_Server.Open()
            Con_Server_Status = True
            Con_Client_Status = True
        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, "Master_Open")
        End Try

    End Sub

    Public Sub Master_Close()
        Con_Server.Close()
        Con_Server.ClearPool(Con_Server)
        Con_Server.Dispose()

    End Sub

    ''' <summary>
    ''' Needs Con_Server to be open. Every helper then attaches this transaction to its command. A
    ''' helper closes the connection only if it opened it, so the caller should open before
    ''' beginning the transaction to keep it open across calls.
    ''' </summary>
    Public Sub BeginTransaction()
        Con_SqlTransaction = Con_Server.BeginTransaction()
    End Sub

    Public Sub RollBack()
        Con_SqlTransaction.Rollback()
    End Sub
    ''' <summary>
    ''' Committing also closes and disposes Con_Server. RollBack leaves the connection open.
    ''' </summary>
    Public Sub CommitTransaction()
        Con_SqlTransaction.Commit()
        Close()
    End Sub
    ''' <summary>
    ''' Returns the affected-row count as text, for example "3". It returns "" when the connection
    ''' could not be opened, and Nothing for a POS instance whose server flag is False.
    ''' </summary>
    Public Function Execute(ByVal [Sql] As String) As String
        Dim Ret_Val As String = ""
        Dim Toggle_Open As Boolean
        If Isit_POS And Not Con_Server_Status Then
            Exit Function
        End If
        ' Toggle_Open records whether this call opened the connection, so a connection the caller
        ' opened, for example inside a transaction, is left open afterwards.
        If Con_Server.State = ConnectionState.Closed Then
            Open()
            Toggle_Open = True
        End If

        Try
            If Con_Server.State = ConnectionState.Open Then
                Con_Sqlcommand = New SqlCommand([Sql], Con_Server, Con_SqlTransaction)
                ' A timeout of 0 lets the command wait without limit.
                Con_Sqlcommand.CommandTimeout = 0
                Ret_Val = Con_Sqlcommand.ExecuteNonQuery()
            End If
        Finally
            If Toggle_Open Then
                Toggle_Open = False
                Close()
            End If
        End Try
        ' The log is written after the Finally block, so a statement that throws is not logged.
        SW_Write("======================================================================")
        SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        SW_Write("Execute :")
        SW_Write([Sql])
        SW_Write("======================================================================")
        Return Ret_Val
    End Function
    ''' <summary>
    ''' Returns a reader on Con_Server, or Nothing when the connection is not open. The reader needs
    ''' the connection to stay open; that happens only when the caller opened it before the call.
    ''' </summary>
    Public Function GetRow(ByVal [Sql] As String) As SqlDataReader
        Dim Toggle_Open As Boolean

        If Con_Server.State = ConnectionState.Closed Then
            Open()
            Toggle_Open = True
        End If

        Try
            If Con_Server.State = ConnectionState.Open Then
                Con_Sqlcommand = New SqlCommand([Sql], Con_Server, Con_SqlTransaction)
                Con_Sqlcommand.CommandTimeout = 0
                GetRow = Con_Sqlcommand.ExecuteReader()
            End If
        Finally
            If Toggle_Open Then
                Toggle_Open = False
                Close()
            End If
        End Try
        SW_Write("======================================================================")
        SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        SW_Write("GetRow :")
        SW_Write([Sql])
        SW_Write("======================================================================")
    End Function
    ''' <summary>
    ''' ExecuteScalar gives the first column of the first row. The result is Nothing when there are
    ''' no rows or the connection is not open, and DBNull when the value is NULL.
    ''' </summary>
    Public Function GetValue(ByVal [Sql] As String) As Object

        Dim Toggle_Open As Boolean
        If Con_Server.State = ConnectionState.Closed Then
            Open()
            Toggle_Open = True
        End If

        Try
            If Con_Server.State = ConnectionState.Open Then
                Con_Sqlcommand = New SqlCommand([Sql], Con_Server, Con_SqlTransaction)
                Con_Sqlcommand.CommandTimeout = 0
                GetValue = Con_Sqlcommand.ExecuteScalar()
            End If
        Finally
            If Toggle_Open Then
                Toggle_Open = False
                Close()
            End If
        End Try
        SW_Write("======================================================================")
        SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        SW_Write("GetValue :")
        SW_Write([Sql])
        SW_Write("======================================================================")
    End Function
    ''' <summary>
    ''' Expects the query to return one binary value. NULL, or a connection that is not open, gives
    ''' an empty stream.
    ''' </summary>
    Public Function GetByte(ByVal [Sql] As String) As System.IO.MemoryStream
        Dim Picture_Byte As New System.IO.MemoryStream
        Dim Toggle_Open As Boolean
        If Con_Server.State = ConnectionState.Closed Then
            Open()
            Toggle_Open = True
        End If

        Try
            If Con_Server.State = ConnectionState.Open Then
                Con_Sqlcommand = New SqlCommand([Sql], Con_Server, Con_SqlTransaction)
                Con_Sqlcommand.CommandTimeout = 0
                Dim Scalar_Value As Object = Con_Sqlcommand.ExecuteScalar
                ' DBNull becomes Nothing, so the check below skips building a stream; any other
                ' non-byte value fails the conversion and throws.
                Dim arrImage() As Byte = If(IsDBNull(Scalar_Value), Nothing, Scalar_Value)

                If Not arrImage Is Nothing Then
                    Picture_Byte = New System.IO.MemoryStream(arrImage, 0, arrImage.Length)

                    Picture_Byte.Write(arrImage, 0, arrImage.Length)
                End If

            End If
        Finally
            If Toggle_Open Then
                Toggle_Open = False
                Close()
            End If
        End Try
        SW_Write("======================================================================")
        SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        SW_Write("GetValue :")
        SW_Write([Sql])
        SW_Write("======================================================================")

        Return Picture_Byte
    End Function
    ''' <summary>
    ''' Where_Condition uses DataView filter syntax on a table already in Con_DataSet, such as
    ''' "Code='A1'". The first matching row's field is returned as text, and "" when nothing
    ''' matches, so an empty field and no match look alike.
    ''' </summary>
    Public Function GetValue_Ds(ByVal Field_Name As String, ByVal Table_Name As String, ByVal Where_Condition As String) As String
        Dim DV As New DataView(Prop_Con_DataSet.Tables(Table_Name), Where_Condition, "", DataViewRowState.CurrentRows)
        If DV.Count > 0 Then
            Return DV(0)(Field_Name).ToString
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' The order is required. The select command must be set before SqlCommandBuilder derives
    ''' insert, update and delete commands from it. FillSchema supplies the primary key the builder
    ''' needs, and that key lets Fill merge rows by key instead of appending them. PreserveChanges
    ''' keeps pending local edits during the refresh so that Update then sends them.
    ''' </summary>
    Public Sub Update(ByVal Sql_Query As String, ByVal DataTableName As String)
        Dim Toggle_Open As Boolean
        If Con_Server.State = ConnectionState.Closed Then
            Open()
            Toggle_Open = True
        End If
        Try
            If Con_Server.State = ConnectionState.Open Then
                Con_Sqlcommand = New SqlCommand(Sql_Query, Con_Server, Con_SqlTransaction)
                Con_Sqlcommand.CommandTimeout = 0
                Con_Adapter.SelectCommand = Con_Sqlcommand
                Con_SqlcommandBuilder = New SqlCommandBuilder(Con_Adapter)
                Con_Adapter.FillSchema(Prop_Con_DataSet, SchemaType.Source, DataTableName)
                Con_Adapter.FillLoadOption = LoadOption.PreserveChanges
                Try
                    Con_Adapter.Fill(Prop_Con_DataSet, DataTableName)
                Finally
                    ' The default is restored even when Fill throws, so later Fill_DataSet calls
                    ' overwrite rows again.
                    Con_Adapter.FillLoadOption = LoadOption.OverwriteChanges
                End Try
                Con_Adapter.Update(Prop_Con_DataSet, DataTableName)
            End If
        Finally
            If Toggle_Open Then
                Toggle_Open = False
                Close()
            End If
        End Try
        SW_Write("======================================================================")
        SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        SW_Write("Update :")
        SW_Write("Table Name :" & DataTableName)
        SW_Write(Sql_Query)
        SW_Write("======================================================================")
    End Sub

    ''' <summary>
    ''' With_Schema adds the table's key and constraints, so a second fill into the same name merges
    ''' rows by key instead of duplicating them.
    ''' </summary>
    Public Sub Fill_DataSet(ByVal Sql_Query As String, ByVal DataTableName As String, Optional ByVal With_Schema As Boolean = False)
        If Isit_POS And Not Con_Server_Status Then
            Exit Sub
        End If
        Dim Toggle_Open As Boolean
        If Con_Server.State = ConnectionState.Closed Then
            Open()
            Toggle_Open = True
        End If
        Try
            If Con_Server.State = ConnectionState.Open Then
                Con_Sqlcommand = New SqlCommand(Sql_Query, Con_Server, Con_SqlTransaction)
                Con_Sqlcommand.CommandTimeout = 0
                Con_Adapter.SelectCommand = Con_Sqlcommand
                If With_Schema Then Con_Adapter.FillSchema(Prop_Con_DataSet, SchemaType.Source, DataTableName)
                Con_Adapter.Fill(Prop_Con_DataSet, DataTableName)
            End If
        Finally
            If Toggle_Open Then
                Toggle_Open = False
                Close()
            End If
        End Try
        SW_Write("======================================================================")
        SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        SW_Write("Fill_Dataset :")
        SW_Write("Table Name :" & DataTableName)
        SW_Write(Sql_Query)
        SW_Write("======================================================================")
    End Sub
    Public Sub Fill_DataSet_Sp(ByVal Sql_Query As String, ByVal DataTableName As String, Optional ByVal Sp_Param As String = "", Optional ByVal Sp_Param_Type As String = "", Optional ByVal Sp_Param_Value As String = "", Optional ByVal With_Schema As Boolean = False)
        If Isit_POS And Not Con_Server_Status Then
            Exit Sub
        End If
        Dim Toggle_Open As Boolean
        If Con_Server.State = ConnectionState.Closed Then
            Open()
            Toggle_Open = True
        End If
        Try
            If Con_Server.State = ConnectionState.Open Then
                Con_Sqlcommand = New SqlCommand(Sql_Query, Con_Server, Con_SqlTransaction)
                Con_Sqlcommand.CommandTimeout = 0
                Con_Sqlcommand.CommandType = CommandType.StoredProcedure
                If Sp_Param <> "" Then

                    Dim Param_Key, Param_Type, Param_Val As String
                    ' Upper bound for the loop: two names give 1, so indexes 0 and 1 are read.
                    Dim No_of_Param As Integer = (Sp_Param.Split(",").ToArray.Count - 1)

                    For i As Integer = 0 To No_of_Param
                        Param_Key = Sp_Param.Split(",").ToArray()(i).Trim()
                        Param_Type = Sp_Param_Type.Split(",").ToArray()(i).Trim.ToUpper
                        Param_Val = Sp_Param_Value.Split(",").ToArray()(i).Trim
                        If Param_Type = "Date".ToUpper Then
                            Con_Sqlcommand.Parameters.Add(Param_Key, SqlDbType.DateTime)
                        ElseIf Param_Type = "Varchar".ToUpper Then
                            Con_Sqlcommand.Parameters.Add(Param_Key, SqlDbType.VarChar)
                        ElseIf Param_Type = "Int".ToUpper Then
                            Con_Sqlcommand.Parameters.Add(Param_Key, SqlDbType.Int)
                        ElseIf Param_Type = "Money".ToUpper Then
                            Con_Sqlcommand.Parameters.Add(Param_Key, SqlDbType.Money)
                        End If
                        Con_Sqlcommand.Parameters(Param_Key).Value = Param_Val
                    Next

                End If

                Con_Adapter.SelectCommand = Con_Sqlcommand
                If With_Schema Then Con_Adapter.FillSchema(Prop_Con_DataSet, SchemaType.Source, DataTableName)
                Con_Adapter.Fill(Prop_Con_DataSet, DataTableName)
            End If
        Finally
            If Toggle_Open Then
                Toggle_Open = False
                Close()
            End If
        End Try
        SW_Write("======================================================================")
        SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        SW_Write("Fill_Dataset :")
        SW_Write("Table Name :" & DataTableName)
        SW_Write(Sql_Query)
        SW_Write("======================================================================")
    End Sub

    ''' <summary>
    ''' Builds parameters the same way as Fill_DataSet_Sp but returns a reader. A connection this
    ''' call opens is not closed here, so it stays open for the reader. It returns Nothing when
    ''' offline or when the connection cannot be opened.
    ''' </summary>
    Public Function GetValue_Sp(ByVal Sql_Query As String, ByVal Sp_Param As String, ByVal Sp_Param_Type As String, ByVal Sp_Param_Value As String) As SqlDataReader
        If Isit_POS And Not Con_Server_Status Then
            Return Nothing
        End If
        Dim Toggle_Open As Boolean
        If Con_Server.State = ConnectionState.Closed Then
            Open()
            Toggle_Open = True
        End If
        If Con_Server.State = ConnectionState.Open Then
            Con_Sqlcommand = New SqlCommand(Sql_Query, Con_Server, Con_SqlTransaction)
            Con_Sqlcommand.CommandTimeout = 0
            Con_Sqlcommand.CommandType = CommandType.StoredProcedure
            If Sp_Param <> "" Then

                Dim Param_Key, Param_Type, Param_Val As String
                Dim No_of_Param As Integer = (Sp_Param.Split(",").ToArray.Count - 1)

                For i As Integer = 0 To No_of_Param
                    Param_Key = Sp_Param.Split(",").ToArray()(i).Trim()
                    Param_Type = Sp_Param_Type.Split(",").ToArray()(i).Trim.ToUpper
                    Param_Val = Sp_Param_Value.Split(",").ToArray()(i).Trim
                    If Param_Type = "Date".ToUpper Then
                        Con_Sqlcommand.Parameters.Add(Param_Key, SqlDbType.DateTime)
                    ElseIf Param_Type = "Varchar".ToUpper Then
                        Con_Sqlcommand.Parameters.Add(Param_Key, SqlDbType.VarChar)
                    ElseIf Param_Type = "Int".ToUpper Then
                        Con_Sqlcommand.Parameters.Add(Param_Key, SqlDbType.Int)
                    ElseIf Param_Type = "Money".ToUpper Then
                        Con_Sqlcommand.Parameters.Add(Param_Key, SqlDbType.Money)
                    End If
                    Con_Sqlcommand.Parameters(Param_Key).Value = Param_Val

                Next
            End If
            Con_Adapter.SelectCommand = Con_Sqlcommand
            GetValue_Sp = Con_Sqlcommand.ExecuteReader
        End If
        SW_Write("======================================================================")
        SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        SW_Write("GetValue_Sp :")
        SW_Write(Sql_Query)
        SW_Write("======================================================================")
    End Function

    ''' <summary>
    ''' When a table with the same name already exists, the passed table is not added and the
    ''' existing one stays. A table that already belongs to another DataSet throws on Add.
    ''' </summary>
    Public Sub Add_DataTable(ByVal New_DataTable As DataTable)
        If Not Prop_Con_DataSet.Tables.Contains(New_DataTable.TableName) Then
            Prop_Con_DataSet.Tables.Add(New_DataTable)
        End If
        SW_Write("======================================================================")
        SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        SW_Write("Add_DataTable :")
        SW_Write("Table Name :" & New_DataTable.TableName)
        SW_Write("======================================================================")
    End Sub

    ''' <summary>
    ''' For a POS instance whose server flag is False, tables are kept unless forced. This way code
    ''' that removes and refills a table does not lose the offline data loaded from XML.
    ''' </summary>
    Public Sub Remove_DataTable(ByVal Table_Name As String, Optional ByVal Force_2_Remove_in_Offline As Boolean = False)
        If Isit_POS And Not Con_Server_Status And Force_2_Remove_in_Offline = False Then
            Exit Sub
        End If
        If Prop_Con_DataSet.Tables.Contains(Table_Name) Then
            Prop_Con_DataSet.Tables.Remove(Table_Name)
        End If
        SW_Write("======================================================================")
        SW_Write(Con_Server_DataSource & " : " & Format(Now, "dd/MM/yyyy HH:mm:ss"))
        SW_Write("Remove_DataTable :")
        SW_Write("Table Name :" & Table_Name)
        SW_Write("======================================================================")
    End Sub
    ''' <summary>
    ''' Keeps the table and its columns. A missing table is ignored.
    ''' </summary>
    Public Sub Clear_Rows(ByVal Table_Name As String)
        If Prop_Con_DataSet.Tables.Contains(Table_Name) Then
            Prop_Con_DataSet.Tables(Table_Name).Rows.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Writes a one-line batch into a Misc folder beside the assembly and runs it, elevated on
    ''' Windows Vista and later, then waits. Start_SQL and copy_file reuse the same file name, which
    ''' is safe only because each waits for its batch to exit before returning.
    ''' </summary>
    Private Sub Stop_SQL()
        Dim CmdText As String = ""
        Dim sw As StreamWriter
        Dim StrBatFile As ProcessStartInfo = New ProcessStartInfo, myprocess As New System.Diagnostics.Process
        Dim StrAppPath As String = String.Empty
        StrAppPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        If Not Directory.Exists(StrAppPath & "\Misc") Then Directory.CreateDirectory(StrAppPath & "\Misc")
        CmdText = StrAppPath & "\Misc\SqlRest.bat"
        sw = File.CreateText(CmdText)
        sw.WriteLine("NET STOP MSSQL$BPS")
        sw.Close()
        sw.Dispose()
        ' The path is quoted so a folder name with spaces still runs as one command.
        StrBatFile.FileName = """" & CmdText & """"
        If System.Environment.OSVersion.Version.Major >= 6 Then StrBatFile.Verb = "runas"
        StrBatFile.WindowStyle = System.Diagnostics.ProcessWindowStyle.Minimized
        myprocess.StartInfo = StrBatFile
        myprocess.Start()
        myprocess.WaitForExit()
    End Sub

    Private Sub Start_SQL()
        Dim CmdText As String = ""
        Dim sw As StreamWriter
        Dim StrBatFile As ProcessStartInfo = New ProcessStartInfo, myprocess As New System.Diagnostics.Process
        Dim StrAppPath As String = String.Empty
        StrAppPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        If Not Directory.Exists(StrAppPath & "\Misc") Then Directory.CreateDirectory(StrAppPath & "\Misc")
        CmdText = StrAppPath & "\Misc\SqlRest.bat"
        sw = File.CreateText(CmdText)
        sw.WriteLine("NET START MSSQL$BPS")
        sw.Close()
        sw.Dispose()
        StrBatFile.FileName = """" & CmdText & """"
        ' Shell execution is needed for the "runas" verb to take effect.
        StrBatFile.UseShellExecute = True
        If System.Environment.OSVersion.Version.Major >= 6 Then StrBatFile.Verb = "runas"
        StrBatFile.WindowStyle = System.Diagnostics.ProcessWindowStyle.Minimized
        myprocess.StartInfo = StrBatFile
        myprocess.Start()
        myprocess.WaitForExit()
    End Sub

    ''' <summary>
    ''' Both paths are quoted inside the copy command so folders with spaces work. The wait below
    ''' ensures the copy has finished before the caller starts the service again.
    ''' </summary>
    Private Sub copy_file(ByVal source_File As String, ByVal Dest_File As String)
        Dim CmdText As String = ""
        Dim sw As StreamWriter
        Dim StrBatFile As ProcessStartInfo = New ProcessStartInfo, myprocess As New System.Diagnostics.Process
        Dim StrAppPath As String = String.Empty
        StrAppPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        If Not Directory.Exists(StrAppPath & "\Misc") Then Directory.CreateDirectory(StrAppPath & "\Misc")
        CmdText = StrAppPath & "\Misc\SqlRest.bat"
        sw = File.CreateText(CmdText)
        sw.WriteLine("copy """ & source_File & """ """ & Dest_File & """")
        sw.Close()
        sw.Dispose()
        StrBatFile.FileName = """" & CmdText & """"
        StrBatFile.UseShellExecute = True
        If System.Environment.OSVersion.Version.Major >= 6 Then StrBatFile.Verb = "runas"
        StrBatFile.WindowStyle = System.Diagnostics.ProcessWindowStyle.Minimized
        myprocess.StartInfo = StrBatFile
        myprocess.Start()
        myprocess.WaitForExit()
    End Sub
End Class
