' Menu handlers on the main MDI window open the branch screens and reports. Nearly every handler
' follows one pattern. The numeric menu id becomes a string tag, and ChkIfFormOpen is asked
' whether a window with that tag is already open. If it is not, a new form is tagged, given a
' transaction or report type, made a maximized MDI child and shown without blocking. The loyalty
' upload instead runs as a modal dialog and is disposed when it closes, while the branch login
' switches the Con connection to an outlet server and then rebuilds the menus.
Imports Newtonsoft.Json
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Net.Mail

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Central Loyalty"

    ''' <summary>
    ''' Runs the outlet sync form in its CRM upload mode as a modal dialog rather than an MDI child,
    ''' so the call blocks until the user closes it, and the form is disposed right after.
    ''' </summary>
    Public Sub Mnu_CentralizedLoyalty_Upload(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmOutletSync
        Dim _MenuTag As String
        Try
            ' The configuration flag gates the whole action; when it is off the user sees a
            ' critical error and no form is shown.
            If Cfg_Centralized_Loyalty = False Then
                Mod_Message.ShowErrorMsg(Me.Name, "", New Exception("Upload cannot be done - Centralized loyalty is diabled"), "", MsgBoxStyle.Critical)
                Exit Sub
            End If
            ' The menu id as text is the tag ChkIfFormOpen looks for; a True result means a window
            ' for this menu is already open, and the handler returns without ever showing the
            ' instance it just created.
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            ' The action is set before ShowDialog so the dialog already knows which sync action to
            ' run when it loads.
            Frm_Obj.Outlet_Sync_Action = FrmOutletSync.OutletSync_Action.OutletSync_Action_Upload_CRM
            Frm_Obj.ShowDialog()
            ' Dispose is needed here because Windows Forms hides, rather than disposes, a form
            ' closed after ShowDialog.
            Frm_Obj.Dispose()
        Catch ex As Exception
            ' Any exception from the check or the dialog is reported through ShowErrorMsg with
            ' this window's name and a label string, and the handler then returns normally.
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_CentralizedLoyalty_Download", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


#End Region

#Region "Indent Request"


    ''' <summary>
    ''' Opens the reorder screen in indent-request mode; the same form class also serves the outlet
    ''' reorder and repack scheduler menus, told apart only by Transaction_Type and, for the outlet
    ''' reorder, by Is_Outlet.
    ''' </summary>
    Public Sub Mnu_IndentRequest_Branch(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmReorder
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            ' Making the form an MDI child keeps it inside the main frame, and maximizing it fills
            ' the client area.
            Frm_Obj.MdiParent = Me
            Frm_Obj.WindowState = FormWindowState.Maximized
            ' Transaction_Type is assigned before Show so the form already has it when its Load
            ' event runs on first display.
            Frm_Obj.Transaction_Type = ClsTransaction.Transaction.Nt_IndentRequest
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_IndentRequest_Branch", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Login Branch"

    ''' <summary>
    ''' Lets the user pick a branch from Mast_Branch and points the Con connection at that branch's
    ''' server; only when the connection opens and the version check passes is the outlet login flag
    ''' set and the menu rebuilt.
    ''' </summary>
    Public Sub Mnu_Branch_Login(ByVal Menu_Id As Integer)
        Dim Lov_Obj As New Cls_Lov
        Dim _Server_IP As String = String.Empty
        Dim _Server_Login_Id As String = String.Empty
        Dim _Server_Login_Pwd As String = String.Empty
        Dim _Current_Row As DataGridViewRow = Nothing
        Try
            Dim _Reg_obj As New ZendeNo.Cls_RegisterIni
            ' The login name is fixed while the password comes from the register settings object,
            ' so every branch is reached with the same credentials.
            _Server_Login_Id = "BPartner"
            _Server_Login_Pwd = _Reg_obj.Get_Server_Password
            With Lov_Obj
                .Visible = False
                ' The query returns two columns, and the caption and width lists below are
                ' positional, so the IP column gets an empty caption and a width of 0 while
                ' staying readable from the chosen row.
                .Sql_Query = "Select Branch_Name, Branch_IP from Mast_Branch"
                .Column_Caption = "Name,"
                .Column_Width = "1,0"
                .Column_Sort = "Branch_Name"
                .Column_Sort_Order = ""
                .DataTableName = "Branch_Login"
                .Title = "Outlet Login"
                .Allow_AlternateColour = True
                ' The picker is sized to 40% of the client height and 50% of the client width,
                ' then centred; for a client area 800 high and 1000 wide it is 320 by 500, placed
                ' at top 240 and left 250.
                .Height = Me.ClientSize.Height * 0.4
                .Width = Me.ClientSize.Width * 0.5
                .Top = (Me.ClientSize.Height - .Height) / 2
                .Left = (Me.ClientSize.Width - .Width) / 2
                ' ShowDialog with Me as owner blocks until the user closes the picker; Result
                ' carries the chosen grid row, and when it is Nothing the handler ends without
                ' touching the connection.
                .ShowDialog(Me)
                ' CType throws if Result holds anything other than a DataGridViewRow, and the
                ' outer catch then reports it.
                _Current_Row = CType(.Result, DataGridViewRow)
                If Not _Current_Row Is Nothing Then
                    Dim _Db_Version As String = ""
                    Try
                        ' Concatenating with an empty string turns the cell value into a string
                        ' before it is used as the server address.
                        _Server_IP = _Current_Row.Cells("Branch_IP").Value & ""
                        ' The connection is rebuilt in a fixed order on the Con object itself:
                        ' data source, connection string, Initiate_Dll_Connetion, then Open.
                        Con.Build_Connection_Server_DataSource(_Server_IP)
                        Con.Build_Connection_String(_Server_IP, _Server_Login_Id, _Server_Login_Pwd, "")
                        Con.Initiate_Dll_Connetion(Con)
                        Con.Open()
                        ' If the connection is still closed after Open, an exception with an empty
                        ' message sends control to the catch below; because the message is empty,
                        ' the user sees only the generic connectivity text with no error line.
                        If Con.Connection_State = False Then
                            Throw New Exception("")
                        End If
                        ' The version is read from the outlet database that was just opened, so it
                        ' belongs to that server rather than to the one in use before the login.
                        _Db_Version = CStr(Con.GetValue("Select Ver_Cur from Info_Version"))
                    Catch ex As Exception
                        ' Every failure from building the connection through reading the version
                        ' ends here: the exception text is appended only when it is non-empty,
                        ' ResetCon runs, and the handler returns without changing the login state.
                        Dim _Msg As String = "Outlet may not be connected with internet!!!" + ControlChars.Lf + "Please verify the outlet internet connections..."
                        If ex.Message <> "" Then
                            _Msg += ControlChars.Lf + ControlChars.Lf + "Error : " + ex.Message
                        End If
                        Mod_Message.Bp_Confirm(_Msg, "Outlet Login", MessageBoxIcon.Hand)
                        ResetCon()
                        Exit Sub
                    End Try
                    ' Both sides go through ModVersion.Version_Convert before being compared; on a
                    ' mismatch the user sees the database and executable versions, ResetCon runs,
                    ' and the login is abandoned.
                    If ModVersion.Version_Convert("") <> ModVersion.Version_Convert(_Db_Version) Then
                        Mod_Message.Bp_Confirm("Outlet Database version " + _Db_Version + " is not equal to " + ControlChars.NewLine + ControlChars.NewLine + "Exe version " + ModVersion.Exe_Version() + ControlChars.NewLine + ControlChars.NewLine + "Please apply Relax Updates " + ModVersion.Exe_Version() + " in outlet server to proceed....", "Outlet Login", MessageBoxIcon.Information)
                        ResetCon()
                        Exit Sub
                    End If
                    ' The flag is set and the menu strip cleared before CreateMenu runs, so the
                    ' menu is rebuilt only after the outlet login state has changed.
                    Is_Outlet_Login = True
                    MnuHead.Items.Clear()
                    CreateMenu()
                End If
            End With
        Catch ex As Exception
            ' This outer catch covers the picker and everything outside the inner connection
            ' block, including the menu rebuild.
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_Branch_Login", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Pick List"

    ''' <summary>
    ''' Opens the stock transfer form in pick-list mode as a maximized MDI child; as in the other
    ''' handlers, choosing the same menu again while its window is open does nothing.
    ''' </summary>
    Public Sub Mnu_Entry_PickList(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmStockTransfer
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Transaction_Type = ClsTransaction.Transaction.Nt_PickList
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_Entry_PickList", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Reorder Outlet"

    ''' <summary>
    ''' Differs from the indent request handler only by the Nt_Reorder type and by setting
    ''' Is_Outlet, and both are set before Show.
    ''' </summary>
    Public Sub Mnu_Reorder_Outlet(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmReorder
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Transaction_Type = ClsTransaction.Transaction.Nt_Reorder
            Frm_Obj.Is_Outlet = True
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_Reorder_Outlet", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Stock Allocation"

    ''' <summary>
    ''' Stock allocation reuses the home delivery form and is told apart from the home delivery menu
    ''' only by Nt_StockAllocation.
    ''' </summary>
    Public Sub Mnu_Entry_Stock_Allocation(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmHomeDelivery
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Transaction_Type = ClsTransaction.Transaction.Nt_StockAllocation
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_Entry_Stock_Allocation", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Stock Transfer Reports"

    ''' <summary>
    ''' The four stock transfer report handlers all open FrmRep_Purchase and differ only in
    ''' Report_Type: bill-wise or item-wise, for Sti or Sto records.
    ''' </summary>
    Public Sub Mnu_StiReport_BillWise(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Purchase
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            ' Report_Type is set before Show so the report form has it when it loads.
            Frm_Obj.Report_Type = FrmRep_Purchase.Report_Purchase.Sti_Bill_Wise
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_StiReport_BillWise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Item-wise counterpart of the bill-wise Sti report above, with the same guard and setup.
    ''' </summary>
    Public Sub Mnu_StiReport_ItemWise(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Purchase
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Purchase.Report_Purchase.Sti_Item_Wise
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_StiReport_ItemWise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for Sto records, bill-wise.
    ''' </summary>
    Public Sub Mnu_StoReport_BillWise(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Purchase
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Purchase.Report_Purchase.Sto_Bill_Wise
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_StoReport_BillWise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Sto item-wise report, with the same guard and setup.
    ''' </summary>
    Public Sub Mnu_StoReport_ItemWise(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Purchase
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Purchase.Report_Purchase.Sto_Item_Wise
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_StoReport_ItemWise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Repack"

    ''' <summary>
    ''' Opens the repack entry form with the Nt_Repack transaction type.
    ''' </summary>
    Public Sub Mnu_RepackEntry_Repack(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRepack
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Transaction_Type = ClsTransaction.Transaction.Nt_Repack
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_RepackEntry_Repack", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Both repack reports share FrmRep_Repack; this one selects the Repack report and the next one
    ''' selects BulkIssue.
    ''' </summary>
    Public Sub Mnu_RepackReport_Repack(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Repack
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Repack.Report_Repack.Repack
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_RepackReport_Repack", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Bulk issue report on the repack report form, otherwise identical to the handler above.
    ''' </summary>
    Public Sub Mnu_RepackReport_Bulk(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Repack
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Repack.Report_Repack.BulkIssue
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_RepackReport_Bulk", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The repack scheduler is handled by the reorder form, not the repack form, with
    ''' Nt_Repack_scheduler selecting its mode.
    ''' </summary>
    Public Sub Mnu_RepackEntry_Repack_Scheduler(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmReorder
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Transaction_Type = ClsTransaction.Transaction.Nt_Repack_scheduler
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_RepackEntry_Repack_Scheduler", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Home Delivery"

    ''' <summary>
    ''' Home delivery entry uses the same form as stock allocation, here with Nt_Home_Delivery.
    ''' </summary>
    Public Sub Mnu_Sale_HomeDelivery(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmHomeDelivery
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Transaction_Type = ClsTransaction.Transaction.Nt_Home_Delivery
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_Sale_HomeDelivery", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Sales Reports"

    ''' <summary>
    ''' Unlike the other sales report handlers, this one assigns no Report_Type, so FrmRep_Sales
    ''' shows whichever report its default Report_Type value selects.
    ''' </summary>
    Public Sub Mnu_SaleReport_BillWise(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Sales
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_SaleReport_BillWise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Item-wise sales report; each remaining handler in this region picks one FrmRep_Sales report
    ''' through Report_Type and otherwise matches this one.
    ''' </summary>
    Public Sub Mnu_SaleReport_ItemWise(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Sales
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Sales.Report_Sales.Item_Wise
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_SaleReport_ItemWise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Sales return report, bill-wise here and item-wise in the next handler.
    ''' </summary>
    Public Sub Mnu_SaleRetReport_BillWise(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Sales
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Sales.Report_Sales.SRet_Bill_Wise
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_SaleRetReport_BillWise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub Mnu_SaleRetReport_ItemWise(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Sales
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Sales.Report_Sales.SRet_Item_Wise
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_SaleRetReport_ItemWise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Scrap return reports, bill-wise here and item-wise in the next handler.
    ''' </summary>
    Public Sub Mnu_ScrapRetReport_BillWise(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Sales
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Sales.Report_Sales.ScrapRet_Billwise
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_ScrapRetReport_BillWise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub Mnu_ScrapRetReport_ItemWise(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Sales
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Sales.Report_Sales.ScrapRet_ItemWise
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_ScrapRetReport_ItemWise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Session report on the sales report form.
    ''' </summary>
    Public Sub Mnu_Session_Report(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Sales
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Sales.Report_Sales.Session_Report
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_Session_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Matrix sales report on FrmRep_Sales.
    ''' </summary>
    Public Sub Mnu_SaleMatReport(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Sales
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Sales.Report_Sales.Matrix_Sales
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_SaleMatReport", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The sales frequency report is on the purchase report form rather than FrmRep_Sales and is
    ''' selected by Report_Purchase.SalesFrequency.
    ''' </summary>
    Public Sub Mnu_SaleFreReport(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Purchase
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Purchase.Report_Purchase.SalesFrequency
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "SalFreq_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Estimate reports, bill-wise here and item-wise in the next handler.
    ''' </summary>
    Public Sub Mnu_EstReport_BillWise(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Sales
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Sales.Report_Sales.Estimate_BillWise
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_EstReport_BillWise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub Mnu_EstReport_ItemWise(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Sales
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Sales.Report_Sales.Estimate_Itemwise
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_EstReport_ItemWise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Dn reports, bill-wise here and item-wise in the final handler.
    ''' </summary>
    Public Sub Mnu_DnReport_BillWise(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Sales
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Sales.Report_Sales.Dn_BillWise
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_DnReport_BillWise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the handler above, with Dn_ItemWise selecting the report.
    ''' </summary>
    Public Sub Mnu_DnReport_ItemWise(ByVal Menu_Id As Integer)
        Dim Frm_Obj As New FrmRep_Sales
        Dim _MenuTag As String
        Try
            _MenuTag = CStr(Menu_Id)
            If ChkIfFormOpen(_MenuTag) = True Then
                Exit Sub
            End If
            Frm_Obj.Tag = _MenuTag
            Frm_Obj.MdiParent = Me
            Frm_Obj.Report_Type = FrmRep_Sales.Report_Sales.Dn_ItemWise
            Frm_Obj.WindowState = FormWindowState.Maximized
            Frm_Obj.Show()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Mnu_DnReport_ItemWise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region


End Class
