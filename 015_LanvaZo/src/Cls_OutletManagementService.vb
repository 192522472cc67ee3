' Synchronises one site's SQL Server with a head-office or branch server using five
' System.Threading timers. Three of them reschedule themselves, and their callbacks all lock
' Con_Local, so they run one at a time and none gets past its lock until Start leaves its locked
' block. Send_Client_IP repeats every 5 s: it detects the public address and SQL port, then
' Lookup_hq points Con_Remote at the peer, publishes the address and calls Process_Data, which
' copies documents listed in notification tables between Con_Local and Con_Remote inside paired
' transactions. On data-center sites, Look_HQRemoteData and Collect_RemoteData dump stock, batch
' and sales snapshots to XML, and Merge_RemoteData stages XML from per-branch folders and merges
' it into BPartner_Hq. Results and errors leave only through the Status, Status_Hq and
' Local_Identification events.
Imports System.Data.SqlClient
Imports System.IO
Imports System.ServiceProcess
Imports System.Threading
Imports System.Net


''' <summary>
''' An instance is configured through its properties and then started with Start. Index_Id
''' identifies the instance in every Status_Hq event, and it is also the suffix on every table name
''' the instance creates in the shared Con_DataSet, so instances with different indexes do not
''' overwrite each other's cached tables.
''' </summary>
Public Class Cls_OutletManagementService
    ''' <summary>
    ''' A single notification object is reused for every row Insert_Notify_Transaction writes. That
    ''' method sets all of its fields before each insert, so values never carry over from an earlier
    ''' document.
    ''' </summary>
    Dim Cls_Notify As New Cls_Notify_Transaction
    ''' <summary>
    ''' This is the reused notification object for Oms_Notify_transaction rows written in
    ''' Process_Data's data-center phase. Insert_Oms_Notify_Transaction overwrites every field
    ''' before calling Insert_Notification.
    ''' </summary>
    Dim Cls_Oms_Notify As New Cls_Oms_Notify_Transaction
    ''' <summary>
    ''' Send_Client_IP asks this object for the public address. A Nothing result is turned into an
    ''' empty string before it is compared with Prop_Local_IP.
    ''' </summary>
    Dim MyPublicIp As New Cls_GetPublic_IP
    ''' <summary>
    ''' Con_Local is the site's own database, opened from Local_ServerConnection in Start. Every
    ''' timer callback also uses it as the lock object, so replacing it through
    ''' ServerConnection_Local changes which object later callbacks lock on.
    ''' </summary>
    Dim Con_Local As New ClsConnection
    ''' <summary>
    ''' Con_hq starts on the local connection string. Merge_RemoteData later repoints it at the
    ''' BPartner_Hq catalog, and Merge_Temp_Data, Merge_Data and Remove_Batch_Data all run their
    ''' work against it.
    ''' </summary>
    Dim Con_hq As New ClsConnection
    ''' <summary>
    ''' Con_Remote_Outlet is opened only when an STI notification refers to a head that is no longer
    ''' on Con_Remote. Process_Data then uses it to reopen the source outlet's STO notification on
    ''' that outlet's own server.
    ''' </summary>
    Dim Con_Remote_Outlet As New ClsConnection
    ''' <summary>
    ''' Con_Remote is the peer that Lookup_hq connects to on each pass. Process_Data reads
    ''' notifications and documents from it and writes close-out flags back to it under its own
    ''' transaction.
    ''' </summary>
    Dim Con_Remote As New ClsConnection
    ''' <summary>
    ''' Con_Remote_Data is used only by the remote-data path. Look_HQRemoteData opens it,
    ''' Collect_RemoteData reads the stored-procedure result sets through it, and
    ''' Execute_Sync_Update builds a separate connection from its connection string.
    ''' </summary>
    Dim Con_Remote_Data As New ClsConnection
    ''' <summary>
    ''' Sql is a class-level scratch string shared by Lookup_hq, Process_Data and Insert_Data. It is
    ''' overwritten before each use, so no value survives from one statement to the next.
    ''' </summary>
    Dim Sql As String = String.Empty
    ''' <summary>
    ''' Dv_Tmp holds the notification rows of whichever Process_Data phase is running. Each phase
    ''' replaces it with a new view, and the loop reads rows from it by index.
    ''' </summary>
    Dim Dv_Tmp As New DataView
    Dim Dv_Tmp_1 As New DataView
    Dim Dv_Tmp_2 As New DataView
    ''' <summary>
    ''' Prop_Index is the row index reported in every Status_Hq event and the suffix of every cached
    ''' table name.
    ''' </summary>
    Dim Prop_Index As Integer = 0
    ''' <summary>
    ''' Prop_Remote_Ip_Address holds the peer address last reached by Lookup_hq. Process_Data's
    ''' catch clears it, and so does the offline branch of Send_Client_IP, and Status_Hq events
    ''' report it as the current peer.
    ''' </summary>
    Dim Prop_Remote_Ip_Address As String = String.Empty
    ''' <summary>
    ''' Prop_Remote_Branch_Code chooses which peer a data-center site talks to. When it equals
    ''' Prop_Local_Outlet_Code, the site talks to the head-office address in Info_Outlet, and both
    ''' the second Process_Data phase and Merge_RemoteData run.
    ''' </summary>
    Dim Prop_Remote_Branch_Code As Long = 0
    Dim Prop_Local_ServerConnection As String = String.Empty
    Dim Prop_Remote_ServerConnection As String = String.Empty
    Dim Prop_Local_HostName As String = String.Empty
    ''' <summary>
    ''' Prop_Local_IP and Prop_Local_SQLPort are the identity published by the last Send_Client_IP
    ''' pass. The offline branch clears them, so the next online pass looks up the port again and
    ''' raises Local_Identification again.
    ''' </summary>
    Dim Prop_Local_IP As String = String.Empty
    Dim Prop_Local_SQLPort As String = String.Empty
    Dim Prop_Local_Outlet_Code As Long = 0
    Dim Prop_Local_Outlet_Type As String = "O" '/* O - Outlet ; DC - DataCenter; HQ - Head Quarters */
    ''' <summary>
    ''' Branch_List must hold a Branch_Code column, and it must be assigned before Merge_RemoteData
    ''' first runs. Each of its rows names one Out_&lt;Branch_Code&gt; folder under
    ''' RemoteData_XMLDir to merge.
    ''' </summary>
    Dim Prop_Branch_List As DataView
    Dim Prop_RemoteData_XMLDir As String = ""
    Dim Prop_RemoteData_Outlet_XMLDir As String = ""
    ''' <summary>
    ''' This is a re-entry guard for Process_Data. It is set at entry and cleared on every exit
    ''' path, so a second call that arrives while one is running returns at once.
    ''' </summary>
    Dim Thread_Data_Process_N_Progress As Boolean = False
    Dim Get_RemoteData As Boolean = False
    ''' <summary>
    ''' Prop_Local_Prv_IP and Prop_Local_Prv_SQLPort hold the address and port last written to the
    ''' peer's Mast_Branch. Lookup_hq compares them with the current values, so the update is
    ''' repeated only after the address or the port changes.
    ''' </summary>
    Dim Prop_Local_Prv_IP As String = String.Empty
    Dim Prop_Local_Prv_SQLPort As String = String.Empty
    ''' <summary>
    ''' These callbacks are bound to parameterless subs. Visual Basic's relaxed delegate conversion
    ''' allows this for TimerCallback, and the timer's state argument is then simply dropped.
    ''' </summary>
    Dim ThreadTimerCallBackhq As TimerCallback
    Dim ThreadTimerCallBackLocal As TimerCallback
    Dim ThreadTimerCallBackRemote As TimerCallback
    Dim ThreadTimerCallBackGetRemoteData As TimerCallback
    Dim ThreadTimerCallBackMergeRemoteData As TimerCallback
    ''' <summary>
    ''' The timers are kept in fields so they stay referenced while running. Each callback
    ''' reschedules its own timer with Change, which turns the periodic or disabled timers into
    ''' one-shot loops.
    ''' </summary>
    Dim ThreadTimerLocal As Timer
    Dim ThreadTimerhq As Timer
    Dim ThreadTimerRemote As Timer
    Dim ThreadTimerGetRemoteData As Timer
    Dim ThreadTimerMergeRemoteData As Timer
    ''' <summary>
    ''' Status carries only the plain Offline message from Send_Client_IP.
    ''' </summary>
    Public Event Status(ByVal OMS_Message As String)
    ''' <summary>
    ''' Status_Hq carries per-peer progress: Checking Status, Online, Offline, Process, row counts
    ''' such as "3/10", and exception messages. Each one is tagged with Prop_Index and the address
    ''' it concerns.
    ''' </summary>
    Public Event Status_Hq(ByVal OMS_RowIndex As Integer, ByVal OMS_IP As String, ByVal OMS_Message As String)
    ''' <summary>
    ''' Local_Identification is raised only when the detected public address or SQL port differs
    ''' from the values currently held.
    ''' </summary>
    Public Event Local_Identification(ByVal Local_HostName As String, ByVal Local_IPAddress As String, ByVal Local_SQLPort As String)


    Public Property Index_Id As Integer
        Get
            Return Prop_Index
        End Get
        Set(ByVal value As Integer)
            Prop_Index = value
        End Set
    End Property

    Public Property Remote_Ip_Address() As String
        Get
            Return Prop_Remote_Ip_Address
        End Get
        Set(ByVal value As String)
            Prop_Remote_Ip_Address = value
        End Set
    End Property

    Public Property Local_ServerConnection() As String
        Get
            Return Prop_Local_ServerConnection
        End Get
        Set(ByVal value As String)
            Prop_Local_ServerConnection = value
        End Set
    End Property

    Public Property Remote_ServerConnection() As String
        Get
            Return Prop_Remote_ServerConnection
        End Get
        Set(ByVal value As String)
            Prop_Remote_ServerConnection = value
        End Set
    End Property

    Public Property ServerConnection_Local() As ClsConnection
        Get
            Return Con_Local
        End Get
        Set(ByVal value As ClsConnection)
            Con_Local = value
        End Set
    End Property

    Public Property ServerConnection_Hq() As ClsConnection
        Get
            Return Con_hq
        End Get
        Set(ByVal value As ClsConnection)
            Con_hq = value
        End Set
    End Property

    Public Property Local_Outlet_Code() As Long
        Get
            Return Prop_Local_Outlet_Code
        End Get
        Set(ByVal value As Long)
            Prop_Local_Outlet_Code = value
        End Set
    End Property

    Public Property Local_Outlet_Type() As String
        Get
            Return Prop_Local_Outlet_Type
        End Get
        Set(ByVal value As String)
            Prop_Local_Outlet_Type = value
        End Set
    End Property

    Public Property Remote_Branch_Code() As Long
        Get
            Return Prop_Remote_Branch_Code
        End Get
        Set(ByVal value As Long)
            Prop_Remote_Branch_Code = value
        End Set
    End Property

    Public Property Branch_List() As DataView
        Get
            Return Prop_Branch_List
        End Get
        Set(ByVal value As DataView)
            Prop_Branch_List = value
        End Set
    End Property

    ''' <summary>
    ''' The setter creates the folder when it is missing, so Merge_RemoteData can build
    ''' Out_&lt;Branch_Code&gt; paths beneath it. The property is untyped, so it holds whatever
    ''' value is assigned to it.
    ''' </summary>
    Property RemoteData_XMLDir()
        Get
            Return Prop_RemoteData_XMLDir
        End Get
        Set(ByVal value)
            Prop_RemoteData_XMLDir = value
            If System.IO.Directory.Exists(Prop_RemoteData_XMLDir) = False Then
                System.IO.Directory.CreateDirectory(Prop_RemoteData_XMLDir)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Collect_RemoteData writes all of its XML files into this folder. The setter creates the
    ''' folder up front so that WriteXml does not fail on a missing directory.
    ''' </summary>
    Property RemoteData_Outlet_XMLDir()
        Get
            Return Prop_RemoteData_Outlet_XMLDir
        End Get
        Set(ByVal value)
            Prop_RemoteData_Outlet_XMLDir = value
            If System.IO.Directory.Exists(Prop_RemoteData_Outlet_XMLDir) = False Then
                System.IO.Directory.CreateDirectory(Prop_RemoteData_Outlet_XMLDir)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Call Start only after Local_ServerConnection, Remote_ServerConnection, the outlet code and
    ''' type, and the folder properties are set. The timers read those fields on their first run,
    ''' once this method releases the lock.
    ''' </summary>
    Public Sub Start()
        Try
            ' The timers' first runs wait here until the connections they use are open.
            SyncLock Con_Local
            ThreadTimerCallBackLocal = AddressOf Send_Client_IP
            ThreadTimerCallBackhq = AddressOf Lookup_hq
            ThreadTimerCallBackRemote = AddressOf Process_Data
            ThreadTimerCallBackGetRemoteData = AddressOf Look_HQRemoteData
            ThreadTimerCallBackMergeRemoteData = AddressOf Merge_RemoteData


            ' With a due time of 0 and a period of 0, each of these two timers fires once,
            ' straight away. Their callbacks then re-arm them with Change.
            ThreadTimerLocal = New Timer(ThreadTimerCallBackLocal, Nothing, 0, 0)
            ThreadTimerGetRemoteData = New Timer(ThreadTimerCallBackGetRemoteData, Nothing, 0, 0)
            ' This timer starts as periodic every 5000 ms. Merge_RemoteData's first action
            ' switches it off and re-arms it as a one-shot, so the periods never stack.
            ThreadTimerMergeRemoteData = New Timer(ThreadTimerCallBackMergeRemoteData, Nothing, 0, 5000)
            ' These two timers are created disabled. In this class, Send_Client_IP's offline
            ' branch only ever sets them to Infinite again, and Lookup_hq and Process_Data run as
            ' direct calls from Send_Client_IP.
            ThreadTimerhq = New Timer(ThreadTimerCallBackhq, Nothing, Timeout.Infinite, Timeout.Infinite)
            ThreadTimerRemote = New Timer(ThreadTimerCallBackRemote, Nothing, Timeout.Infinite, Timeout.Infinite)

            ' All four connections are first opened on the local connection string. Con_Remote,
            ' Con_Remote_Data and Con_hq are each closed and repointed later by the method that
            ' uses them.
            With Con_Local
                .ServerConnection = Prop_Local_ServerConnection
                .Open()
            End With

            With Con_Remote
                .ServerConnection = Prop_Local_ServerConnection
                .Open()
            End With

            With Con_Remote_Data
                .ServerConnection = Prop_Local_ServerConnection
                .Open()
            End With

            With Con_hq
                .ServerConnection = Prop_Local_ServerConnection
                .Open()
            End With
            End SyncLock

        Catch ex As Exception
            ' Any failure here is passed to ShowErrorMsg. The lock is released on the way out, so
            ' the already-created timers then run with whichever connections did open.
            ShowErrorMsg("OMS", "Start", ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' This sub raises Status_Hq with exactly the three values it receives.
    ''' </summary>
    Private Sub Invoke_Status_HQ(ByVal OMS_RowIndex As Integer, ByVal OMS_IP As String, ByVal OMS_Message As String)
        RaiseEvent Status_Hq(OMS_RowIndex, OMS_IP, OMS_Message)
    End Sub


    ''' <summary>
    ''' This is the 5-second heartbeat. It decides whether the site is online, keeps the published
    ''' host, address and SQL port current, and on each online pass calls Lookup_hq, which
    ''' reconnects to the peer and processes pending notifications. While offline it clears the
    ''' identity once and reports Offline on every pass.
    ''' </summary>
    Private Sub Send_Client_IP()
        Dim StrSql As String = String.Empty
        Dim HostName As String = String.Empty
        Dim LocalPublic_Ip As String = String.Empty
        Dim Connection As Boolean = False
        Dim SqlPort As String = String.Empty

        ' The whole body is held under the shared lock. That includes the Lookup_hq and
        ' Process_Data work it calls into, so neither remote-data callback can run alongside it.
        SyncLock Con_Local
        Try
            ' If the availability check throws, Connection stays False and the pass is treated as
            ' offline.
            Connection = My.Computer.Network.IsAvailable
        Catch ex As Exception

        End Try
        ' A Remote_ServerConnection that contains \BPS, in any letter case, lets the pass go ahead
        ' even when no network is reported.
        If Connection Or InStr(Prop_Remote_ServerConnection.ToUpper, "\BPS".ToUpper) > 0 Then
            HostName = System.Net.Dns.GetHostName()
            LocalPublic_Ip = MyPublicIp.Get_Public_Ip()
            ' Get_Public_Ip may return Nothing. Normalising it to an empty string keeps the
            ' comparisons and the Trim below from failing.
            LocalPublic_Ip = If(LocalPublic_Ip Is Nothing, "", LocalPublic_Ip)


            ' The port lookups run only when no address is held yet or the public address has
            ' changed. A port change alone, with the same address, is not noticed until the
            ' address changes or the site goes offline.
            If Prop_Local_IP = String.Empty Or Prop_Local_IP <> LocalPublic_Ip Then
                StrSql = String.Empty
                SqlPort = String.Empty
                ' The first source is the TCP port of the server's live connections. Appending ""
                ' makes a missing result compare equal to String.Empty, which triggers the
                ' registry fallbacks below.
                StrSql = "select local_tcp_port from sys.dm_exec_connections where local_tcp_port is not null"
                SqlPort = Con_Local.GetValue(StrSql) & ""

                If SqlPort = String.Empty Then
                    ' The second source is the dynamic-port value under IpAll, read with
                    ' xp_instance_regread. It is tried only when no connection reported a TCP
                    ' port.
                    StrSql = "DECLARE       @portNumber   NVARCHAR(10)"
                    StrSql &= vbCrLf & "EXEC xp_instance_regread"
                    StrSql &= vbCrLf & "@rootkey    = 'HKEY_LOCAL_MACHINE',"
                    StrSql &= vbCrLf & "@key        = 'Software\Microsoft\Microsoft SQL Server\MSSQLServer\SuperSocketNetLib\Tcp\IpAll',"
                    StrSql &= vbCrLf & "@value_name = 'TcpDynamicPorts',"
                    StrSql &= vbCrLf & "@value      = @portNumber OUTPUT"
                    StrSql &= vbCrLf & "SELECT [Port Number] = @portNumber"
                    SqlPort = Con_Local.GetValue(StrSql) & ""
                End If

                If SqlPort = String.Empty Then
                    ' The last fallback reads a fixed TcpPort registry value with xp_regread.
                    ' SqlPort may still end up empty, and it is published that way.
                    StrSql = "DECLARE @tcp_port nvarchar(5)"
                    StrSql &= vbCrLf & "EXEC xp_regread"
                    StrSql &= vbCrLf & "@rootkey    =    'HKEY_LOCAL_MACHINE',"
                    StrSql &= vbCrLf & "@key        =    'SOFTWARE\MICROSOFT\Microsoft SQL Server\BPS\MSSQLSERVER\SUPERSOCKETNETLIB\TCP',"
                    StrSql &= vbCrLf & "@value_name    =    'TcpPort',"
                    StrSql &= vbCrLf & "@value        =    @tcp_port OUTPUT"
                    StrSql &= vbCrLf & "SELECT [Port Number] = @tcp_port"
                    SqlPort = Con_Local.GetValue(StrSql) & ""
                End If

                ' Host, address and port are updated together, and the event is raised, only when
                ' something differs. Trimming makes the stored values match the ones Lookup_hq
                ' later writes into Mast_Branch.
                If Prop_Local_IP <> LocalPublic_Ip Or Prop_Local_SQLPort <> SqlPort Then
                    Prop_Local_HostName = HostName.Trim
                    Prop_Local_IP = LocalPublic_Ip.Trim
                    Prop_Local_SQLPort = SqlPort.Trim
                    RaiseEvent Local_Identification(Prop_Local_HostName, Prop_Local_IP, Prop_Local_SQLPort)
                End If
            End If

            ' This runs on every online pass, whether or not the identity changed. Lookup_hq
            ' reconnects to the peer each time and then calls Process_Data.
            Lookup_hq()

        Else
            ' The identity is cleared only on the first offline pass after being online, when the
            ' host name is non-empty. That pass also reports the old peer as Offline and disarms
            ' the two timers that drive the peer path.
            If Prop_Local_HostName <> "" Then
                Prop_Local_HostName = String.Empty
                Prop_Local_IP = String.Empty
                Prop_Local_SQLPort = String.Empty
                RaiseEvent Status_Hq(Prop_Index, Prop_Remote_Ip_Address, "Offline")
                Prop_Remote_Ip_Address = String.Empty
                ThreadTimerhq.Change(Timeout.Infinite, Timeout.Infinite)
                ThreadTimerRemote.Change(Timeout.Infinite, Timeout.Infinite)

            End If
            ' Status("Offline") is raised on every offline pass, not just the first one.
            RaiseEvent Status("Offline")


        End If


        ' This is the only place the heartbeat is re-armed. Scheduling a 5 s one-shot at the end
        ' means a slow pass is never overlapped by the next one.
        ThreadTimerLocal.Change(5000, 0) 'Restart Timer

        End SyncLock
    End Sub


    ''' <summary>
    ''' Finds the peer's SQL address, reopens Con_Remote against the BPartner catalog there, and
    ''' reports Online or Offline through Status_Hq. When online, an outlet also publishes its own
    ''' address,port into the peer's Mast_Branch, and then Process_Data is called. Exceptions end up
    ''' as a Status_Hq message and are not rethrown.
    ''' </summary>
    Private Sub Lookup_hq()
        Dim Outlet_Hq_Sql_IP As String = String.Empty
        Dim MyIp_Address As String = String.Empty
        Dim IsOnline As Boolean = True
        Dim Valid_ip As Boolean = False
        Dim Data_Outlet_Code As Long = 0

        Try
            Data_Outlet_Code = Prop_Remote_Branch_Code
            ' A data-center site whose Remote_Branch_Code differs from its own code connects to
            ' that branch's Branch_Ip. Every other case uses the active Info_Outlet row's
            ' head-office address.
            If Prop_Local_Outlet_Type = "DC" Then
                If Prop_Local_Outlet_Code <> Data_Outlet_Code Then
                    Outlet_Hq_Sql_IP = Con_Local.GetValue("Select Branch_Ip from mast_branch with (nolock) where Branch_Code = " & Data_Outlet_Code) & ""
                Else
                    Outlet_Hq_Sql_IP = Con_Local.GetValue("Select Outlet_Hq_Sql_IP from Info_Outlet with (nolock) where Outlet_Status = 1") & ""
                End If
            Else
                Outlet_Hq_Sql_IP = Con_Local.GetValue("Select Outlet_Hq_Sql_IP from Info_Outlet with (nolock) where Outlet_Status = 1") & ""
            End If

            ' Whatever the two comparisons below decide, Valid_ip is True when the test runs.
            ' Con_Remote is therefore closed and reopened on every call that has a non-empty
            ' address.
            Valid_ip = False

            If Prop_Remote_Ip_Address <> Outlet_Hq_Sql_IP Then
                Valid_ip = True
            End If

            If Prop_Local_Outlet_Type = "O" And (Prop_Local_Prv_IP <> Prop_Local_IP Or Prop_Local_Prv_SQLPort <> Prop_Local_SQLPort) Then
                Valid_ip = True
            End If

            Valid_ip = True

            If Outlet_Hq_Sql_IP <> String.Empty And Valid_ip Then
                With Con_Remote
                    .Close()
                    ' The connection string is built from the looked-up address, the BPartner
                    ' catalog and the local connection's password. This ties the peer login to the
                    ' credentials configured locally.
                    .ServerConnection = "Data Source=" & Outlet_Hq_Sql_IP & ";Initial Catalog=BPartner;User ID=sa;Password=" & Con_Local.Password
                    RaiseEvent Status_Hq(Prop_Index, Outlet_Hq_Sql_IP, "Checking Status")
                    Try
                        IsOnline = True
                        ' A failed Open is caught here so that it becomes an Offline status
                        ' instead of reaching the outer catch. Process_Data is skipped on that
                        ' pass.
                        .Open()
                    Catch ex2 As Exception
                        IsOnline = False
                        RaiseEvent Status_Hq(Prop_Index, Outlet_Hq_Sql_IP, "Offline")
                    End Try
                    If IsOnline Then
                        RaiseEvent Status_Hq(Prop_Index, Outlet_Hq_Sql_IP, "Online")
                        ' The reached address is stored only after Open succeeds. Process_Data and
                        ' later status events use it to name the peer.
                        Prop_Remote_Ip_Address = Outlet_Hq_Sql_IP
                        If Prop_Local_Outlet_Type = "O" Then
                            ' Only outlets publish themselves, and only when the address or port
                            ' differs from what was last written. On the first pass the previous
                            ' values are empty, so the publish always runs once.
                            If Prop_Local_Prv_IP <> Prop_Local_IP Or Prop_Local_Prv_SQLPort <> Prop_Local_SQLPort Then
                                MyIp_Address = Con_Remote.GetValue("Select Branch_Ip from Mast_Branch where Branch_Code = " & Prop_Local_Outlet_Code) & ""
                                ' A Branch_Ip already holding \BPS is left untouched. The previous
                                ' values are still updated below, so the same unchanged address is
                                ' not checked again.
                                If InStr(MyIp_Address.ToUpper, "\BPS".ToUpper) = 0 Then
                                    ' The entry is written as address,port, for example A,1433,
                                    ' which is the host,port form SQL Server clients accept as a
                                    ' Data Source. Quotes are doubled so the values stay inside
                                    ' the string literal.
                                    Sql = "Update Mast_Branch set Branch_Ip = '" & Prop_Local_IP.Replace("'", "''") & "," & Prop_Local_SQLPort.Replace("'", "''") & "' where Branch_Code = " & Prop_Local_Outlet_Code
                                    Con_Remote.Execute(Sql)
                                End If
                                Prop_Local_Prv_IP = Prop_Local_IP
                                Prop_Local_Prv_SQLPort = Prop_Local_SQLPort
                            End If
                        End If
                        ' Process_Data runs only after a successful connection, using the
                        ' Con_Remote just opened.
                        Process_Data()
                    End If

                End With
            End If

        Catch ex As Exception
            ' Lookup failures and publish failures are reported against the address being tried,
            ' and the heartbeat carries on.
            RaiseEvent Status_Hq(Prop_Index, Outlet_Hq_Sql_IP, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies transfer documents in two phases, one document at a time. For each pending
    ''' notification it fetches head and detail rows from one side, deletes and re-inserts them on
    ''' the other, writes a follow-up notification, and flags the source notification as done. The
    ''' inserts, the new notification and the flag update run inside transactions on both
    ''' connections. A missing head ends the loop for that pass. Any exception rolls back both
    ''' transactions and clears the peer address.
    ''' </summary>
    Private Sub Process_Data()
        Dim Dv_Remote_Hd As New DataView
        Dim Dv_Remote_Dt As New DataView
        Dim Dv_Local_Hd As New DataView
        Dim Dv_Local_Dt As New DataView
        Dim Tr_Is_Started As Boolean = False
        Dim IsHeadInserted As Boolean = False
        Dim IsDtlInserted As Boolean = False
        Dim MyErrMsg As String = String.Empty
        Dim IsPurInserted As Boolean = False
        Dim IsPurDtlInserted As Boolean = False
        Dim IsSalesInserted As Boolean = False
        Dim IsSalesDtlInserted As Boolean = False

        Try

            ' The check and the set that follows it are not atomic. Callers that hold the shared
            ' lock never overlap, so the flag only turns away calls that arrive through other
            ' paths.
            If Thread_Data_Process_N_Progress Then
                Exit Sub
            End If
            Thread_Data_Process_N_Progress = True

            ' The first phase runs only on data-center sites. It reads Notify_transaction rows on
            ' the peer whose Notify_Action_Taken is 0, meaning not yet handled.
            If Prop_Local_Outlet_Type = "DC" Then
                Sql = "Select * from Notify_transaction with (nolock) where Notify_Action_Taken = 0"
                ' The cached table is removed before each fill. Without this, rows from the
                ' previous pass would be appended to the same DataTable in Con_DataSet.
                Con_Remote.Remove_DataTable("Oms_DPL_Notify_" & Prop_Index)
                Con_Remote.Fill_DataSet(Sql, "Oms_DPL_Notify_" & Prop_Index)
                Dv_Tmp = New DataView(Con_DataSet.Tables("Oms_DPL_Notify_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
                With Dv_Tmp

                    RaiseEvent Status_Hq(Prop_Index, Prop_Remote_Ip_Address, "Online")
                    If .Count > 0 Then
                        RaiseEvent Status_Hq(Prop_Index, Prop_Remote_Ip_Address, "Process")
                        ' Rows are read in whatever order the query returns them. Each recognised
                        ' Notify_Tran_Type selects a matching pair of head and detail procedures
                        ' and tables, and unknown types are skipped.
                        For Iteration = 0 To Dv_Tmp.Count - 1 'Data Export Scope

                            If Dv_Tmp.Item(Iteration)("Notify_Tran_Type").ToString.ToUpper = "STO".ToUpper Then

                                Con_Remote.Remove_DataTable("Oms_Request_Sto_Head_" & Prop_Index)
                                ' The head and detail rows come from the peer's Oms_Request_*
                                ' stored procedures, with @Code set to the notification's document
                                ' number.
                                Con_Remote.Fill_DataSet_Sp("Oms_Request_Sto_Head", "Oms_Request_Sto_Head_" & Prop_Index, "@Code", "Int", Dv_Tmp(Iteration).Item("Notify_Tran_No"), True)
                                Dv_Remote_Hd = New DataView(Con_DataSet.Tables("Oms_Request_Sto_Head_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
                                Con_Remote.Remove_DataTable("Oms_Request_Sto_Dtl_" & Prop_Index)
                                Con_Remote.Fill_DataSet_Sp("Oms_Request_Sto_Dtl", "Oms_Request_Sto_Dtl_" & Prop_Index, "@Code", "Int", Dv_Tmp(Iteration).Item("Notify_Tran_No"), True)
                                Dv_Remote_Dt = New DataView(Con_DataSet.Tables("Oms_Request_Sto_Dtl_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
                                ' When the peer has no head for this notification, the loop stops
                                ' and the notification stays open. It is fetched again on every
                                ' pass, and the rows after it wait behind it.
                                If Dv_Remote_Hd.Count = 0 Then
                                    Exit For
                                End If

                                ' Any local copy of the document, keyed on source branch and
                                ' document number, is deleted before the copy is made. This makes
                                ' reprocessing a notification replace the document instead of
                                ' duplicating it.
                                Sql = "Delete from Oms_Tran_STO_Head where Sto_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("Sto_Source_Branch_Code").ToString & "") & " and Sto_No = " & Val(Dv_Remote_Hd(0).Item("Sto_No").ToString & "")
                                Con_Local.Execute(Sql)
                                ' Right after the delete, this re-select normally finds nothing.
                                ' The insert below runs only when it does find nothing, so a row
                                ' that the delete left behind is not inserted twice.
                                sql = "Select Sto_No from Oms_Tran_STO_Head with (nolock) where Sto_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("Sto_Source_Branch_Code").ToString & "") & " and Sto_No = " & Val(Dv_Remote_Hd(0).Item("Sto_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_STO_Head_Verify_" & Prop_Index)
                                Con_Local.Fill_DataSet(sql, "Oms_Tran_STO_Head_Verify_" & Prop_Index)
                                Dv_Local_Hd = New DataView(Con_DataSet.Tables("Oms_Tran_STO_Head_Verify_" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Sql = "Delete from Oms_Tran_STO_Dtl where Sto_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("Sto_Source_Branch_Code").ToString & "") & " and Sto_No = " & Val(Dv_Remote_Hd(0).Item("Sto_No").ToString & "")
                                Con_Local.Execute(Sql)
                                sql = "Select top 1 Sto_No from Oms_Tran_STO_Dtl with (nolock) where Sto_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("Sto_Source_Branch_Code").ToString & "") & " and Sto_No = " & Val(Dv_Remote_Hd(0).Item("Sto_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_STO_Dtl_Verify_" & Prop_Index)
                                Con_Local.Fill_DataSet(sql, "Oms_Tran_STO_Dtl_Verify_" & Prop_Index)
                                Dv_Local_Dt = New DataView(Con_DataSet.Tables("Oms_Tran_STO_Dtl_Verify_" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                ' The transactions start only after the deletes and checks above.
                                ' They cover the inserts, the new local notification and the
                                ' peer's close-out update.
                                Con_Local.Open()
                                Con_Local.BeginTransaction()

                                Con_Remote.Open()
                                Con_Remote.BeginTransaction()

                                Tr_Is_Started = True
                                IsHeadInserted = False
                                IsDtlInserted = False
                                ' The head is inserted only when the peer has it and no local copy
                                ' remains. The flag records that the insert happened.
                                If (Dv_Remote_Hd.Count > 0 And Dv_Local_Hd.Count = 0) Then
                                    Insert_Data(Dv_Remote_Hd, "Oms_Tran_STO_Head")
                                    IsHeadInserted = True
                                End If

                                If (Dv_Remote_Dt.Count > 0 And Dv_Local_Dt.Count = 0) Then
                                    Insert_Data(Dv_Remote_Dt, "Oms_Tran_STO_Dtl")
                                    IsDtlInserted = True
                                End If

                                ' Follow-up work happens only when both head and detail were
                                ' inserted. A head with no detail rows is committed, but its
                                ' notification stays open, so the next pass deletes and copies it
                                ' again.
                                If IsHeadInserted And IsDtlInserted Then
                                    ' STO is passed on as STI. The new row is written to the local
                                    ' Oms_Notify_transaction and addressed to the head's
                                    ' To_Branch_Code. A non-empty return string is treated as an
                                    ' error and thrown, which sends the work to the rollback.
                                    MyErrMsg = Insert_Oms_Notify_Transaction(Cls_Oms_Notify, Iteration, Val(Dv_Remote_Hd(0).Item("Sto_Source_Branch_Code").ToString & ""), Val(Dv_Remote_Hd(0).Item("Sto_To_Branch_Code").ToString & ""), Val(Dv_Remote_Hd(0).Item("Sto_No").ToString & ""), "STI", "Open", 0)
                                    If MyErrMsg <> String.Empty Then
                                        Throw New Exception(MyErrMsg)
                                    End If
                                    ' Setting Notify_Action_Taken to 1 removes the notification
                                    ' from this phase's query, and setting Notify_Status to Closed
                                    ' marks it done on the peer.
                                    Con_Remote.Execute("Update Notify_transaction set Notify_Status = 'Closed', Notify_Action_Taken = 1 where Notify_Tran_Type = 'STO' and Notify_Tran_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & ""))
                                End If

                                ' The local transaction commits first, then the remote one.
                                ' Tr_Is_Started is cleared only after both, so an exception in
                                ' either commit still reaches the rollback calls in the catch.
                                Con_Local.CommitTransaction()
                                Con_Remote.CommitTransaction()
                                Tr_Is_Started = False
                            ElseIf Dv_Tmp.Item(Iteration)("Notify_Tran_Type").ToString.ToUpper = "SAL".ToUpper Then


                                ' SAL is handled like STO. The head and detail come from the
                                ' peer's sales procedures and are keyed on Bill_Source_Branch_Code
                                ' and Bill_No.
                                Con_Remote.Remove_DataTable("Oms_Request_Sal_Head_" & Prop_Index)
                                Con_Remote.Fill_DataSet_Sp("Oms_Request_Sal_Head", "Oms_Request_Sal_Head_" & Prop_Index, "@Code", "Int", Dv_Tmp(Iteration).Item("Notify_Tran_No"), True)
                                Dv_Remote_Hd = New DataView(Con_DataSet.Tables("Oms_Request_Sal_Head_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
                                Con_Remote.Remove_DataTable("Oms_Request_Sal_Dtl_" & Prop_Index)
                                Con_Remote.Fill_DataSet_Sp("Oms_Request_Sal_Dtl", "Oms_Request_Sal_Dtl_" & Prop_Index, "@Code", "Int", Dv_Tmp(Iteration).Item("Notify_Tran_No"), True)
                                Dv_Remote_Dt = New DataView(Con_DataSet.Tables("Oms_Request_Sal_Dtl_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
                                If Dv_Remote_Hd.Count = 0 Then
                                    Exit For
                                End If

                                Sql = "Delete from Oms_Tran_Sales_Head where Bill_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("Bill_Source_Branch_Code").ToString & "") & " and Bill_No = " & Val(Dv_Remote_Hd(0).Item("Bill_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select Bill_No from Oms_Tran_Sales_Head with (nolock) where Bill_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("Bill_Source_Branch_Code").ToString & "") & " and Bill_No = " & Val(Dv_Remote_Hd(0).Item("Bill_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_Sal_Head_Verify_" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_Sal_Head_Verify_" & Prop_Index)
                                Dv_Local_Hd = New DataView(Con_DataSet.Tables("Oms_Tran_Sal_Head_Verify_" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Sql = "Delete from Oms_Tran_Sales_Dtl where Bill_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("Bill_Source_Branch_Code").ToString & "") & " and Bill_No = " & Val(Dv_Remote_Hd(0).Item("Bill_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select top 1 Bill_No from Oms_Tran_Sales_Dtl with (nolock) where Bill_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("Bill_Source_Branch_Code").ToString & "") & " and Bill_No = " & Val(Dv_Remote_Hd(0).Item("Bill_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_Sal_Dtl_Verify_" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_Sal_Dtl_Verify_" & Prop_Index)
                                Dv_Local_Dt = New DataView(Con_DataSet.Tables("Oms_Tran_Sal_Dtl_Verify_" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Con_Local.Open()
                                Con_Local.BeginTransaction()

                                Con_Remote.Open()
                                Con_Remote.BeginTransaction()

                                Tr_Is_Started = True
                                IsSalesInserted = False
                                IsSalesDtlInserted = False
                                If (Dv_Remote_Hd.Count > 0 And Dv_Local_Hd.Count = 0) Then
                                    Insert_Data(Dv_Remote_Hd, "Oms_Tran_Sales_Head")
                                    IsSalesInserted = True
                                End If

                                If (Dv_Remote_Dt.Count > 0 And Dv_Local_Dt.Count = 0) Then
                                    Insert_Data(Dv_Remote_Dt, "Oms_Tran_Sales_Dtl")
                                    IsSalesDtlInserted = True
                                End If

                                If IsSalesInserted And IsSalesDtlInserted Then
                                    ' A sale is passed on as PUR, so the receiving branch sees it
                                    ' as a purchase to be loaded in the second phase.
                                    MyErrMsg = Insert_Oms_Notify_Transaction(Cls_Oms_Notify, Iteration, Val(Dv_Remote_Hd(0).Item("Bill_Source_Branch_Code").ToString & ""), Val(Dv_Remote_Hd(0).Item("Bill_To_Branch_Code").ToString & ""), Val(Dv_Remote_Hd(0).Item("Bill_No").ToString & ""), "PUR", "Open", 0)
                                    If MyErrMsg <> String.Empty Then
                                        Throw New Exception(MyErrMsg)
                                    End If
                                    Con_Remote.Execute("Update Notify_transaction set Notify_Status = 'Closed', Notify_Action_Taken = 1 where Notify_Tran_Type = 'SAL' and Notify_Tran_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & ""))
                                End If

                                Con_Local.CommitTransaction()
                                Con_Remote.CommitTransaction()
                                Tr_Is_Started = False
                            ElseIf Dv_Tmp.Item(Iteration)("Notify_Tran_Type").ToString.ToUpper = "PURRET".ToUpper Then

                                ' PURRET follows the same pattern. Purchase-return documents are
                                ' keyed on PurRet_Source_Branch_Code and PurRet_No.
                                Con_Remote.Remove_DataTable("Oms_Request_PurRet_Head_" & Prop_Index)
                                Con_Remote.Fill_DataSet_Sp("Oms_Request_PurRet_Head", "Oms_Request_PurRet_Head_" & Prop_Index, "@Code", "Int", Dv_Tmp(Iteration).Item("Notify_Tran_No"), True)
                                Dv_Remote_Hd = New DataView(Con_DataSet.Tables("Oms_Request_PurRet_Head_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
                                Con_Remote.Remove_DataTable("Oms_Request_PurRet_Dtl_" & Prop_Index)
                                Con_Remote.Fill_DataSet_Sp("Oms_Request_PurRet_Dtl", "Oms_Request_PurRet_Dtl_" & Prop_Index, "@Code", "Int", Dv_Tmp(Iteration).Item("Notify_Tran_No"), True)
                                Dv_Remote_Dt = New DataView(Con_DataSet.Tables("Oms_Request_PurRet_Dtl_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
                                If Dv_Remote_Hd.Count = 0 Then
                                    Exit For
                                End If

                                Sql = "Delete from Oms_Tran_PurcRet_Head where PurRet_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("PurRet_Source_Branch_Code").ToString & "") & " and PurRet_No = " & Val(Dv_Remote_Hd(0).Item("PurRet_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select PurRet_No from Oms_Tran_PurcRet_Head with (nolock) where PurRet_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("PurRet_Source_Branch_Code").ToString & "") & " and PurRet_No = " & Val(Dv_Remote_Hd(0).Item("PurRet_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_PurRet_Head_Verify_" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_PurRet_Head_Verify_" & Prop_Index)
                                Dv_Local_Hd = New DataView(Con_DataSet.Tables("Oms_Tran_PurRet_Head_Verify_" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Sql = "Delete from Oms_Tran_PurcRet_Dtl where PurRet_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("PurRet_Source_Branch_Code").ToString & "") & " and PurRet_No = " & Val(Dv_Remote_Hd(0).Item("PurRet_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select top 1 PurRet_No from Oms_Tran_PurcRet_Dtl with (nolock) where PurRet_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("PurRet_Source_Branch_Code").ToString & "") & " and PurRet_No = " & Val(Dv_Remote_Hd(0).Item("PurRet_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_PurRet_Dtl_Verify_" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_PurRet_Dtl_Verify_" & Prop_Index)
                                Dv_Local_Dt = New DataView(Con_DataSet.Tables("Oms_Tran_PurRet_Dtl_Verify_" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Con_Local.Open()
                                Con_Local.BeginTransaction()

                                Con_Remote.Open()
                                Con_Remote.BeginTransaction()

                                Tr_Is_Started = True
                                IsPurInserted = False
                                IsPurDtlInserted = False
                                If (Dv_Remote_Hd.Count > 0 And Dv_Local_Hd.Count = 0) Then
                                    Insert_Data(Dv_Remote_Hd, "Oms_Tran_PurcRet_Head")
                                    IsPurInserted = True
                                End If

                                If (Dv_Remote_Dt.Count > 0 And Dv_Local_Dt.Count = 0) Then
                                    Insert_Data(Dv_Remote_Dt, "Oms_Tran_PurcRet_Dtl")
                                    IsPurDtlInserted = True
                                End If

                                If IsPurInserted And IsPurDtlInserted Then
                                    ' A purchase return is passed on as SALRET. This is the type
                                    ' the second phase loads as a sales return.
                                    MyErrMsg = Insert_Oms_Notify_Transaction(Cls_Oms_Notify, Iteration, Val(Dv_Remote_Hd(0).Item("PurRet_Source_Branch_Code").ToString & ""), Val(Dv_Remote_Hd(0).Item("PurRet_To_Branch_Code").ToString & ""), Val(Dv_Remote_Hd(0).Item("PurRet_No").ToString & ""), "SALRET", "Open", 0)
                                    If MyErrMsg <> String.Empty Then
                                        Throw New Exception(MyErrMsg)
                                    End If
                                    Con_Remote.Execute("Update Notify_transaction set Notify_Status = 'Closed', Notify_Action_Taken = 1 where Notify_Tran_Type = 'PURRET' and Notify_Tran_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & ""))
                                End If

                                Con_Local.CommitTransaction()
                                Con_Remote.CommitTransaction()
                                Tr_Is_Started = False
                            ElseIf Dv_Tmp.Item(Iteration)("Notify_Tran_Type").ToString.ToUpper = "INDREQ".ToUpper Then

                                ' INDREQ copies indent requests keyed on IndReq_Source_Branch_Code
                                ' and IndReq_No. It reuses the purchase flags as its head and
                                ' detail markers.
                                Con_Remote.Remove_DataTable("Oms_Request_IndentReq_Head_" & Prop_Index)
                                Con_Remote.Fill_DataSet_Sp("Oms_Request_IndentReq_Head", "Oms_Request_IndentReq_Head_" & Prop_Index, "@Code", "Int", Dv_Tmp(Iteration).Item("Notify_Tran_No"), True)
                                Dv_Remote_Hd = New DataView(Con_DataSet.Tables("Oms_Request_IndentReq_Head_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
                                Con_Remote.Remove_DataTable("Oms_Request_IndentReq_Dtl_" & Prop_Index)
                                Con_Remote.Fill_DataSet_Sp("Oms_Request_IndentReq_Dtl", "Oms_Request_IndentReq_Dtl_" & Prop_Index, "@Code", "Int", Dv_Tmp(Iteration).Item("Notify_Tran_No"), True)
                                Dv_Remote_Dt = New DataView(Con_DataSet.Tables("Oms_Request_IndentReq_Dtl_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
                                If Dv_Remote_Hd.Count = 0 Then
                                    Exit For
                                End If

                                Sql = "Delete from Oms_Tran_IndentReq_Head where IndReq_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("IndReq_Source_Branch_Code").ToString & "") & " and IndReq_No = " & Val(Dv_Remote_Hd(0).Item("IndReq_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select IndReq_No from Oms_Tran_IndentReq_Head with (nolock) where IndReq_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("IndReq_Source_Branch_Code").ToString & "") & " and IndReq_No = " & Val(Dv_Remote_Hd(0).Item("IndReq_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_IndentReq_Head_Verify_" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_IndentReq_Head_Verify_" & Prop_Index)
                                Dv_Local_Hd = New DataView(Con_DataSet.Tables("Oms_Tran_IndentReq_Head_Verify_" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Sql = "Delete from Oms_Tran_IndentReq_Dtl where IndReq_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("IndReq_Source_Branch_Code").ToString & "") & " and IndReq_No = " & Val(Dv_Remote_Hd(0).Item("IndReq_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select top 1 IndReq_No from Oms_Tran_IndentReq_Dtl with (nolock) where IndReq_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("IndReq_Source_Branch_Code").ToString & "") & " and IndReq_No = " & Val(Dv_Remote_Hd(0).Item("IndReq_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_IndentReq_Dtl_Verify_" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_IndentReq_Dtl_Verify_" & Prop_Index)
                                Dv_Local_Dt = New DataView(Con_DataSet.Tables("Oms_Tran_IndentReq_Dtl_Verify_" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Con_Local.Open()
                                Con_Local.BeginTransaction()

                                Con_Remote.Open()
                                Con_Remote.BeginTransaction()

                                Tr_Is_Started = True
                                IsPurInserted = False
                                IsPurDtlInserted = False
                                If (Dv_Remote_Hd.Count > 0 And Dv_Local_Hd.Count = 0) Then
                                    Insert_Data(Dv_Remote_Hd, "Oms_Tran_IndentReq_Head")
                                    IsPurInserted = True
                                End If

                                If (Dv_Remote_Dt.Count > 0 And Dv_Local_Dt.Count = 0) Then
                                    Insert_Data(Dv_Remote_Dt, "Oms_Tran_IndentReq_Dtl")
                                    IsPurDtlInserted = True
                                End If

                                If IsPurInserted And IsPurDtlInserted Then
                                    ' An indent request is passed on as INDLOAD.
                                    MyErrMsg = Insert_Oms_Notify_Transaction(Cls_Oms_Notify, Iteration, Val(Dv_Remote_Hd(0).Item("IndReq_Source_Branch_Code").ToString & ""), Val(Dv_Remote_Hd(0).Item("IndReq_To_Branch_Code").ToString & ""), Val(Dv_Remote_Hd(0).Item("IndReq_No").ToString & ""), "INDLOAD", "Open", 0)
                                    If MyErrMsg <> String.Empty Then
                                        Throw New Exception(MyErrMsg)
                                    End If
                                    Con_Remote.Execute("Update Notify_transaction set Notify_Status = 'Closed', Notify_Action_Taken = 1 where Notify_Tran_Type = 'INDREQ' and Notify_Tran_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & ""))
                                End If

                                Con_Local.CommitTransaction()
                                Con_Remote.CommitTransaction()
                                Tr_Is_Started = False
                            ElseIf Dv_Tmp.Item(Iteration)("Notify_Tran_Type").ToString.ToUpper = "POREQ".ToUpper Then

                                ' POREQ copies purchase orders keyed on PurOrd_Source_Branch_Code
                                ' and PurOrd_No. They are passed on below as POLOAD.
                                Con_Remote.Remove_DataTable("Oms_Request_PurcOrd_Head_" & Prop_Index)
                                Con_Remote.Fill_DataSet_Sp("Oms_Request_PurcOrd_Head", "Oms_Request_PurcOrd_Head_" & Prop_Index, "@Code", "Int", Dv_Tmp(Iteration).Item("Notify_Tran_No"), True)
                                Dv_Remote_Hd = New DataView(Con_DataSet.Tables("Oms_Request_PurcOrd_Head_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
                                Con_Remote.Remove_DataTable("Oms_Request_PurcOrd_Dtl_" & Prop_Index)
                                Con_Remote.Fill_DataSet_Sp("Oms_Request_PurcOrd_Dtl", "Oms_Request_PurcOrd_Dtl_" & Prop_Index, "@Code", "Int", Dv_Tmp(Iteration).Item("Notify_Tran_No"), True)
                                Dv_Remote_Dt = New DataView(Con_DataSet.Tables("Oms_Request_PurcOrd_Dtl_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
                                If Dv_Remote_Hd.Count = 0 Then
                                    Exit For
                                End If

                                Sql = "Delete from Oms_Tran_PurcOrd_Head where PurOrd_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("PurOrd_Source_Branch_Code").ToString & "") & " and PurOrd_No = " & Val(Dv_Remote_Hd(0).Item("PurOrd_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select PurOrd_No from Oms_Tran_PurcOrd_Head with (nolock) where PurOrd_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("PurOrd_Source_Branch_Code").ToString & "") & " and PurOrd_No = " & Val(Dv_Remote_Hd(0).Item("PurOrd_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_PurcOrd_Head_Verify_" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_PurcOrd_Head_Verify_" & Prop_Index)
                                Dv_Local_Hd = New DataView(Con_DataSet.Tables("Oms_Tran_PurcOrd_Head_Verify_" & Prop_Index), "", "", DataViewRowState.CurrentRows)


                                Sql = "Delete from Oms_Tran_PurcOrd_Dtl where PurOrd_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("PurOrd_Source_Branch_Code").ToString & "") & " and PurOrd_No = " & Val(Dv_Remote_Hd(0).Item("PurOrd_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select top 1 PurOrd_No from Oms_Tran_PurcOrd_Dtl with (nolock) where PurOrd_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("PurOrd_Source_Branch_Code").ToString & "") & " and PurOrd_No = " & Val(Dv_Remote_Hd(0).Item("PurOrd_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_PurcOrd_Dtl_Verify_" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_PurcOrd_Dtl_Verify_" & Prop_Index)
                                Dv_Local_Dt = New DataView(Con_DataSet.Tables("Oms_Tran_PurcOrd_Dtl_Verify_" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Con_Local.Open()
                                Con_Local.BeginTransaction()

                                Con_Remote.Open()
                                Con_Remote.BeginTransaction()

                                Tr_Is_Started = True
                                IsPurInserted = False
                                IsPurDtlInserted = False
                                If (Dv_Remote_Hd.Count > 0 And Dv_Local_Hd.Count = 0) Then
                                    Insert_Data(Dv_Remote_Hd, "Oms_Tran_PurcOrd_Head")
                                    IsPurInserted = True
                                End If

                                If (Dv_Remote_Dt.Count > 0 And Dv_Local_Dt.Count = 0) Then
                                    Insert_Data(Dv_Remote_Dt, "Oms_Tran_PurcOrd_Dtl")
                                    IsPurDtlInserted = True
                                End If

                                If IsPurInserted And IsPurDtlInserted Then
                                    MyErrMsg = Insert_Oms_Notify_Transaction(Cls_Oms_Notify, Iteration, Val(Dv_Remote_Hd(0).Item("PurOrd_Source_Branch_Code").ToString & ""), Val(Dv_Remote_Hd(0).Item("PurOrd_To_Branch_Code").ToString & ""), Val(Dv_Remote_Hd(0).Item("PurOrd_No").ToString & ""), "POLOAD", "Open", 0)
                                    If MyErrMsg <> String.Empty Then
                                        Throw New Exception(MyErrMsg)
                                    End If
                                    Con_Remote.Execute("Update Notify_transaction set Notify_Status = 'Closed', Notify_Action_Taken = 1 where Notify_Tran_Type = 'POREQ' and Notify_Tran_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & ""))
                                End If

                                Con_Local.CommitTransaction()
                                Con_Remote.CommitTransaction()
                                Tr_Is_Started = False

                            End If


                        Next Iteration

                    End If
                    ' The notification view is disposed once the phase ends. The second phase then
                    ' assigns a new view to Dv_Tmp.
                    Dv_Tmp.Dispose()
                    Dv_Tmp_1.Dispose()
                End With

                'Notify_Status Ignored thus we can resend again
            End If

            '////////////////<<<Data Center Branch Transfer>>>////////////////
            If Prop_Local_Outlet_Type = "O" Or Prop_Local_Outlet_Code = Prop_Remote_Branch_Code Then
                ' The second phase runs on outlets, and on a data-center site that is talking to
                ' head office. It loads the peer's Oms_Notify_transaction rows addressed to this
                ' site's outlet code that are not yet handled. Those rows use the types STI, PUR,
                ' SALRET, INDLOAD and POLOAD, the same types the first phase writes.
                Sql = "Select * from Oms_Notify_transaction with (nolock) where Notify_To_Outlet_Code = " & Val(Prop_Local_Outlet_Code) & " and Notify_Action_Taken = 0"
                Con_Remote.Remove_DataTable("Oms_Data_Process_Remote_Notify_" & Prop_Index)
                Con_Remote.Fill_DataSet(Sql, "Oms_Data_Process_Remote_Notify_" & Prop_Index)
                Dv_Tmp = New DataView(Con_DataSet.Tables("Oms_Data_Process_Remote_Notify_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
                With Dv_Tmp

                    RaiseEvent Status_Hq(Prop_Index, Prop_Remote_Ip_Address, "Online")
                    If .Count > 0 Then
                        RaiseEvent Status_Hq(Prop_Index, Prop_Remote_Ip_Address, "Process")
                        For Iteration = 0 To Dv_Tmp.Count - 1 'Data Export Scope

                            If Dv_Tmp.Item(Iteration)("Notify_Tran_Type").ToString.ToUpper = "STI".ToUpper Then

                                ' In this phase the document is read directly from the peer's
                                ' Oms_Tran_* tables. It is keyed on the notification's source
                                ' outlet and document number rather than fetched through a stored
                                ' procedure.
                                sql = "Select * from Oms_Tran_STO_Head with (nolock) where Sto_Source_Branch_Code = " & Val(Dv_Tmp.Item(Iteration)("Notify_Source_Outlet_Code").ToString & "") & " and Sto_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & "")
                                Con_Remote.Remove_DataTable("Oms_Request_Sto_Head_" & Prop_Index)
                                Con_Remote.Fill_DataSet(Sql, "Oms_Request_Sto_Head_" & Prop_Index)
                                Dv_Remote_Hd = New DataView(Con_DataSet.Tables("Oms_Request_Sto_Head_" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Sql = "Select * from Oms_Tran_STO_Dtl with (nolock) where Sto_Source_Branch_Code = " & Val(Dv_Tmp.Item(Iteration)("Notify_Source_Outlet_Code").ToString & "") & " and Sto_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & "")
                                Con_Remote.Remove_DataTable("Oms_Request_Sto_Dtl_" & Prop_Index)
                                Con_Remote.Fill_DataSet(Sql, "Oms_Request_Sto_Dtl_" & Prop_Index)
                                Dv_Remote_Dt = New DataView(Con_DataSet.Tables("Oms_Request_Sto_Dtl_" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                ' An STI whose head is gone is retried from its source. The
                                ' notification is deleted here, and the source outlet's own STO
                                ' notification is reset to Open with Notify_Action_Taken 0, which
                                ' puts it back into the first phase's query.
                                If Dv_Remote_Hd.Count = 0 Then
                                    Con_Remote.Execute("Delete from Oms_Notify_transaction where Notify_Tran_Type = 'STI' and Notify_To_Outlet_Code = " & Val(Prop_Local_Outlet_Code) & " and Notify_Tran_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & ""))
                                    Dim Source_IP As Boolean = True
                                    ' The source outlet's address is taken from the peer's
                                    ' mast_branch. When it is known, the reset is done on the
                                    ' source outlet's own server through Con_Remote_Outlet.
                                    Dim Remote_IP = Con_Remote.GetValue("Select Branch_Ip from mast_branch with (nolock) where Branch_Code = " & Val(Dv_Tmp.Item(Iteration)("Notify_Source_Outlet_Code").ToString & "")) & ""
                                    If Remote_IP <> "" Then
                                        With Con_Remote_Outlet
                                            .Close()
                                            'Outlet data Available
                                            .ServerConnection = "Data Source=" & Remote_IP & ";Initial Catalog=" & "BPartner" & ";User ID=sa;Password=" & Con_Local.Password
                                            RaiseEvent Status_Hq(Prop_Index, Remote_IP, "Checking Status")
                                            Try
                                                Source_IP = True
                                                ' When that outlet cannot be reached, the reset is
                                                ' skipped and reported as Offline. The STI
                                                ' notification has already been deleted at this
                                                ' point.
                                                .Open()
                                            Catch ex2 As Exception
                                                Source_IP = False
                                                RaiseEvent Status_Hq(Prop_Index, Remote_IP, "Offline")
                                            End Try
                                        End With

                                        If Source_IP Then
                                            Con_Remote_Outlet.Execute("Update Notify_transaction set Notify_Status = 'Open', Notify_Action_Taken = 0 where Notify_Tran_Type = 'STO' and Notify_Tran_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & ""))
                                        End If

                                    Else
                                        ' When no address is recorded, the STO notification is
                                        ' reopened on the peer itself.
                                        Con_Remote.Execute("Update Notify_transaction set Notify_Status = 'Open', Notify_Action_Taken = 0 where Notify_Tran_Type = 'STO' and Notify_Tran_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & ""))
                                    End If


                                    ' The loop ends after any missing-head case, so the remaining
                                    ' notifications wait for the next pass.
                                    Exit For
                                End If

                                Sql = "Delete from Oms_Tran_STO_Head where Sto_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("Sto_Source_Branch_Code").ToString & "") & " and Sto_No = " & Val(Dv_Remote_Hd(0).Item("Sto_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select * from Oms_Tran_STO_Head with (nolock) where Sto_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("Sto_Source_Branch_Code").ToString & "") & " and Sto_No = " & Val(Dv_Remote_Hd(0).Item("Sto_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_STO_Head_Verify__" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_STO_Head_Verify__" & Prop_Index)
                                Dv_Local_Hd = New DataView(Con_DataSet.Tables("Oms_Tran_STO_Head_Verify__" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Sql = "Delete from Oms_Tran_STO_Dtl where Sto_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("Sto_Source_Branch_Code").ToString & "") & " and Sto_No = " & Val(Dv_Remote_Hd(0).Item("Sto_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select top 1 Sto_No from Oms_Tran_STO_Dtl with (nolock) where Sto_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("Sto_Source_Branch_Code").ToString & "") & " and Sto_No = " & Val(Dv_Remote_Hd(0).Item("Sto_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_STO_Dtl_Verify__" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_STO_Dtl_Verify__" & Prop_Index)
                                Dv_Local_Dt = New DataView(Con_DataSet.Tables("Oms_Tran_STO_Dtl_Verify__" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Con_Local.Open()
                                Con_Local.BeginTransaction()

                                Con_Remote.Open()
                                Con_Remote.BeginTransaction()

                                Tr_Is_Started = True
                                IsHeadInserted = False
                                IsDtlInserted = False
                                ' When this site's code equals Remote_Branch_Code, both flags
                                ' start as true. The notification is then recorded and closed even
                                ' when head or detail was not inserted, for example when a
                                ' document has no detail rows.
                                If Prop_Local_Outlet_Code = Prop_Remote_Branch_Code Then
                                    IsHeadInserted = True
                                    IsDtlInserted = True
                                End If

                                If (Dv_Remote_Hd.Count > 0 And Dv_Local_Hd.Count = 0) Then
                                    Insert_Data(Dv_Remote_Hd, "Oms_Tran_STO_Head")
                                    IsHeadInserted = True
                                End If

                                If (Dv_Remote_Dt.Count > 0 And Dv_Local_Dt.Count = 0) Then
                                    Insert_Data(Dv_Remote_Dt, "Oms_Tran_STO_Dtl")
                                    IsDtlInserted = True
                                End If

                                If IsHeadInserted And IsDtlInserted Then
                                    ' The local Notify_transaction receives the same type code
                                    ' that arrived, through Insert_Notify_Transaction. An error
                                    ' string from that call aborts the document through the catch.
                                    MyErrMsg = Insert_Notify_Transaction(Cls_Notify, Iteration, Val(Dv_Remote_Hd(0).Item("Sto_Source_Branch_Code").ToString & ""), Val(Dv_Remote_Hd(0).Item("Sto_No").ToString & ""), "STI", "Open", 0)
                                    If MyErrMsg <> String.Empty Then
                                        Throw New Exception(MyErrMsg)
                                    End If
                                    ' Only Notify_Action_Taken is set on the peer, scoped to this
                                    ' outlet and document. Other outlets' rows for the same
                                    ' document number stay pending.
                                    Con_Remote.Execute("Update Oms_Notify_transaction set Notify_Action_Taken = 1 where Notify_Tran_Type = 'STI' and Notify_To_Outlet_Code = " & Val(Prop_Local_Outlet_Code) & " and Notify_Tran_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & ""))
                                End If

                                Con_Local.CommitTransaction()
                                Con_Remote.CommitTransaction()
                                Tr_Is_Started = False
                            ElseIf Dv_Tmp.Item(Iteration)("Notify_Tran_Type").ToString.ToUpper = "PUR".ToUpper Then

                                ' PUR rows load sales documents from the peer's Oms_Tran_Sales_*
                                ' tables, keyed on Bill_Source_Branch_Code and Bill_No.
                                sql = "Select * from Oms_Tran_Sales_Head with (nolock) where Bill_Source_Branch_Code = " & Val(Dv_Tmp.Item(Iteration)("Notify_Source_Outlet_Code").ToString & "") & " and Bill_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & "")
                                Con_Remote.Remove_DataTable("Oms_Request_Sal_Head_" & Prop_Index)
                                Con_Remote.Fill_DataSet(Sql, "Oms_Request_Sal_Head_" & Prop_Index)
                                Dv_Remote_Hd = New DataView(Con_DataSet.Tables("Oms_Request_Sal_Head_" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Sql = "Select * from Oms_Tran_Sales_Dtl with (nolock) where Bill_Source_Branch_Code = " & Val(Dv_Tmp.Item(Iteration)("Notify_Source_Outlet_Code").ToString & "") & " and Bill_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & "")
                                Con_Remote.Remove_DataTable("Oms_Request_Sal_Dtl_" & Prop_Index)
                                Con_Remote.Fill_DataSet(Sql, "Oms_Request_Sal_Dtl_" & Prop_Index)
                                Dv_Remote_Dt = New DataView(Con_DataSet.Tables("Oms_Request_Sal_Dtl_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
                                If Dv_Remote_Hd.Count = 0 Then
                                    Exit For
                                End If

                                Sql = "Delete Oms_Tran_Sales_Head where Bill_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("Bill_Source_Branch_Code").ToString & "") & " and Bill_No = " & Val(Dv_Remote_Hd(0).Item("Bill_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select * from Oms_Tran_Sales_Head with (nolock) where Bill_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("Bill_Source_Branch_Code").ToString & "") & " and Bill_No = " & Val(Dv_Remote_Hd(0).Item("Bill_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_Sal_Head_Verify__" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_Sal_Head_Verify__" & Prop_Index)
                                Dv_Local_Hd = New DataView(Con_DataSet.Tables("Oms_Tran_Sal_Head_Verify__" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Sql = "Delete from Oms_Tran_Sales_Dtl where Bill_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("Bill_Source_Branch_Code").ToString & "") & " and Bill_No = " & Val(Dv_Remote_Hd(0).Item("Bill_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select top 1 Bill_No from Oms_Tran_Sales_Dtl with (nolock) where Bill_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("Bill_Source_Branch_Code").ToString & "") & " and Bill_No = " & Val(Dv_Remote_Hd(0).Item("Bill_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_Sal_Dtl_Verify__" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_Sal_Dtl_Verify__" & Prop_Index)
                                Dv_Local_Dt = New DataView(Con_DataSet.Tables("Oms_Tran_Sal_Dtl_Verify__" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Con_Local.Open()
                                Con_Local.BeginTransaction()

                                Con_Remote.Open()
                                Con_Remote.BeginTransaction()

                                Tr_Is_Started = True
                                IsSalesInserted = False
                                IsSalesDtlInserted = False
                                If Prop_Local_Outlet_Code = Prop_Remote_Branch_Code Then
                                    IsSalesInserted = True
                                    IsSalesDtlInserted = True
                                End If

                                If (Dv_Remote_Hd.Count > 0 And Dv_Local_Hd.Count = 0) Then
                                    Insert_Data(Dv_Remote_Hd, "Oms_Tran_Sales_Head")
                                    IsSalesInserted = True
                                End If

                                If (Dv_Remote_Dt.Count > 0 And Dv_Local_Dt.Count = 0) Then
                                    Insert_Data(Dv_Remote_Dt, "Oms_Tran_Sales_Dtl")
                                    IsSalesDtlInserted = True
                                End If

                                If IsSalesInserted And IsSalesDtlInserted Then
                                    MyErrMsg = Insert_Notify_Transaction(Cls_Notify, Iteration, Val(Dv_Remote_Hd(0).Item("Bill_Source_Branch_Code").ToString & ""), Val(Dv_Remote_Hd(0).Item("Bill_No").ToString & ""), "PUR", "Open", 0)
                                    If MyErrMsg <> String.Empty Then
                                        Throw New Exception(MyErrMsg)
                                    End If
                                    Con_Remote.Execute("Update Oms_Notify_transaction set Notify_Action_Taken = 1 where Notify_Tran_Type = 'PUR' and Notify_To_Outlet_Code = " & Val(Prop_Local_Outlet_Code) & " and Notify_Tran_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & ""))
                                End If

                                Con_Local.CommitTransaction()
                                Con_Remote.CommitTransaction()
                                Tr_Is_Started = False
                            ElseIf Dv_Tmp.Item(Iteration)("Notify_Tran_Type").ToString.ToUpper = "SALRET".ToUpper Then

                                ' SALRET rows load purchase-return documents from the peer's
                                ' Oms_Tran_PurcRet_* tables.
                                sql = "Select * from Oms_Tran_PurcRet_Head with (nolock) where PurRet_Source_Branch_Code = " & Val(Dv_Tmp.Item(Iteration)("Notify_Source_Outlet_Code").ToString & "") & " and PurRet_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & "")
                                Con_Remote.Remove_DataTable("Oms_Request_PurRet_Head_" & Prop_Index)
                                Con_Remote.Fill_DataSet(Sql, "Oms_Request_PurRet_Head_" & Prop_Index)
                                Dv_Remote_Hd = New DataView(Con_DataSet.Tables("Oms_Request_PurRet_Head_" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Sql = "Select * from Oms_Tran_PurcRet_Dtl with (nolock) where PurRet_Source_Branch_Code = " & Val(Dv_Tmp.Item(Iteration)("Notify_Source_Outlet_Code").ToString & "") & " and PurRet_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & "")
                                Con_Remote.Remove_DataTable("Oms_Request_PurRet_Dtl_" & Prop_Index)
                                Con_Remote.Fill_DataSet(Sql, "Oms_Request_PurRet_Dtl_" & Prop_Index)
                                Dv_Remote_Dt = New DataView(Con_DataSet.Tables("Oms_Request_PurRet_Dtl_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
                                If Dv_Remote_Hd.Count = 0 Then
                                    Exit For
                                End If

                                Sql = "Delete Oms_Tran_PurcRet_Head where PurRet_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("PurRet_Source_Branch_Code").ToString & "") & " and PurRet_No = " & Val(Dv_Remote_Hd(0).Item("PurRet_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select * from Oms_Tran_PurcRet_Head with (nolock) where PurRet_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("PurRet_Source_Branch_Code").ToString & "") & " and PurRet_No = " & Val(Dv_Remote_Hd(0).Item("PurRet_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_PurRet_Head_Verify__" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_PurRet_Head_Verify__" & Prop_Index)
                                Dv_Local_Hd = New DataView(Con_DataSet.Tables("Oms_Tran_PurRet_Head_Verify__" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Sql = "Delete from Oms_Tran_PurcRet_Dtl where PurRet_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("PurRet_Source_Branch_Code").ToString & "") & " and PurRet_No = " & Val(Dv_Remote_Hd(0).Item("PurRet_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select top 1 PurRet_No from Oms_Tran_PurcRet_Dtl with (nolock) where PurRet_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("PurRet_Source_Branch_Code").ToString & "") & " and PurRet_No = " & Val(Dv_Remote_Hd(0).Item("PurRet_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_PurRet_Dtl_Verify__" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_PurRet_Dtl_Verify__" & Prop_Index)
                                Dv_Local_Dt = New DataView(Con_DataSet.Tables("Oms_Tran_PurRet_Dtl_Verify__" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Con_Local.Open()
                                Con_Local.BeginTransaction()

                                Con_Remote.Open()
                                Con_Remote.BeginTransaction()

                                Tr_Is_Started = True
                                IsPurInserted = False
                                IsPurDtlInserted = False
                                If Prop_Local_Outlet_Code = Prop_Remote_Branch_Code Then
                                    IsPurInserted = True
                                    IsPurDtlInserted = True
                                End If

                                If (Dv_Remote_Hd.Count > 0 And Dv_Local_Hd.Count = 0) Then
                                    Insert_Data(Dv_Remote_Hd, "Oms_Tran_PurcRet_Head")
                                    IsPurInserted = True
                                End If

                                If (Dv_Remote_Dt.Count > 0 And Dv_Local_Dt.Count = 0) Then
                                    Insert_Data(Dv_Remote_Dt, "Oms_Tran_PurcRet_Dtl")
                                    IsPurDtlInserted = True
                                End If

                                If IsPurInserted And IsPurDtlInserted Then
                                    MyErrMsg = Insert_Notify_Transaction(Cls_Notify, Iteration, Val(Dv_Remote_Hd(0).Item("PurRet_Source_Branch_Code").ToString & ""), Val(Dv_Remote_Hd(0).Item("PurRet_No").ToString & ""), "SALRET", "Open", 0)
                                    If MyErrMsg <> String.Empty Then
                                        Throw New Exception(MyErrMsg)
                                    End If
                                    Con_Remote.Execute("Update Oms_Notify_transaction set Notify_Action_Taken = 1 where Notify_Tran_Type = 'SALRET' and Notify_To_Outlet_Code = " & Val(Prop_Local_Outlet_Code) & " and Notify_Tran_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & ""))
                                End If

                                Con_Local.CommitTransaction()
                                Con_Remote.CommitTransaction()
                                Tr_Is_Started = False
                            ElseIf Dv_Tmp.Item(Iteration)("Notify_Tran_Type").ToString.ToUpper = "INDLOAD".ToUpper Then

                                ' INDLOAD rows load indent requests from the peer's
                                ' Oms_Tran_IndentReq_* tables.
                                sql = "Select * from Oms_Tran_IndentReq_Head with (nolock) where IndReq_Source_Branch_Code = " & Val(Dv_Tmp.Item(Iteration)("Notify_Source_Outlet_Code").ToString & "") & " and IndReq_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & "")
                                Con_Remote.Remove_DataTable("Oms_Request_IndentReq_Head_" & Prop_Index)
                                Con_Remote.Fill_DataSet(Sql, "Oms_Request_IndentReq_Head_" & Prop_Index)
                                Dv_Remote_Hd = New DataView(Con_DataSet.Tables("Oms_Request_IndentReq_Head_" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Sql = "Select * from Oms_Tran_IndentReq_Dtl with (nolock) where IndReq_Source_Branch_Code = " & Val(Dv_Tmp.Item(Iteration)("Notify_Source_Outlet_Code").ToString & "") & " and IndReq_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & "")
                                Con_Remote.Remove_DataTable("Oms_Request_IndentReq_Dtl_" & Prop_Index)
                                Con_Remote.Fill_DataSet(Sql, "Oms_Request_IndentReq_Dtl_" & Prop_Index)
                                Dv_Remote_Dt = New DataView(Con_DataSet.Tables("Oms_Request_IndentReq_Dtl_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
                                If Dv_Remote_Hd.Count = 0 Then
                                    Exit For
                                End If

                                Sql = "Delete Oms_Tran_IndentReq_Head where IndReq_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("IndReq_Source_Branch_Code").ToString & "") & " and IndReq_No = " & Val(Dv_Remote_Hd(0).Item("IndReq_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select * from Oms_Tran_IndentReq_Head with (nolock) where IndReq_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("IndReq_Source_Branch_Code").ToString & "") & " and IndReq_No = " & Val(Dv_Remote_Hd(0).Item("IndReq_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_IndentReq_Head_Verify__" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_IndentReq_Head_Verify__" & Prop_Index)
                                Dv_Local_Hd = New DataView(Con_DataSet.Tables("Oms_Tran_IndentReq_Head_Verify__" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Sql = "Delete from Oms_Tran_IndentReq_Dtl where IndReq_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("IndReq_Source_Branch_Code").ToString & "") & " and IndReq_No = " & Val(Dv_Remote_Hd(0).Item("IndReq_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select top 1 IndReq_No from Oms_Tran_IndentReq_Dtl with (nolock) where IndReq_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("IndReq_Source_Branch_Code").ToString & "") & " and IndReq_No = " & Val(Dv_Remote_Hd(0).Item("IndReq_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_IndentReq_Dtl_Verify__" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_IndentReq_Dtl_Verify__" & Prop_Index)
                                Dv_Local_Dt = New DataView(Con_DataSet.Tables("Oms_Tran_IndentReq_Dtl_Verify__" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Con_Local.Open()
                                Con_Local.BeginTransaction()

                                Con_Remote.Open()
                                Con_Remote.BeginTransaction()

                                Tr_Is_Started = True
                                IsPurInserted = False
                                IsPurDtlInserted = False
                                If Prop_Local_Outlet_Code = Prop_Remote_Branch_Code Then
                                    IsPurInserted = True
                                    IsPurDtlInserted = True
                                End If

                                If (Dv_Remote_Hd.Count > 0 And Dv_Local_Hd.Count = 0) Then
                                    Insert_Data(Dv_Remote_Hd, "Oms_Tran_IndentReq_Head")
                                    IsPurInserted = True
                                End If

                                If (Dv_Remote_Dt.Count > 0 And Dv_Local_Dt.Count = 0) Then
                                    Insert_Data(Dv_Remote_Dt, "Oms_Tran_IndentReq_Dtl")
                                    IsPurDtlInserted = True
                                End If

                                If IsPurInserted And IsPurDtlInserted Then
                                    MyErrMsg = Insert_Notify_Transaction(Cls_Notify, Iteration, Val(Dv_Remote_Hd(0).Item("IndReq_Source_Branch_Code").ToString & ""), Val(Dv_Remote_Hd(0).Item("IndReq_No").ToString & ""), "INDLOAD", "Open", 0)
                                    If MyErrMsg <> String.Empty Then
                                        Throw New Exception(MyErrMsg)
                                    End If
                                    Con_Remote.Execute("Update Oms_Notify_transaction set Notify_Action_Taken = 1 where Notify_Tran_Type = 'INDLOAD' and Notify_To_Outlet_Code = " & Val(Prop_Local_Outlet_Code) & " and Notify_Tran_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & ""))
                                End If

                                Con_Local.CommitTransaction()
                                Con_Remote.CommitTransaction()
                                Tr_Is_Started = False
                            ElseIf Dv_Tmp.Item(Iteration)("Notify_Tran_Type").ToString.ToUpper = "POLOAD".ToUpper Then
                                ' POLOAD rows load purchase orders from the peer's
                                ' Oms_Tran_PurcOrd_* tables.
                                sql = "Select * from Oms_Tran_PurcOrd_Head with (nolock) where PurOrd_Source_Branch_Code = " & Val(Dv_Tmp.Item(Iteration)("Notify_Source_Outlet_Code").ToString & "") & " and PurOrd_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & "")
                                Con_Remote.Remove_DataTable("Oms_Request_PurcOrd_Head_" & Prop_Index)
                                Con_Remote.Fill_DataSet(Sql, "Oms_Request_PurcOrd_Head_" & Prop_Index)
                                Dv_Remote_Hd = New DataView(Con_DataSet.Tables("Oms_Request_PurcOrd_Head_" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Sql = "Select * from Oms_Tran_PurcOrd_Dtl with (nolock) where PurOrd_Source_Branch_Code = " & Val(Dv_Tmp.Item(Iteration)("Notify_Source_Outlet_Code").ToString & "") & " and PurOrd_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & "")
                                Con_Remote.Remove_DataTable("Oms_Request_PurcOrd_Dtl_" & Prop_Index)
                                Con_Remote.Fill_DataSet(Sql, "Oms_Request_PurcOrd_Dtl_" & Prop_Index)
                                Dv_Remote_Dt = New DataView(Con_DataSet.Tables("Oms_Request_PurcOrd_Dtl_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
                                If Dv_Remote_Hd.Count = 0 Then
                                    Exit For
                                End If

                                Sql = "Delete Oms_Tran_PurcOrd_Head where PurOrd_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("PurOrd_Source_Branch_Code").ToString & "") & " and PurOrd_No = " & Val(Dv_Remote_Hd(0).Item("PurOrd_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select * from Oms_Tran_PurcOrd_Head with (nolock) where PurOrd_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("PurOrd_Source_Branch_Code").ToString & "") & " and PurOrd_No = " & Val(Dv_Remote_Hd(0).Item("PurOrd_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_PurcOrd_Head_Verify__" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_PurcOrd_Head_Verify__" & Prop_Index)
                                Dv_Local_Hd = New DataView(Con_DataSet.Tables("Oms_Tran_PurcOrd_Head_Verify__" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Sql = "Delete from Oms_Tran_PurcOrd_Dtl where PurOrd_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("PurOrd_Source_Branch_Code").ToString & "") & " and PurOrd_No = " & Val(Dv_Remote_Hd(0).Item("PurOrd_No").ToString & "")
                                Con_Local.Execute(Sql)
                                Sql = "Select top 1 PurOrd_No from Oms_Tran_PurcOrd_Dtl with (nolock) where PurOrd_Source_Branch_Code = " & Val(Dv_Remote_Hd(0).Item("PurOrd_Source_Branch_Code").ToString & "") & " and PurOrd_No = " & Val(Dv_Remote_Hd(0).Item("PurOrd_No").ToString & "")
                                Con_Local.Remove_DataTable("Oms_Tran_PurcOrd_Dtl_Verify__" & Prop_Index)
                                Con_Local.Fill_DataSet(Sql, "Oms_Tran_PurcOrd_Dtl_Verify__" & Prop_Index)
                                Dv_Local_Dt = New DataView(Con_DataSet.Tables("Oms_Tran_PurcOrd_Dtl_Verify__" & Prop_Index), "", "", DataViewRowState.CurrentRows)

                                Con_Local.Open()
                                Con_Local.BeginTransaction()

                                Con_Remote.Open()
                                Con_Remote.BeginTransaction()

                                Tr_Is_Started = True
                                IsPurInserted = False
                                IsPurDtlInserted = False
                                If Prop_Local_Outlet_Code = Prop_Remote_Branch_Code Then
                                    IsPurInserted = True
                                    IsPurDtlInserted = True
                                End If

                                If (Dv_Remote_Hd.Count > 0 And Dv_Local_Hd.Count = 0) Then
                                    Insert_Data(Dv_Remote_Hd, "Oms_Tran_PurcOrd_Head")
                                    IsPurInserted = True
                                End If

                                If (Dv_Remote_Dt.Count > 0 And Dv_Local_Dt.Count = 0) Then
                                    Insert_Data(Dv_Remote_Dt, "Oms_Tran_PurcOrd_Dtl")
                                    IsPurDtlInserted = True
                                End If

                                If IsPurInserted And IsPurDtlInserted Then
                                    MyErrMsg = Insert_Notify_Transaction(Cls_Notify, Iteration, Val(Dv_Remote_Hd(0).Item("PurOrd_Source_Branch_Code").ToString & ""), Val(Dv_Remote_Hd(0).Item("PurOrd_No").ToString & ""), "POLOAD", "Open", 0)
                                    If MyErrMsg <> String.Empty Then
                                        Throw New Exception(MyErrMsg)
                                    End If
                                    Con_Remote.Execute("Update Oms_Notify_transaction set Notify_Action_Taken = 1 where Notify_Tran_Type = 'POLOAD' and Notify_To_Outlet_Code = " & Val(Prop_Local_Outlet_Code) & " and Notify_Tran_No = " & Val(Dv_Tmp.Item(Iteration)("Notify_Tran_No").ToString & ""))
                                End If

                                Con_Local.CommitTransaction()
                                Con_Remote.CommitTransaction()
                                Tr_Is_Started = False
                            End If


                        Next Iteration

                    End If
                    Dv_Tmp.Dispose()
                    Dv_Tmp_1.Dispose()
                End With

                'Notify_Status Ignored thus we can resend again
            End If


            ' The flag is cleared here, in the catch and in Finally, so every exit leaves
            ' Process_Data callable again.
            Thread_Data_Process_N_Progress = False
        Catch ex As Exception
            Thread_Data_Process_N_Progress = False

            ' Rollback runs only while a document's transactions are open. Deletes and
            ' notification resets that ran before BeginTransaction stay in effect.
            If Tr_Is_Started Then
                Con_Local.RollBack()
                Con_Remote.RollBack()
            End If
            RaiseEvent Status_Hq(Prop_Index, Prop_Remote_Ip_Address, ex.Message)
            ' Clearing the peer address makes later status events report no peer until Lookup_hq
            ' next connects successfully.
            Prop_Remote_Ip_Address = String.Empty
        Finally
            Thread_Data_Process_N_Progress = False
        End Try
    End Sub

    ''' <summary>
    ''' This is the remote-data timer callback. It disarms its own timer and, on a data-center site,
    ''' opens Con_Remote_Data against the same peer address Lookup_hq would choose, then hands over
    ''' to Collect_RemoteData. Every failure path re-arms the timer for 5 s. Collect_RemoteData
    ''' chooses the next delay itself.
    ''' </summary>
    Private Sub Look_HQRemoteData()
        Dim Outlet_Hq_Sql_IP As String = String.Empty
        Dim Data_Outlet_Code As Long = 0
        Dim IsOnline As Boolean = True
        Dim Connection As Boolean = False

        SyncLock Con_Local
        Try
            ' Disarming the timer first means a long collection cannot be overlapped by another
            ' firing. Only the later Change calls schedule the next run.
            ThreadTimerGetRemoteData.Change(Timeout.Infinite, Timeout.Infinite)

            Try
                Connection = My.Computer.Network.IsAvailable
            Catch ex As Exception
                ' A failed availability check re-arms the timer here. Connection stays False, so
                ' the offline branch below re-arms it again with the same 5 s delay.
                ThreadTimerGetRemoteData.Change(5000, 0) 'Restart Timer
            End Try
            If Connection Or InStr(Prop_Remote_ServerConnection.ToUpper, "\BPS".ToUpper) > 0 Then

                Data_Outlet_Code = Prop_Remote_Branch_Code
                If Prop_Local_Outlet_Type = "DC" Then
                    If Prop_Local_Outlet_Code <> Data_Outlet_Code Then
                        Outlet_Hq_Sql_IP = Con_Local.GetValue("Select Branch_Ip from mast_branch with (nolock) where Branch_Code = " & Data_Outlet_Code) & ""
                    Else
                        Outlet_Hq_Sql_IP = Con_Local.GetValue("Select Outlet_Hq_Sql_IP from Info_Outlet with (nolock) where Outlet_Status = 1") & ""
                    End If
                Else
                    ' Sites that are not data centers return here without re-arming the timer, so
                    ' on those sites this callback runs only once after Start.
                    Exit Sub
                End If

                ' An empty peer address means retrying in 5 s without trying to connect.
                If Outlet_Hq_Sql_IP <> String.Empty Then
                    With Con_Remote_Data
                        .Close()
                        .ServerConnection = "Data Source=" & Outlet_Hq_Sql_IP & ";Initial Catalog=BPartner;User ID=sa;Password=" & Con_Local.Password
                        RaiseEvent Status_Hq(Prop_Index, Outlet_Hq_Sql_IP, "Checking Status")
                        Try
                            IsOnline = True
                            .Open()
                        Catch ex2 As Exception
                            IsOnline = False
                            ' An unreachable peer is retried in 5 s. No Offline status is raised
                            ' here, so the last message for this peer stays Checking Status.
                            ThreadTimerGetRemoteData.Change(5000, 0) 'Restart Timer
                        End Try
                        If IsOnline Then
                            Collect_RemoteData()
                        End If
                    End With

                Else
                    ThreadTimerGetRemoteData.Change(5000, 0) 'Restart Timer
                End If
            Else
                ThreadTimerGetRemoteData.Change(5000, 0) 'Restart Timer
            End If

        Catch ex As Exception
            RaiseEvent Status_Hq(Prop_Index, Prop_Remote_Ip_Address, ex.Message)
            ThreadTimerGetRemoteData.Change(5000, 0) 'Restart Timer
        End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Calls four snapshot procedures on Con_Remote_Data and one for sales, and writes each result
    ''' to XML files that carry an embedded schema in RemoteData_Outlet_XMLDir. After each set is
    ''' written, it advances that set's Sync_Tran mark on the peer. Sets whose earlier files are
    ''' still present are skipped, so nothing is overwritten before Merge_RemoteData has archived
    ''' it. The next run is scheduled in 30 minutes after success, or in 5 s after any error.
    ''' </summary>
    Private Sub Collect_RemoteData()
        Dim Dr_Rem As SqlDataReader
        Dim Dt_Mast_Item_Batch As New DataTable
        Dim Dt_Mast_Item_Batch_Dtl As New DataTable
        Dim Dt_Tran_Stock_Ledger As New DataTable
        Dim Dt_SyncDt As New DataTable
        Dim Dt_Sync_No As New DataTable
        Dim Dv_Each_Date As New DataView
        Dim Dv_Tmp As New DataView
        Dim XML_File_Name As String = String.Empty
        Const File_Name_Extn As String = ".xml"
        Dim IsXMLFile_Exist As Boolean = False

        Try
            Dt_Mast_Item_Batch.TableName = "Hq_Mast_Item_Batch"
            Dt_Mast_Item_Batch_Dtl.TableName = "Hq_Mast_Item_Batch_Dtl"
            Dt_Tran_Stock_Ledger.TableName = "Hq_Tran_Stock_Ledger"
            Dt_SyncDt.TableName = "Hq_Sync_Tran_Dt"

            ' Sp_Hq_Stock returns four result sets on one reader. DataTable.Load consumes a result
            ' set and moves the reader on to the next one, so these Load calls must stay in the
            ' procedure's output order: batch, batch detail, stock ledger, sync row.
            Dr_Rem = Con_Remote_Data.GetValue_Sp("Sp_Hq_Stock", "", "", "")
            Dt_Mast_Item_Batch.Load(Dr_Rem)
            Dt_Mast_Item_Batch_Dtl.Load(Dr_Rem)
            Dt_Tran_Stock_Ledger.Load(Dr_Rem)
            Dt_SyncDt.Load(Dr_Rem)
            ' The connection is closed after each procedure so that the next GetValue_Sp call
            ' starts with no open reader.
            Con_Remote_Data.Close()
            'Mast_Item_Batch
            XML_File_Name = File_Name_Extn
            IsXMLFile_Exist = False
            ' If either batch file from a previous run is still waiting, the whole stock set is
            ' skipped. That includes the ledger files and the mark update, so the same data is
            ' fetched again on a later run.
            If File.Exists(Prop_RemoteData_Outlet_XMLDir & Path.DirectorySeparatorChar & "Mast_Item_Batch" & XML_File_Name) Or File.Exists(Prop_RemoteData_Outlet_XMLDir & Path.DirectorySeparatorChar & "Mast_Item_Batch_Dtl" & XML_File_Name) Then
                IsXMLFile_Exist = True
            End If

            If IsXMLFile_Exist = False Then
                ' WriteSchema embeds the column types. This lets DataTable.ReadXml in
                ' Merge_Temp_Data rebuild the table without a predefined structure.
                Dt_Mast_Item_Batch.DefaultView.ToTable.WriteXml(Prop_RemoteData_Outlet_XMLDir & Path.DirectorySeparatorChar & "Mast_Item_Batch" & XML_File_Name, XmlWriteMode.WriteSchema, False)
                Dt_Mast_Item_Batch_Dtl.DefaultView.ToTable.WriteXml(Prop_RemoteData_Outlet_XMLDir & Path.DirectorySeparatorChar & "Mast_Item_Batch_Dtl" & XML_File_Name, XmlWriteMode.WriteSchema, False)

                ' Taking the distinct StkLed_Tran_Dt values gives one view row per ledger date.
                ' Each date is written to its own file, because Merge_Data later limits its
                ' deletes to the single date found in a file.
                Dv_Each_Date = New DataView(Dt_Tran_Stock_Ledger.DefaultView.ToTable(Dt_Tran_Stock_Ledger.TableName, True, "StkLed_Tran_Dt"), "", "", DataViewRowState.CurrentRows)
                For I = 0 To Dv_Each_Date.Count - 1
                    ' Each file name ends in the date formatted as yyyyMMdd plus .xml. The name
                    ' sorts by date and is rewritten when the same date comes back.
                    XML_File_Name = Format(Dv_Each_Date.Item(I).Item("StkLed_Tran_Dt"), "yyyyMMdd") & File_Name_Extn
                    ' The row filter compares against the date's string form. DefaultView.ToTable
                    ' then copies only that date's rows into the file.
                    Dt_Tran_Stock_Ledger.DefaultView.RowFilter = "StkLed_Tran_Dt = '" & Dv_Each_Date.Item(I).Item("StkLed_Tran_Dt") & "'"
                    Dt_Tran_Stock_Ledger.DefaultView.ToTable.WriteXml(Prop_RemoteData_Outlet_XMLDir & Path.DirectorySeparatorChar & "Tran_Stock_Ledger_" & XML_File_Name, XmlWriteMode.WriteSchema, False)
                Next
                ' The mark advances only when the new Cur_Ts is greater than the stored Sync_Ts,
                ' so an older snapshot never moves it back. It runs after the files are written,
                ' so a failed write leaves the mark unchanged. An empty sync result set makes
                ' Item(0) throw, and the run is retried in 5 s.
                Execute_Sync_Update("update Sync_Tran set Sync_Ts = @Sync_Value where Sync_Type = @Sync_Type and isnull(@Sync_Value, '') > Sync_Ts", Dt_SyncDt.DefaultView.Item(0).Item("Cur_Ts").ToString, Dt_SyncDt.DefaultView.Item(0).Item("Sync_Type").ToString)
            End If
            Dt_Mast_Item_Batch.Clear()
            Dt_Mast_Item_Batch.Dispose()
            Dt_SyncDt.Clear()
            Dt_SyncDt.Dispose()

            ' New tables replace the disposed ones for the next procedure. Their TableName becomes
            ' the table name recorded in the XML.
            Dt_Mast_Item_Batch = New DataTable
            Dt_SyncDt = New DataTable
            Dt_Mast_Item_Batch.TableName = "Hq_Audit_Mast_Item_Batch"
            Dt_SyncDt.TableName = "Hq_Sync_Tran_Dt"

            ' Sp_Hq_BatchDelete returns the audit rows followed by a sync row. Merge_RemoteData
            ' later uses those audit rows to delete matching batches at head office.
            Dr_Rem = Con_Remote_Data.GetValue_Sp("Sp_Hq_BatchDelete", "", "", "")
            Dt_Mast_Item_Batch.Load(Dr_Rem)
            Dt_SyncDt.Load(Dr_Rem)
            Con_Remote_Data.Close()
            'Audit_Mast_Item_Batch
            XML_File_Name = File_Name_Extn
            IsXMLFile_Exist = False
            If File.Exists(Prop_RemoteData_Outlet_XMLDir & Path.DirectorySeparatorChar & "Audit_Mast_Item_Batch" & XML_File_Name) Then
                IsXMLFile_Exist = True
            End If

            If IsXMLFile_Exist = False Then
                Dt_Mast_Item_Batch.DefaultView.ToTable.WriteXml(Prop_RemoteData_Outlet_XMLDir & Path.DirectorySeparatorChar & "Audit_Mast_Item_Batch" & XML_File_Name, XmlWriteMode.WriteSchema, False)
                Execute_Sync_Update("update Sync_Tran set Sync_Ts = @Sync_Value where Sync_Type = @Sync_Type and isnull(@Sync_Value, '') > Sync_Ts", Dt_SyncDt.DefaultView.Item(0).Item("Cur_Ts").ToString, Dt_SyncDt.DefaultView.Item(0).Item("Sync_Type").ToString)
            End If
            Dt_Mast_Item_Batch.Clear()
            Dt_Mast_Item_Batch.Dispose()
            Dt_SyncDt.Clear()
            Dt_SyncDt.Dispose()

            Dt_Mast_Item_Batch = New DataTable
            Dt_SyncDt = New DataTable
            Dt_Mast_Item_Batch.TableName = "Hq_Mast_Indent_Auto"
            Dt_SyncDt.TableName = "Hq_Sync_Tran_Dt"

            Dr_Rem = Con_Remote_Data.GetValue_Sp("Sp_Hq_IndentAuto", "", "", "")
            Dt_Mast_Item_Batch.Load(Dr_Rem)
            Dt_SyncDt.Load(Dr_Rem)
            Con_Remote_Data.Close()
            'Mast_Indent_Auto
            XML_File_Name = File_Name_Extn
            IsXMLFile_Exist = False
            If File.Exists(Prop_RemoteData_Outlet_XMLDir & Path.DirectorySeparatorChar & "Mast_Indent_Auto" & XML_File_Name) Then
                IsXMLFile_Exist = True
            End If

            ' The indent file is written, and its mark advanced, only when the procedure returned
            ' rows. An empty result leaves both untouched.
            If IsXMLFile_Exist = False And Dt_Mast_Item_Batch.DefaultView.Count > 0 Then
                Dt_Mast_Item_Batch.DefaultView.ToTable.WriteXml(Prop_RemoteData_Outlet_XMLDir & Path.DirectorySeparatorChar & "Mast_Indent_Auto" & XML_File_Name, XmlWriteMode.WriteSchema, False)
                Execute_Sync_Update("update Sync_Tran set Sync_Ts = @Sync_Value where Sync_Type = @Sync_Type and isnull(@Sync_Value, '') > Sync_Ts", Dt_SyncDt.DefaultView.Item(0).Item("Cur_Ts").ToString, Dt_SyncDt.DefaultView.Item(0).Item("Sync_Type").ToString)
            End If
            Dt_Mast_Item_Batch.Clear()
            Dt_Mast_Item_Batch.Dispose()
            Dt_SyncDt.Clear()
            Dt_SyncDt.Dispose()

            Dt_Mast_Item_Batch = New DataTable
            Dt_SyncDt = New DataTable
            Dt_Mast_Item_Batch.TableName = "Hq_Mast_Item_Variant_Dtl"
            Dt_SyncDt.TableName = "Hq_Sync_Tran_Dt"

            ' Sp_Hq_Variant returns variant detail rows and a sync row. These are written whenever
            ' no earlier file is waiting.
            Dr_Rem = Con_Remote_Data.GetValue_Sp("Sp_Hq_Variant", "", "", "")
            Dt_Mast_Item_Batch.Load(Dr_Rem)
            Dt_SyncDt.Load(Dr_Rem)
            Con_Remote_Data.Close()
            'Mast_Item_Variant_Dtl
            XML_File_Name = File_Name_Extn
            IsXMLFile_Exist = False
            If File.Exists(Prop_RemoteData_Outlet_XMLDir & Path.DirectorySeparatorChar & "Mast_Item_Variant_Dtl" & XML_File_Name) Then
                IsXMLFile_Exist = True
            End If

            If IsXMLFile_Exist = False Then
                Dt_Mast_Item_Batch.DefaultView.ToTable.WriteXml(Prop_RemoteData_Outlet_XMLDir & Path.DirectorySeparatorChar & "Mast_Item_Variant_Dtl" & XML_File_Name, XmlWriteMode.WriteSchema, False)
                Execute_Sync_Update("update Sync_Tran set Sync_Ts = @Sync_Value where Sync_Type = @Sync_Type and isnull(@Sync_Value, '') > Sync_Ts", Dt_SyncDt.DefaultView.Item(0).Item("Cur_Ts").ToString, Dt_SyncDt.DefaultView.Item(0).Item("Sync_Type").ToString)
            End If
            Dt_Mast_Item_Batch.Clear()
            Dt_Mast_Item_Batch.Dispose()
            Dt_Mast_Item_Batch_Dtl.Clear()
            Dt_Mast_Item_Batch_Dtl.Dispose()
            Dt_SyncDt.Clear()
            Dt_SyncDt.Dispose()
            Dt_Sync_No.Clear()
            Dt_Sync_No.Dispose()

            Dt_Mast_Item_Batch = New DataTable
            Dt_Mast_Item_Batch_Dtl = New DataTable
            Dt_SyncDt = New DataTable
            Dt_Sync_No = New DataTable
            Dt_Mast_Item_Batch.TableName = "Hq_Tran_Sales_Head"
            Dt_Mast_Item_Batch_Dtl.TableName = "Hq_Tran_Sales_Dtl"
            Dt_SyncDt.TableName = "Hq_Sync_Tran_Dt"
            Dt_Sync_No.TableName = "Hq_Sync_Tran_No"

            ' Sp_Hq_Sales returns four sets in this order: the number mark, the sales heads, the
            ' sales details, then the timestamp mark. The Load order here must match it.
            Dr_Rem = Con_Remote_Data.GetValue_Sp("Sp_Hq_Sales", "", "", "")
            Dt_Sync_No.Load(Dr_Rem)
            Dt_Mast_Item_Batch.Load(Dr_Rem)
            Dt_Mast_Item_Batch_Dtl.Load(Dr_Rem)
            Dt_SyncDt.Load(Dr_Rem)
            Con_Remote_Data.Close()
            'Tran_Sales_Head / Tran_Sales_Dtl
            XML_File_Name = File_Name_Extn
            ' The sales files are split by distinct Bill_Date, just like the ledger, so each merge
            ' file holds a single date.
            Dv_Each_Date = New DataView(Dt_Mast_Item_Batch.DefaultView.ToTable(Dt_Mast_Item_Batch.TableName, True, "Bill_Date"), "", "", DataViewRowState.CurrentRows)
            IsXMLFile_Exist = False
            ' The existence flag was reset just above, so this block always runs. Sales files for
            ' a date that is still waiting are overwritten with the newer snapshot.
            If IsXMLFile_Exist = False Then
                For I = 0 To Dv_Each_Date.Count - 1
                    XML_File_Name = Format(Dv_Each_Date.Item(I).Item("Bill_date"), "yyyyMMdd") & File_Name_Extn
                    Dt_Mast_Item_Batch.DefaultView.RowFilter = "Bill_Date = '" & Dv_Each_Date.Item(I).Item("Bill_date") & "'"
                    ' The detail table is filtered on Bill_Date too, so the detail result set must
                    ' include a Bill_Date column.
                    Dt_Mast_Item_Batch_Dtl.DefaultView.RowFilter = "Bill_Date = '" & Dv_Each_Date.Item(I).Item("Bill_date") & "'"
                    Dt_Mast_Item_Batch.DefaultView.ToTable.WriteXml(Prop_RemoteData_Outlet_XMLDir & Path.DirectorySeparatorChar & "Tran_Sales_Head_" & XML_File_Name, XmlWriteMode.WriteSchema, False)
                    Dt_Mast_Item_Batch_Dtl.DefaultView.ToTable.WriteXml(Prop_RemoteData_Outlet_XMLDir & Path.DirectorySeparatorChar & "Tran_Sales_Dtl_" & XML_File_Name, XmlWriteMode.WriteSchema, False)
                Next
                ' Two marks advance for sales. Sync_Max_No takes the numeric Max_No, passed as an
                ' object so it is compared as a number, and Sync_Ts takes Cur_Ts. Each moves only
                ' forward.
                Execute_Sync_Update("update Sync_Tran set Sync_Max_No = @Sync_Value where Sync_Type = @Sync_Type and isnull(@Sync_Value, 0) > Sync_Max_No", Dt_Sync_No.DefaultView.Item(0).Item("Max_No"), Dt_Sync_No.DefaultView.Item(0).Item("Sync_Type").ToString)
                Execute_Sync_Update("update Sync_Tran set Sync_Ts = @Sync_Value where Sync_Type = @Sync_Type and isnull(@Sync_Value, '') > Sync_Ts", Dt_SyncDt.DefaultView.Item(0).Item("Cur_Ts").ToString, Dt_SyncDt.DefaultView.Item(0).Item("Sync_Type").ToString)
            End If

            ' After a successful run, the next collection is due in 30 × 60 × 1000 = 1,800,000 ms,
            ' which is 30 minutes.
            ThreadTimerGetRemoteData.Change(30 * 60 * 1000, 0) 'Restart Timer after iteration
        Catch ex As Exception
            RaiseEvent Status_Hq(Prop_Index, Prop_Remote_Ip_Address, ex.Message)
            ' Any failure, including an empty sync result set, is retried after 5 s instead of 30
            ' minutes.
            ThreadTimerGetRemoteData.Change(5000, 0) 'Restart Timer
        End Try
    End Sub

    ''' <summary>
    ''' Runs only on the data-center site that talks to head office. It points Con_hq at the
    ''' BPartner_Hq catalog and walks each branch folder, loading the files in a fixed order. For
    ''' each file it rebuilds an empty staging table shaped like the target, bulk-copies the file
    ''' into it, merges or deletes through it, and archives the file on success. The first error
    ''' ends the pass, and the timer re-arms for 5 s in every case except the early return.
    ''' </summary>
    Private Sub Merge_RemoteData()
        Dim Outlet_Hq_Sql_IP As String = ""
        Dim Sql As String = String.Empty
        Dim MyErrMsg As String = String.Empty
        Dim RemoteDataXMLDir_Outlet As String = ""
        Dim Di As DirectoryInfo
        Dim N_Files() As FileInfo
        Dim F As FileInfo

        SyncLock Con_Local
        Try
            ' The one-shot or periodic timer is disarmed first, so a pass is never overlapped by
            ' the next one.
            ThreadTimerMergeRemoteData.Change(Timeout.Infinite, Timeout.Infinite)

            ' Other sites return here, and because the timer was just disarmed, they never merge
            ' again.
            If Prop_Local_Outlet_Type = "DC" And Prop_Local_Outlet_Code = Remote_Branch_Code Then
                Outlet_Hq_Sql_IP = Con_Local.GetValue("Select Outlet_Hq_Sql_IP from Info_Outlet with (nolock) where Outlet_Status = 1") & ""
            Else
                Exit Sub
            End If

            With Con_hq
                .Close()
                ' Con_Hq is reopened on every pass. Merge_Temp_Data also builds its bulk-copy
                ' connection from this same connection string.
                .ServerConnection = "Data Source=" & Outlet_Hq_Sql_IP & ";Initial Catalog=" & "BPartner_Hq" & ";User ID=sa;Password=" & Con_Local.Password
                .Open()
            End With

            ' Branches are processed in list order. An exception in one branch ends the pass, and
            ' the branches after it wait for the next pass.
            For n As Integer = 0 To Prop_Branch_List.Count - 1
                RemoteDataXMLDir_Outlet = Prop_RemoteData_XMLDir & Path.DirectorySeparatorChar & "Out_" & Prop_Branch_List.Item(n).Item("Branch_Code")
                Di = New DirectoryInfo(RemoteDataXMLDir_Outlet)
                ' A branch folder that does not exist makes GetFiles throw. A folder holding only
                ' the Archive subfolder has no files, so it is skipped.
                If Di.GetFiles.Count > 0 Then
                    N_Files = Di.GetFiles("Mast_Item_Batch.xml", SearchOption.TopDirectoryOnly)

                    For Each F In N_Files
                        ' Dropping the staging table and recreating it with a SELECT INTO whose
                        ' condition can never be true gives each file an empty table with the
                        ' target's current columns. Rows from the previous file therefore cannot
                        ' leak into this merge.
                        Sql = "IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[Hq_Mast_Item_Batch]') AND type in (N'U')) Drop Table Hq_Mast_Item_Batch"
                        Con_hq.Execute(Sql)
                        Sql = "Select * into Hq_Mast_Item_Batch from Mast_Item_Batch where 1 = -1"
                        Con_hq.Execute(Sql)
                        ' The bulk copy runs on its own connection before Merge_Data opens its
                        ' transaction. The staged rows are therefore committed even when the merge
                        ' later rolls back, and the next file's drop removes them.
                        Merge_Temp_Data(F.FullName, "Hq_Mast_Item_Batch")
                        ' Batches are matched on outlet and batch code. Batch_Item_Code being NULL
                        ' after the join marks a batch as new. Nothing is deleted, because the
                        ' file is a running update and not a full replacement.
                        MyErrMsg = Merge_Data("Hq_Mast_Item_Batch", "Mast_Item_Batch", "Batch_Outlet_Code", "Batch_Outlet_Code, Batch_Code", "Batch_Item_Code", "", False)
                        If MyErrMsg = "" Then
                            Archive_Data(F.FullName)
                        Else
                            ' A non-empty merge message is raised as an error. This jumps to the
                            ' catch, and the file stays in place to be retried on the next pass.
                            Err.Raise(1000, New Exception(MyErrMsg))
                        End If
                    Next

                    N_Files = Di.GetFiles("Mast_Item_Batch_Dtl.xml", SearchOption.TopDirectoryOnly)
                    For Each F In N_Files
                        Sql = "IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[Hq_Mast_Item_Batch_Dtl]') AND type in (N'U')) Drop Table Hq_Mast_Item_Batch_Dtl"
                        Con_hq.Execute(Sql)
                        Sql = "Select * into Hq_Mast_Item_Batch_Dtl from Mast_Item_Batch_Dtl where 1 = -1"
                        Con_hq.Execute(Sql)
                        Merge_Temp_Data(F.FullName, "Hq_Mast_Item_Batch_Dtl")
                        MyErrMsg = Merge_Data("Hq_Mast_Item_Batch_Dtl", "Mast_Item_Batch_Dtl", "BatchDtl_Outlet_Code", "BatchDtl_Outlet_Code, BatchDtl_Code", "BatchDtl_Item_Code", "", False)
                        If MyErrMsg = "" Then
                            Archive_Data(F.FullName)
                        Else
                            Err.Raise(1000, New Exception(MyErrMsg))
                        End If
                    Next

                    ' Each ledger file covers one date. Merge_Data with IsDelete True treats the
                    ' file as the complete set for that outlet and date, and removes head-office
                    ' rows that the file no longer contains.
                    N_Files = Di.GetFiles("Tran_Stock_Ledger*.xml", SearchOption.TopDirectoryOnly)
                    For Each F In N_Files

                        Sql = "IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[Hq_Tran_Stock_Ledger]') AND type in (N'U')) Drop Table Hq_Tran_Stock_Ledger"
                        Con_hq.Execute(Sql)
                        Sql = "Select * into Hq_Tran_Stock_Ledger from Tran_Stock_Ledger where 1 = -1"
                        Con_hq.Execute(Sql)
                        Merge_Temp_Data(F.FullName, "Hq_Tran_Stock_Ledger")
                        MyErrMsg = Merge_Data("Hq_Tran_Stock_Ledger", "Tran_Stock_Ledger", "StkLed_Outlet_Code", "StkLed_Outlet_Code, StkLed_Tran_Dt, StkLed_Tran_Type, StkLed_BatchDtl_Code", "StkLed_Tran_Dt", "StkLed_Tran_Dt", True)
                        If MyErrMsg = "" Then
                            Archive_Data(F.FullName)
                        Else
                            Err.Raise(1000, New Exception(MyErrMsg))
                        End If
                    Next

                    N_Files = Di.GetFiles("Audit_Mast_Item_Batch.xml", SearchOption.TopDirectoryOnly)
                    For Each F In N_Files

                        Sql = "IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[Hq_Audit_Mast_Item_Batch]') AND type in (N'U')) Drop Table Hq_Audit_Mast_Item_Batch"
                        Con_hq.Execute(Sql)
                        Sql = "Select * into Hq_Audit_Mast_Item_Batch from Audit_Mast_Item_Batch where 1 = -1"
                        Con_hq.Execute(Sql)
                        Merge_Temp_Data(F.FullName, "Hq_Audit_Mast_Item_Batch")
                        ' Audit rows are not merged. Remove_Batch_Data deletes head-office batches
                        ' whose outlet, batch code and item code appear in the audit file.
                        MyErrMsg = Remove_Batch_Data("Hq_Audit_Mast_Item_Batch", "Mast_Item_Batch", "Batch_Outlet_Code, Batch_Code, Batch_Item_Code")
                        If MyErrMsg = "" Then
                            Archive_Data(F.FullName)
                        Else
                            Err.Raise(1000, New Exception(MyErrMsg))
                        End If
                    Next

                    N_Files = Di.GetFiles("Mast_Indent_Auto.xml", SearchOption.TopDirectoryOnly)
                    For Each F In N_Files


                        Sql = "IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[Hq_Mast_Indent_Auto]') AND type in (N'U')) Drop Table Hq_Mast_Indent_Auto"
                        Con_hq.Execute(Sql)
                        Sql = "Select * into Hq_Mast_Indent_Auto from Mast_Indent_Auto where 1 = -1"
                        Con_hq.Execute(Sql)
                        Merge_Temp_Data(F.FullName, "Hq_Mast_Indent_Auto")
                        ' Indent rows are upserted on outlet and item code, and no rows are
                        ' deleted.
                        MyErrMsg = Merge_Data("Hq_Mast_Indent_Auto", "Mast_Indent_Auto", "Outlet_Code", "Outlet_Code, Item_Code", "Item_Code", "", False)
                        If MyErrMsg = "" Then
                            Archive_Data(F.FullName)
                        Else
                            Err.Raise(1000, New Exception(MyErrMsg))
                        End If
                    Next

                    N_Files = Di.GetFiles("Mast_Item_Variant_Dtl.xml", SearchOption.TopDirectoryOnly)
                    For Each F In N_Files


                        Sql = "IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[Hq_Mast_Item_Variant_Dtl]') AND type in (N'U')) Drop Table Hq_Mast_Item_Variant_Dtl"
                        Con_hq.Execute(Sql)
                        Sql = "Select * into Hq_Mast_Item_Variant_Dtl from Mast_Item_Variant_Dtl where 1 = -1"
                        Con_hq.Execute(Sql)
                        Merge_Temp_Data(F.FullName, "Hq_Mast_Item_Variant_Dtl")
                        ' Variant rows are upserted on outlet and variant code, and no rows are
                        ' deleted.
                        MyErrMsg = Merge_Data("Hq_Mast_Item_Variant_Dtl", "Mast_Item_Variant_Dtl", "Var_Outlet_Code", "Var_Outlet_Code, Var_Code", "Var_Item_Code", "", False)
                        If MyErrMsg = "" Then
                            Archive_Data(F.FullName)
                        Else
                            Err.Raise(1000, New Exception(MyErrMsg))
                        End If
                    Next

                    N_Files = Di.GetFiles("Tran_Sales_Head*.xml", SearchOption.TopDirectoryOnly)
                    For Each F In N_Files


                        Sql = "IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[Hq_Tran_Sales_Head]') AND type in (N'U')) Drop Table Hq_Tran_Sales_Head"
                        Con_hq.Execute(Sql)
                        Sql = "Select * into Hq_Tran_Sales_Head from Tran_Sales_Head where 1 = -1"
                        Con_hq.Execute(Sql)
                        Merge_Temp_Data(F.FullName, "Hq_Tran_Sales_Head")
                        ' Sales head files replace that outlet's heads for the file's single
                        ' Bill_Date. Heads missing from the file are deleted, and the rest are
                        ' inserted or updated.
                        MyErrMsg = Merge_Data("Hq_Tran_Sales_Head", "Tran_Sales_Head", "Bill_Outlet_Code", "Bill_Outlet_Code, Bill_Date, Bill_Book_Type, Bill_No", "Bill_Date", "Bill_Date", True)
                        If MyErrMsg = "" Then
                            Archive_Data(F.FullName)
                        Else
                            Err.Raise(1000, New Exception(MyErrMsg))
                        End If
                    Next

                    N_Files = Di.GetFiles("Tran_Sales_Dtl*.xml", SearchOption.TopDirectoryOnly)
                    For Each F In N_Files


                        Sql = "IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[Hq_Tran_Sales_Dtl]') AND type in (N'U')) Drop Table Hq_Tran_Sales_Dtl"
                        Con_hq.Execute(Sql)
                        Sql = "Select * into Hq_Tran_Sales_Dtl from Tran_Sales_Dtl where 1 = -1"
                        Con_hq.Execute(Sql)
                        Merge_Temp_Data(F.FullName, "Hq_Tran_Sales_Dtl")
                        ' Sales detail files do the same on the full seven-column line key. Lines
                        ' dropped at the outlet therefore disappear from head office for that
                        ' date.
                        MyErrMsg = Merge_Data("Hq_Tran_Sales_Dtl", "Tran_Sales_Dtl", "Bill_Outlet_Code", "Bill_Outlet_Code, Bill_Date, Bill_Book_Type, Bill_Batch_Code, Bill_Item_Code, Bill_No, Bill_Sno", "Bill_Date", "Bill_Date", True)
                        If MyErrMsg = "" Then
                            Archive_Data(F.FullName)
                        Else
                            Err.Raise(1000, New Exception(MyErrMsg))
                        End If
                    Next

                End If
            Next

        Catch ex As Exception
            RaiseEvent Status_Hq(Prop_Index, Prop_Remote_Ip_Address, ex.Message)
            ThreadTimerMergeRemoteData.Change(5000, 0) 'Restart Timer
        End Try

        ' This line runs after a successful pass and after the catch alike. The merge therefore
        ' repeats 5 s later unless the early Exit Sub was taken.
        ThreadTimerMergeRemoteData.Change(5000, 0) 'Restart Timer

        End SyncLock
    End Sub

    ''' <summary>
    ''' Moves a merged file into an Archive subfolder next to it. File.Move throws when the target
    ''' already exists, so any earlier archived copy with the same name is deleted first.
    ''' File.Delete does nothing when there is no such copy.
    ''' </summary>
    Private Sub Archive_Data(ByVal Xml_File_Name As String)
        Dim dir_Arc As String = ""
        dir_Arc = Path.GetDirectoryName(Xml_File_Name)
        dir_Arc = dir_Arc & Path.DirectorySeparatorChar & "Archive"

        If Directory.Exists(dir_Arc) = False Then
            Directory.CreateDirectory(dir_Arc)
        End If

        File.Delete(dir_Arc & Path.DirectorySeparatorChar & Path.GetFileName(Xml_File_Name))
        File.Move(Xml_File_Name, dir_Arc & Path.DirectorySeparatorChar & Path.GetFileName(Xml_File_Name))
    End Sub

    ''' <summary>
    ''' Loads an XML file written with an embedded schema into a DataTable. It then bulk-copies the
    ''' rows into the named staging table over a fresh connection built from Con_hq's connection
    ''' string.
    ''' </summary>
    Private Sub Merge_Temp_Data(ByVal Xml_File_Name As String, ByVal Dest_Table_Name As String)
        Using MyConn As New SqlConnection(Con_hq.ServerConnection)
            Dim MyTable As New DataTable
            Dim D_Start As Integer = 0

            'XML Files
            MyTable.ReadXml(Xml_File_Name)
            MyConn.Open()
            Using sqlBulk As SqlBulkCopy = New SqlBulkCopy(MyConn)
                sqlBulk.DestinationTableName = Dest_Table_Name
                ' Each column is mapped by name to the column of the same name. Column order in
                ' the file therefore does not matter, but a file column that the staging table
                ' lacks makes WriteToServer fail.
                For I = 0 To MyTable.Columns.Count - 1
                    sqlBulk.ColumnMappings.Add(MyTable.Columns.Item(I).ColumnName, MyTable.Columns.Item(I).ColumnName)
                Next
                sqlBulk.WriteToServer(MyTable)
            End Using
            MyTable.Dispose()
            MyConn.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Merges a staging table into its target inside one Con_hq transaction. It inserts unmatched
    ''' source rows, overwrites every column of matched rows, and optionally deletes target rows
    ''' within the source's outlet and delete-field scope that are absent from the source. It
    ''' returns an empty string on success, or the error message after rolling back.
    ''' </summary>
    Private Function Merge_Data(ByVal Source_TableName As String, ByVal Dest_TableName As String, ByVal OutletField As String, ByVal FieldList As String, ByVal Null_Field As String, ByVal Delete_Field As String, ByVal IsDelete As Boolean) As String
        Dim Update_Condition As String = ""
        Dim Dv_From As New DataView
        Dim Sql As String = ""

        Try
            ' The join condition is built from FieldList. For example, "Outlet_Code, Item_Code"
            ' becomes "S.Outlet_Code = D.Outlet_Code and S.Item_Code = D.Item_Code".
            For Field_No As Integer = 0 To FieldList.Split(",").ToArray.Count - 1
                If Update_Condition <> "" Then
                    Update_Condition = Update_Condition & " and "
                End If
                Update_Condition = Update_Condition & "S." & FieldList.Split(",").ToArray()(Field_No).Trim & " = D." & FieldList.Split(",").ToArray()(Field_No).Trim
            Next

            Con_hq.Remove_DataTable("Merge_Data")
            ' An empty select of the target supplies its column list for the SET clause below.
            ' Only the structure is needed, so no rows are read.
            Con_hq.Fill_DataSet("Select * from " & Dest_TableName & " where 1=-1", "Merge_Data")
            Dv_From = New DataView(Con_DataSet.Tables("Merge_Data"), "", "", DataViewRowState.CurrentRows)
        Catch ex As Exception
            RaiseEvent Status_Hq(Prop_Index, Prop_Remote_Ip_Address, ex.Message)
            Return ex.Message
        End Try

        Try
            Con_hq.Open()
            Con_hq.BeginTransaction()

            'Insert Operation
            Sql = "Insert into " & Dest_TableName
            ' The left join keeps only source rows with no target match. Null_Field must be a
            ' target column that is never NULL in stored rows, otherwise matched rows would be
            ' inserted again.
            Sql = Sql & " Select S.* from " & Source_TableName & " S"
            Sql = Sql & " left outer join " & Dest_TableName & " D on " & Update_Condition
            Sql = Sql & " where D." & Null_Field & " is null"
            Con_hq.Execute(Sql)

            'Update Operation
            Sql = "Update " & Dest_TableName
            ' Every target column is assigned from the same-named source column, keys included.
            ' The source table therefore has to contain every target column, which the SELECT INTO
            ' staging copy provides.
            Sql = Sql & " set "
            For Field_No As Integer = 0 To Dv_From.ToTable.Columns.Count - 1
                If Field_No > 0 Then
                    Sql = Sql & ", "
                End If
                Sql = Sql & Dv_From.ToTable.Columns(Field_No).ColumnName & " = S." & Dv_From.ToTable.Columns(Field_No).ColumnName
            Next
            Sql = Sql & " from " & Source_TableName & " S"
            ' The condition is upper-cased and each D. is replaced with the target name. For
            ' example, "S.Item_Code = D.Item_Code" against Mast_Indent_Auto becomes "S.ITEM_CODE =
            ' Mast_Indent_Auto.ITEM_CODE".
            Sql = Sql & " where " & Replace(Update_Condition.ToUpper, "D.".ToUpper, Dest_TableName & ".")
            Con_hq.Execute(Sql)

            ' The delete scope comes from the first staging row's outlet value and, when
            ' Delete_Field is given, its date value. This assumes one outlet and one date per
            ' file, for example outlet 7 on date X, where only rows of outlet 7 on X with no
            ' source match are removed.
            If IsDelete = True Then
                'Delete Operation
                Sql = "Delete D from " & Dest_TableName & " D"
                Sql = Sql & " left outer join " & Source_TableName & " S on " & Update_Condition
                ' When the staging table is empty, the subquery returns NULL and the equality is
                ' never true, so nothing is deleted.
                Sql = Sql & " where D." & OutletField & " = (select top 1 " & OutletField & " from " & Source_TableName & ")"
                If Delete_Field <> "" Then
                    Sql = Sql & " and D." & Delete_Field & " = (select top 1 " & Delete_Field & " from " & Source_TableName & ")"
                End If
                Sql = Sql & " and S." & Null_Field & " is null"
                Con_hq.Execute(Sql)

            End If

            Con_hq.CommitTransaction()

        Catch ex As Exception
            ' All three statements are rolled back together. The caller sees the message and
            ' leaves the file unarchived.
            Con_hq.RollBack()
            RaiseEvent Status_Hq(Prop_Index, Prop_Remote_Ip_Address, ex.Message)
            Return ex.Message
        End Try

        Return ""
    End Function


    ''' <summary>
    ''' Deletes from the target every row that matches a staging row on all the listed fields,
    ''' inside one Con_hq transaction. It returns an empty string on success, or the error message
    ''' after rolling back.
    ''' </summary>
    Private Function Remove_Batch_Data(ByVal Source_TableName As String, ByVal Dest_TableName As String, ByVal FieldList As String) As String
        Dim Update_Condition As String = ""
        Dim Dv_From As New DataView
        Dim Sql As String = ""

        Try
            For Field_No As Integer = 0 To FieldList.Split(",").ToArray.Count - 1
                If Update_Condition <> "" Then
                    Update_Condition = Update_Condition & " and "
                End If
                Update_Condition = Update_Condition & "S." & FieldList.Split(",").ToArray()(Field_No).Trim & " = D." & FieldList.Split(",").ToArray()(Field_No).Trim
            Next

            Con_hq.Remove_DataTable("Merge_Data")
            Con_hq.Fill_DataSet("Select * from " & Dest_TableName & " where 1=-1", "Merge_Data")
            Dv_From = New DataView(Con_DataSet.Tables("Merge_Data"), "", "", DataViewRowState.CurrentRows)
        Catch ex As Exception
            RaiseEvent Status_Hq(Prop_Index, Prop_Remote_Ip_Address, ex.Message)
            Return ex.Message
        End Try

        Try
            Con_hq.Open()
            Con_hq.BeginTransaction()

            ' An inner join limits the delete to target rows that have an exact key match in the
            ' staging table. Keys with no match are ignored.
            Sql = "Delete D from " & Dest_TableName & " D"
            Sql = Sql & " inner join " & Source_TableName & " S on " & Update_Condition
            Con_hq.Execute(Sql)

            Con_hq.CommitTransaction()

        Catch ex As Exception
            Con_hq.RollBack()
            RaiseEvent Status_Hq(Prop_Index, Prop_Remote_Ip_Address, ex.Message)
            Return ex.Message
        End Try

        Return ""
    End Function
    ''' <summary>
    ''' Inserts every row of Tmp_Dv into a local table. It builds one INSERT per row from the local
    ''' table's own column list, writes any Ts column as getdate(), and reports progress as a row
    ''' count.
    ''' </summary>
    Private Sub Insert_Data(ByVal Tmp_Dv As DataView, ByVal Table_Name As String)
        Dim Dv As New DataView
        Dim Field_List As String = String.Empty
        Dim Field_Value_List As String = String.Empty

        ' An empty select of the local table gives the column list. Every local column must
        ' therefore also exist in Tmp_Dv, because values are looked up there by the same name.
        Sql = "Select * from " & Table_Name & " with (nolock) where 1 = -1"
        Con_Local.Remove_DataTable(Table_Name & "_" & Prop_Index)
        Con_Local.Fill_DataSet(Sql, Table_Name & "_" & Prop_Index)
        Dv = New DataView(Con_DataSet.Tables(Table_Name & "_" & Prop_Index), "", "", DataViewRowState.CurrentRows)
        For Iteration = 0 To Tmp_Dv.Count - 1
            Field_List = String.Empty
            Field_Value_List = String.Empty
            For Col_No = 0 To Dv.Table.Columns.Count - 1
                If Field_List <> String.Empty Then
                    Field_List = Field_List & ", "
                    Field_Value_List = Field_Value_List & ", "
                End If
                ' The Ts column is always stamped with the local server's time, whatever value the
                ' source row holds.
                If Dv.Table.Columns(Col_No).ColumnName.ToUpper = "TS".ToUpper Then
                    Field_List = Field_List & "Ts"
                    Field_Value_List = Field_Value_List & "getdate()"
                Else
                    Field_List = Field_List & Dv.Table.Columns(Col_No).ColumnName
                    ' DBNull becomes NULL. Every other value is sent as a quoted string with
                    ' embedded quotes doubled, and SQL Server converts it to the column's type.
                    Field_Value_List = Field_Value_List & If(IsDBNull(Tmp_Dv(Iteration).Item(Dv.Table.Columns(Col_No).ColumnName)), "NULL", "'" & Tmp_Dv(Iteration).Item(Dv.Table.Columns(Col_No).ColumnName).ToString.Replace("'", "''") & "'")
                End If
            Next

            Sql = "Insert into " & Table_Name & "(" & Field_List & ") values (" & Field_Value_List & ")"
            Con_Local.Execute(Sql)

            ' Progress is reported as position over total, for example "3/10" after the third of
            ' ten rows.
            RaiseEvent Status_Hq(Prop_Index, Prop_Remote_Ip_Address, CStr(Iteration + 1) & "/" & Tmp_Dv.Count)
        Next
    End Sub

    ''' <summary>
    ''' Copies the arguments into the shared notification object and inserts it through Con_Local.
    ''' The returned string is empty on success, and callers throw when it is not.
    ''' </summary>
    Private Function Insert_Notify_Transaction(ByVal Notify_Tran As Cls_Notify_Transaction, ByVal Row_No As Integer, ByVal Source_Outlet_Code As Long, ByVal Sto_No As Long, ByVal Tran_Type As String, ByVal Tran_Status As String, ByVal Action_Taken As Integer) As String

        With Notify_Tran
            .Notify_Outlet_Code = Val(Source_Outlet_Code)
            .Notify_Tran_No = Val(Sto_No)
            .Notify_Action_Taken = Action_Taken
            .Notify_Status = Tran_Status
            .Notify_Tran_Type = Tran_Type
            Return .Insert_Notification(Con_Local)
        End With

    End Function

    ''' <summary>
    ''' Fills the shared Oms notification object with source outlet, target outlet, document number,
    ''' type, status and action flag, then inserts it through Con_Local. Callers treat a non-empty
    ''' return as an error.
    ''' </summary>
    Private Function Insert_Oms_Notify_Transaction(ByVal Notify_Tran As Cls_Oms_Notify_Transaction, ByVal Row_No As Integer, ByVal Source_Outlet_Code As Long, ByVal To_Outlet_Code As Long, ByVal Sto_No As Long, ByVal Tran_Type As String, ByVal Tran_Status As String, ByVal Action_Taken As Integer) As String

        With Notify_Tran
            .Notify_Source_Outlet_Code = Val(Source_Outlet_Code)
            .Notify_To_Outlet_Code = Val(To_Outlet_Code)
            .Notify_Tran_No = Val(Sto_No)
            .Notify_Action_Taken = Action_Taken
            .Notify_Status = Tran_Status
            .Notify_Tran_Type = Tran_Type
            Return .Insert_Notification(Con_Local)
        End With

    End Function

    ''' <summary>
    ''' Creates or overwrites the file and writes Data followed by a line break.
    ''' </summary>
    Private Sub Write_Text_File(ByVal strFile As String, ByVal Data As String)
        Dim Wr_Txt_File As StreamWriter
        Wr_Txt_File = File.CreateText(strFile)
        Wr_Txt_File.WriteLine(Data)
        Wr_Txt_File.Close()
        Wr_Txt_File.Dispose()
    End Sub

    ''' <summary>
    ''' Runs one parameterised sync statement on a new connection built from Con_Remote_Data's
    ''' connection string. Both the value and the type are passed as parameters, and Sync_Value is
    ''' an object so it can carry text or a number.
    ''' </summary>
    Private Sub Execute_Sync_Update(ByVal Sync_Sql As String, ByVal Sync_Value As Object, ByVal Sync_Type As String)
        Using MyConn As New SqlConnection(Con_Remote_Data.ServerConnection)
            Using Cmd As New SqlCommand(Sync_Sql, MyConn)
                Cmd.Parameters.AddWithValue("@Sync_Value", Sync_Value)
                Cmd.Parameters.AddWithValue("@Sync_Type", Sync_Type)
                MyConn.Open()
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Class
