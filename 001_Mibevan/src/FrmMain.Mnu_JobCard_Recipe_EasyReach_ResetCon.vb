' Menu handlers for the main window, each opening one form for a menu entry. Most of them turn the
' numeric Menu_Id into a string and ask ChkIfFormOpen about it. Only when that returns False do
' they tag a new form with the id, set a mode property that decides what a shared form class does,
' and show it as a maximized MDI child or a modal dialog. The two master-data handlers instead use
' From_Master to choose between a borderless modal window fitted between the toolbar and status
' bar, and the class's default instance shown as an MDI child. ResetCon rebuilds the shared
' connection object from stored settings.
Imports System.Windows.Forms

Imports Bpartner.ModCommon_Variables

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' From_Master decides the hosting. True makes a fresh modal window that covers the client area
    ''' below PanelTool and is disposed on close. False reuses the VB default instance as a
    ''' maximized MDI child. This handler does not call ChkIfFormOpen.
    ''' </summary>
    Public Sub Mnu_Dist_Area_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean) ''Area master
        Dim FrmAreatpm As FrmArea
        If From_Master = True Then
            FrmAreatpm = New FrmArea
            ' Dist_Area is set on both paths, so either way the form opens in distributor-area
            ' mode and never in its other Cust_Dist_Area mode.
            FrmAreatpm.Dist_Area = FrmArea.Cust_Dist_Area.Distributor_Area
            FrmAreatpm.FormBorderStyle = FormBorderStyle.None
            FrmAreatpm.StartPosition = FormStartPosition.Manual
            ' For example, with PanelTool.Top 0, PanelTool.Height 40, Me.Width 1000 and
            ' StatusBar.Top 600, the form gets Top 42, Left 2, Width 996 (2 pixels of margin on
            ' each side) and Height 560.
            FrmAreatpm.Top = PanelTool.Top + PanelTool.Height + 2
            FrmAreatpm.Left = 2
            FrmAreatpm.Width = Me.Width - (FrmAreatpm.Left * 2)
            FrmAreatpm.Height = StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            ' FromMaster is set only on the modal path; the MDI path leaves whatever value the
            ' default instance already holds.
            FrmAreatpm.FromMaster = True
            FrmAreatpm.ShowDialog(Me)
            ' ShowDialog returns only after the user closes the window, and a form shown modally
            ' is not disposed on close, so it is disposed here.
            FrmAreatpm.Dispose()
        Else
            ' Using the class name gives the VB default instance, so repeated calls show the same
            ' form object rather than creating a new one.
            FrmAreatpm = FrmArea
            FrmAreatpm.Dist_Area = FrmArea.Cust_Dist_Area.Distributor_Area
            FrmAreatpm.MdiParent = Me
            FrmAreatpm.WindowState = FormWindowState.Maximized
            FrmAreatpm.Show()
        End If

    End Sub

    ''' <summary>
    ''' Same two hosting paths and layout arithmetic as Mnu_Dist_Area_Master, without the area mode
    ''' or FromMaster flag.
    ''' </summary>
    Public Sub Mnu_SalesMan_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean) ''Salesman Master
        Dim FrmSalesMantpm As FrmSalesMan
        If From_Master = True Then
            FrmSalesMantpm = New FrmSalesMan
            FrmSalesMantpm.FormBorderStyle = FormBorderStyle.None
            FrmSalesMantpm.StartPosition = FormStartPosition.Manual
            FrmSalesMantpm.Top = PanelTool.Top + PanelTool.Height + 2
            FrmSalesMantpm.Left = 2
            FrmSalesMantpm.Width = Me.Width - (FrmSalesMantpm.Left * 2)
            FrmSalesMantpm.Height = StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            FrmSalesMantpm.ShowDialog(Me)
            FrmSalesMantpm.Dispose()
        Else
            FrmSalesMantpm = FrmSalesMan
            FrmSalesMantpm.MdiParent = Me
            FrmSalesMantpm.WindowState = FormWindowState.Maximized
            FrmSalesMantpm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Opens the messaging form modally, centred on the main window, with its platform set to SMS.
    ''' </summary>
    Public Sub Mnu_EasyReach_SMS(ByVal Menu_Id As Int32)
        Dim FrmEasyReach1 As New FrmEasyReach
        Dim Open_Forms As String = Nothing
        ' The Int32 is converted implicitly to text, so menu id 57 becomes "57", the key passed to
        ' ChkIfFormOpen and stored in Tag.
        Open_Forms = Menu_Id
        If ChkIfFormOpen(Open_Forms) = False Then
            FrmEasyReach1.Tag = CStr(Open_Forms)
            FrmEasyReach1.EasyReach_Platform = FrmEasyReach.Message_Platform.SMS
            FrmEasyReach1.StartPosition = FormStartPosition.CenterParent
            FrmEasyReach1.WindowState = FormWindowState.Normal
            FrmEasyReach1.ShowDialog(Me)
        End If
        ' Dispose runs whether or not the dialog was shown, because the instance is created before
        ' the open-form check.
        FrmEasyReach1.Dispose()
    End Sub
    ''' <summary>
    ''' Identical to Mnu_EasyReach_SMS apart from the WhatsApp platform value.
    ''' </summary>
    Public Sub Mnu_EasyReach_WhatsApp(ByVal Menu_Id As Int32)
        Dim FrmEasyReach1 As New FrmEasyReach
        Dim Open_Forms As String = Nothing
        Open_Forms = Menu_Id
        If ChkIfFormOpen(Open_Forms) = False Then
            FrmEasyReach1.Tag = CStr(Open_Forms)
            FrmEasyReach1.EasyReach_Platform = FrmEasyReach.Message_Platform.WhatsApp
            FrmEasyReach1.StartPosition = FormStartPosition.CenterParent
            FrmEasyReach1.WindowState = FormWindowState.Normal
            FrmEasyReach1.ShowDialog(Me)
        End If
        FrmEasyReach1.Dispose()
    End Sub
    '' job card
    Public Sub Mnu_JobCard_Engineer_Mast(ByVal Menu_Id As Int32)
        ' FrmSrv_Mast_Engineer serves three menus: engineer master, service type master and
        ' service status. Transaction_Type alone decides which one it behaves as.
        Dim FrmSrv_Mast_Engineer1 As New FrmSrv_Mast_Engineer
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                FrmSrv_Mast_Engineer1.Tag = CStr(Open_Forms)
                ' Transaction_Type is assigned before Show so that the form's Load handling, which
                ' runs on first show, already sees the mode.
                FrmSrv_Mast_Engineer1.Transaction_Type = ClsTransaction.Transaction.Nt_Engineer_Master
                FrmSrv_Mast_Engineer1.MdiParent = Me
                FrmSrv_Mast_Engineer1.WindowState = FormWindowState.Maximized
                ' Shown non-modally as an MDI child, so the instance outlives this call and is not
                ' disposed here.
                FrmSrv_Mast_Engineer1.Show()
            End If
        Catch ex As Exception
            ' Any exception from setup or Show is reported through ShowErrorMsg, tagged with this
            ' form's name and the handler name, rather than propagating to the menu.
            ShowErrorMsg(Me.Name, "Mnu_JobCard_Engineer_Mast", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the engineer master, but in service-type mode.
    ''' </summary>
    Public Sub Mnu_JobCard_SrvTye_Mast(ByVal Menu_Id As Int32)
        Dim FrmSrv_Mast_Engineer1 As New FrmSrv_Mast_Engineer
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                FrmSrv_Mast_Engineer1.Tag = CStr(Open_Forms)
                FrmSrv_Mast_Engineer1.Transaction_Type = ClsTransaction.Transaction.Nt_SrvType_Master
                FrmSrv_Mast_Engineer1.MdiParent = Me
                FrmSrv_Mast_Engineer1.WindowState = FormWindowState.Maximized
                FrmSrv_Mast_Engineer1.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_JobCard_SrvTye_Mast", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow again, in service-status mode.
    ''' </summary>
    Public Sub Mnu_JobCard_SrvStatus_Mast(ByVal Menu_Id As Int32)
        Dim FrmSrv_Mast_Engineer1 As New FrmSrv_Mast_Engineer
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                FrmSrv_Mast_Engineer1.Tag = CStr(Open_Forms)
                FrmSrv_Mast_Engineer1.Transaction_Type = ClsTransaction.Transaction.Nt_SrvStatus
                FrmSrv_Mast_Engineer1.MdiParent = Me
                FrmSrv_Mast_Engineer1.WindowState = FormWindowState.Maximized
                FrmSrv_Mast_Engineer1.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_JobCard_SrvStatus_Mast", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Opens job card creation as a maximized MDI child, with the creation transaction type set
    ''' before Show.
    ''' </summary>
    Public Sub Mnu_JobCard_Creation(ByVal Menu_Id As Int32)
        Dim FrmJobcardcreation As New FrmSm_Jobcard_Creation
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                FrmJobcardcreation.Tag = CStr(Open_Forms)
                FrmJobcardcreation.MdiParent = Me
                FrmJobcardcreation.WindowState = FormWindowState.Maximized
                FrmJobcardcreation.Transaction_type = ClsTransaction.Transaction.Nt_JobCard_Creation
                FrmJobcardcreation.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_JobCard_Creation", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' FrmCheckin handles both engineer check-in and check-out. This handler selects check-in and
    ''' shows it modally with no owner argument.
    ''' </summary>
    Public Sub Mnu_JobCard_Eng_Checkin(ByVal Menu_Id As Int32)
        Dim FrmCheckin1 As New FrmCheckin
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                FrmCheckin1.Tag = CStr(Open_Forms)
                FrmCheckin1.Transaction_Type = FrmCheckin.Srv_Job_Eng_Type.Srv_Trantype_Checkin
                FrmCheckin1.ShowDialog()
            End If
            ' The dialog has closed by this point, so the form is released whether or not it was
            ' shown.
            FrmCheckin1.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_JobCard_Eng_Checkin", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of Mnu_JobCard_Eng_Checkin with the check-out transaction type.
    ''' </summary>
    Public Sub Mnu_JobCard_Eng_Checkout(ByVal Menu_Id As Int32)
        Dim FrmCheckin1 As New FrmCheckin
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                FrmCheckin1.Tag = CStr(Open_Forms)
                FrmCheckin1.Transaction_Type = FrmCheckin.Srv_Job_Eng_Type.Srv_Trantype_Checkout
                FrmCheckin1.ShowDialog()
            End If
            FrmCheckin1.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_JobCard_Eng_Checkout", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    '' Production planning
    Public Sub Mnu_Recipe_Ingredients_Mappings(ByVal Menu_Id As Int32)
        ' FrmOpening is shared by the recipe-ingredient mapping, BOM issue and BOM finished-goods
        ' menus, each passing its own Transaction_Type.
        Dim FrmOpening1 As New FrmOpening
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                FrmOpening1.Tag = CStr(Open_Forms)
                FrmOpening1.MdiParent = Me
                FrmOpening1.WindowState = FormWindowState.Maximized
                FrmOpening1.Transaction_Type = ClsTransaction.Transaction.Nt_Recipe_Item_Dtl
                FrmOpening1.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Recipe_Ingredients_Mappings", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_Recipe_Production_Plan_Dtl(ByVal Menu_Id As Int32)
        ' The production plan reuses FrmDistItem and relies on Nt_Production_Plan to select its
        ' behaviour.
        Dim Frmrecipeingre As New FrmDistItem
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                Frmrecipeingre.Tag = CStr(Open_Forms)
                Frmrecipeingre.MdiParent = Me
                Frmrecipeingre.WindowState = FormWindowState.Maximized
                Frmrecipeingre.Transaction_Type = ClsTransaction.Transaction.Nt_Production_Plan
                Frmrecipeingre.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Recipe_Production_Plan_Dtl", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub
    Public Sub Mnu_Recipe_Bom_Issue(ByVal Menu_Id As Int32)
        Dim FrmOpen As New FrmOpening
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                FrmOpen.Tag = CStr(Open_Forms)
                FrmOpen.MdiParent = Me
                FrmOpen.WindowState = FormWindowState.Maximized
                FrmOpen.Transaction_Type = ClsTransaction.Transaction.Nt_Bom_Issue
                FrmOpen.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Recipe_Bom_Issue", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_Recipe_Bom_Finished_Goods(ByVal Menu_Id As Int32)
        Dim frmopn As New FrmOpening
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                frmopn.Tag = CStr(Open_Forms)
                frmopn.MdiParent = Me
                frmopn.WindowState = FormWindowState.Maximized
                frmopn.Transaction_Type = ClsTransaction.Transaction.Nt_Bom_Finished_Goods
                frmopn.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Recipe_Bom_Finished_Goods", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Job card billing opens FrmViewJobcard in billing mode as an MDI child.
    ''' </summary>
    Public Sub Mnu_JobCard_Billing(ByVal Menu_Id As Int32)
        Dim FrmviewJob As New FrmViewJobcard
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                FrmviewJob.Tag = CStr(Open_Forms)
                FrmviewJob.MdiParent = Me
                FrmviewJob.WindowState = FormWindowState.Maximized
                FrmviewJob.Transaction_type = ClsTransaction.Transaction.Nt_Jobcard_Billing
                FrmviewJob.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_JobCard_Billing", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The job card report form takes no mode property; only the tag and MDI settings are applied.
    ''' </summary>
    Public Sub Mnu_JobCard_Report(ByVal Menu_Id As Int32)
        Dim FrmviewJob As New FrmRep_Jobcard
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                FrmviewJob.Tag = CStr(Open_Forms)
                FrmviewJob.MdiParent = Me
                FrmviewJob.WindowState = FormWindowState.Maximized
                FrmviewJob.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_JobCard_Billing", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub Mnu_GSTR1_Report(ByVal Menu_Id As Int32)
        ' FrmVatReturns backs both the GST returns menu and the session detail menu. Report_Type
        ' picks which report it produces.
        Dim Rep_GSTR1 As New FrmVatReturns
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                Rep_GSTR1.Tag = CStr(Open_Forms)
                Rep_GSTR1.MdiParent = Me
                Rep_GSTR1.WindowState = FormWindowState.Maximized
                Rep_GSTR1.Report_Type = FrmVatReturns.Report_GstReturns.GstReturns_Returns
                Rep_GSTR1.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_GSTR1_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_Session_Detail(ByVal Menu_Id As Int32)
        ' Same form as Mnu_GSTR1_Report, switched to the session report.
        Dim Rep_GSTR1 As New FrmVatReturns
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                Rep_GSTR1.Tag = CStr(Open_Forms)
                Rep_GSTR1.MdiParent = Me
                Rep_GSTR1.WindowState = FormWindowState.Maximized
                Rep_GSTR1.Report_Type = FrmVatReturns.Report_GstReturns.Session_Report
                Rep_GSTR1.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Session_Detail", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub Mnu_Agent_Master(ByVal Menu_Id As Int32)
        ' FrmAgent serves both the agent master and the transport master, distinguished only by
        ' Transaction_Type.
        Dim Agent_Master As New FrmAgent
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                Agent_Master.Tag = CStr(Open_Forms)
                Agent_Master.MdiParent = Me
                Agent_Master.Transaction_Type = ClsTransaction.Transaction.Nt_Agent_Master
                Agent_Master.WindowState = FormWindowState.Maximized
                Agent_Master.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Agent_Master", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_Transport_Master(ByVal Menu_Id As Int32)
        Dim Trans_Master As New FrmAgent
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                Trans_Master.Tag = CStr(Open_Forms)
                Trans_Master.MdiParent = Me
                Trans_Master.Transaction_Type = ClsTransaction.Transaction.Nt_Transport_Master
                Trans_Master.WindowState = FormWindowState.Maximized
                Trans_Master.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Tranport_Master", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_Payment_Approval(ByVal Menu_Id As Int32)
        ' Payment approval runs on FrmOutPending in outstanding-approval mode.
        Dim Pay_Approval As New FrmOutPending
        Try
            Dim Open_Forms As String = Nothing
            Open_Forms = Menu_Id
            If ChkIfFormOpen(Open_Forms) = False Then
                Pay_Approval.Tag = CStr(Open_Forms)
                Pay_Approval.MdiParent = Me
                Pay_Approval.Transaction_Type = ClsTransaction.Transaction.Nt_Outstanding_Approval
                Pay_Approval.WindowState = FormWindowState.Maximized
                Pay_Approval.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Payment_Approval", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Delegate type for a Sub with no parameters and no return value.
    ''' </summary>
    Private Delegate Sub MyDelegate()

    ''' <summary>
    ''' Rebuilds the shared Con connection. It reads the server password through Cls_RegisterIni and
    ''' pairs it with the fixed application code "BPartner".
    ''' </summary>
    Public Sub ResetCon()
        Dim App_Code As String = String.Empty
        Dim Pass_Word As String = String.Empty
        Dim Use_Reg As New ZendeNo.Cls_RegisterIni
        App_Code = "BPartner"
        Pass_Word = Use_Reg.Get_Server_Password
        ' The data source is built first because the next call takes Server_DataSource as its
        ' first argument. After that, Con is passed to its own initiation call.
        Con.Build_Connection_Server_DataSource(Server_DataSource)
        Con.Build_Connection_String(Server_DataSource, App_Code, Pass_Word, "")
        Con.Initiate_Dll_Connetion(Con)
    End Sub


End Class
