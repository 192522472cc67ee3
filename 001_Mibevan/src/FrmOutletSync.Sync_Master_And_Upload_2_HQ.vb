' Pulls master data from the HQ server into the local database and pushes local data up to HQ, one
' table per row of the Dgv_Status grid. Each grid row provides the API name, table, SQL, key and
' flag columns that Cls_Sync_Data needs. Both routines run every row inside one local transaction
' and turn any returned error text into an exception, so the whole pass commits or rolls back
' together. Dgv_Satus_RowNo is shared state that tells the status handlers which row is being
' processed.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Net.NetworkInformation
Imports Newtonsoft.Json
Imports ZendeNo
Partial Public Class FrmOutletSync
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes the HQ server address after Outlet_Sync_Master opens the HQ connection.
    ''' </summary>
    Friend WithEvents Hq_Source As New Label

    ''' <summary>
    ''' Set to the current grid row before Sync_Status is raised for that row, and left at the last
    ''' row reached.
    ''' </summary>
    Dim Dgv_Satus_RowNo As Integer

    ''' <summary>
    ''' Connects to the BPartner database on the server named by the active outlet row, downloads
    ''' every grid row's table, then updates reference numbers before committing.
    ''' </summary>
    Private Sub Outlet_Sync_Master()
        Dim My_Sync As New Cls_RegisterIni
        Dim My_New_Sync_Data As New Cls_Sync_Data

        Dim DbName, Db, Db_Source As String
        Dim FlxDtaDebug As New DataView

        Try

            Db = "BPartner"
            ' The sa password of this installation's own server (Register.ini).
            DbName = My_Sync.Get_Server_Password
            ' Adding "" turns a Nothing result, such as when no outlet is active, into an empty
            ' string.
            Db_Source = Con.GetValue("Select Outlet_Hq_Sql_IP from Info_Outlet with (nolock) where Outlet_Status = 1") & ""

            Con_Hq.Build_Connection_String(Db_Source, Db, DbName, "")
            Con_Hq.Build_Connection_Server_DataSource(Db_Source)
            Con_Hq.Open()
            Hq_Source.Text = Db_Source

            ' Gives the form a chance to repaint before the long sync loop blocks the UI thread.
            System.Windows.Forms.Application.DoEvents()

            Dim Err_Desc As String

            With My_New_Sync_Data
                .Sync_Db_Connection = Con
                .Sync_Hq_Connection = Con_Hq
                ' Mid from position 3 drops the first two characters, so "AB1234" becomes "1234".
                .Sync_ShopID = Mid(MyLic.License_Customer_Id, 3)
                .Sync_CRM_URL = MyApi.API_Crm_URL

                AddHandler .Status, AddressOf Sync_Status
                AddHandler .Local_Identification, AddressOf Sync_Local_Identification
            End With
            Con.Open()
            ' The transaction starts only after the handlers are wired, so it covers every row
            ' download and the reference update together.
            Con.BeginTransaction()

            With Me.Dgv_Status
                For Counter As Integer = 0 To .RowCount - 1
                    Dgv_Satus_RowNo = Counter
                    Sync_Status("Started")

                    Err_Desc = My_New_Sync_Data.Centralized_CRM_Download(Counter, .Item(FlexSync_Api_Name, Counter).value, .Item(FlexSync_Table_Name, Counter).value, .Item(FlexSync_Table_SQL, Counter).value, .Item(FlexSync_Table_Pk, Counter).value,
                                                                         .Item(FlexSync_Table_Exception, Counter).value, New DataView, 0, "", "", "", "", .Item(FlexSync_Table_Ts, Counter).value, CInt(Val(.Item(FlexSync_Table_Is_Restrict_Update, Counter).value)),
                                                                         CInt(Val(.Item(FlexSync_Table_Is_HQ, Counter).value)), Val(.Item(FlexSync_Table_Is_Parent, Counter).value) <> 0,
                                                                         .Item(FlexSync_Table_Response, Counter).value, .Item(FlexSync_Table_Response_query, Counter).value)
                    ' A non-empty error stops the loop and skips the remaining rows, sending
                    ' control to the rollback.
                    If Err_Desc <> String.Empty Then Throw New Exception(Err_Desc)
                    Sync_Status("Success")
                Next
            End With

            ' Runs only after every row has downloaded without error.
            Err_Desc = My_New_Sync_Data.Centralized_Update_Ref_Number()
            If Err_Desc <> String.Empty Then Throw New Exception(Err_Desc)

            Con.CommitTransaction()

        Catch ex As Exception
            Con.RollBack()
            ShowErrorMsg(Me.Name, "Outlet_Sync_Master", ex, "", MsgBoxStyle.Critical)
        Finally
            ' The HQ connection is closed whether the sync succeeded or failed.
            Con_Hq.Close()
        End Try

    End Sub
    'Upload To HQ
    Private Sub Upload_2_HQ()
        ' Repeats the download flow, but calls Centralized_CRM_Upload with a smaller set of grid
        ' columns and has no reference-number step.
        Dim My_New_Sync_Data As New Cls_Sync_Data
        Dim My_Sync As New Cls_RegisterIni

        Dim DbName, Db, Db_Source As String
        Dim FlxDtaDebug As New DataView

        Try

            System.Windows.Forms.Application.DoEvents()

            With My_New_Sync_Data
                .Sync_Db_Connection = Con
                .Sync_Hq_Connection = Con_Hq
                .Sync_ShopID = Mid(MyLic.License_Customer_Id, 3)
                .Sync_CRM_URL = MyApi.API_Crm_URL

                AddHandler .Status, AddressOf Sync_Status
                AddHandler .Local_Identification, AddressOf Sync_Local_Identification
            End With
            Con.Open()
            Con.BeginTransaction()

            With Me.Dgv_Status
                Dim Err_Desc As String
                For Counter As Integer = 0 To .RowCount - 1
                    Dgv_Satus_RowNo = Counter
                    Sync_Status("Started")

                    Err_Desc = My_New_Sync_Data.Centralized_CRM_Upload(Counter, .Item(FlexSync_Api_Name, Counter).value, .Item(FlexSync_Table_Name, Counter).value, .Item(FlexSync_Table_SQL, Counter).value, .Item(FlexSync_Table_Pk, Counter).value,
                                                                       .Item(FlexSync_Table_Ts, Counter).value, CInt(Val(.Item(FlexSync_Table_Is_HQ, Counter).value)),
                                                                       Val(.Item(FlexSync_Table_Is_Parent, Counter).value) <> 0, .Item(FlexSync_Table_Response, Counter).value)
                    If Err_Desc <> String.Empty Then Throw New Exception(Err_Desc)

                    Sync_Status("Success")
                Next
            End With

            ' Reached only if every row uploaded, so one failed row undoes all earlier rows.
            Con.CommitTransaction()

        Catch ex As Exception
            Con.RollBack()
            ShowErrorMsg(Me.Name, "Upload_2_HQ", ex, "", MsgBoxStyle.Critical)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Shows Mobile as an error with two buttons, and opens the raw Message text for inspection
    ''' when the answer is No.
    ''' </summary>
    Sub Sync_Local_Identification(ByVal Mobile As String, ByVal Message As String)
        Dim Ans As MsgBoxResult = Bp_Confirm(Mobile, "Error", MessageBoxIcon.Error, 1, "&Ok", "&Show_Data")

        If Ans = MsgBoxResult.No Then Bp_UserInput("Data", MessageBoxIcon.Information, "Header & Json", "Json : " & vbLf & Message, True)
    End Sub
End Class
