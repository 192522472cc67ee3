' Handlers on the MDI main window, one per menu entry, each opening the stock, payment, receipt,
' loyalty, branch-transfer or outlet-sync screen. Most handlers follow one pattern: turn the menu
' id into a string, ask ChkIfFormOpen about it, and only when it returns False tag a new form with
' that string, set its mode property, and show it as a maximized MDI child. The rate-edit,
' voucher-payment and outlet-sync paths instead size or open a modal dialog and dispose it once it
' closes. Every handler sends exceptions raised inside its Try to ShowErrorMsg with its own label.
Imports Bp_Panel
Imports Relax_Support
Imports System.Drawing.Printing
Imports RawPrint
Imports System.Security.Cryptography
Imports System.IO.Ports
Imports Newtonsoft.Json


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens FrmOpening in stock-split mode as a maximized MDI child; the From_Master argument is
    ''' not read here.
    ''' </summary>
    Public Sub Mnu_Stock_Split_Inventory(ByVal Menu_Id As Integer, ByVal From_Master As Boolean)

        ' The form is built before the Try, so an exception thrown by its constructor reaches the
        ' caller rather than ShowErrorMsg; the same holds in every handler that creates its form
        ' this way.
        Dim Frm As New FrmOpening

        Try

            ' The menu id becomes the form key, for example 305 becomes "305"; the same string
            ' goes to ChkIfFormOpen and into Tag, so the two must stay identical.
            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname

                ' MdiParent is set before Show so the window opens inside the main form instead of
                ' as a separate top-level window.
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized

                ' The mode is assigned before Show, so the form's Load handler, which runs on the
                ' first Show, already sees Nt_StockSplit.
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_StockSplit
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Stock_Split_Inventory", ex, "", MsgBoxStyle.Critical)

        End Try


    End Sub

    ''' <summary>
    ''' Opens the stock report form preset to the split-stock report, using the same menu-id key
    ''' check as the entry screens.
    ''' </summary>
    Public Sub Mnu_Split_Stock_Report(ByVal Menu_Id As Integer)

        Dim Frm As New FrmRep_Stock

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.Report_Type = FrmRep_Stock.Report_Stock.Split_Stock
                Frm.WindowState = FormWindowState.Maximized
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Split_Stock_Report", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' FrmDistItem serves three menu entries; only the Transaction_Type set below tells them apart,
    ''' here the item stock ledger.
    ''' </summary>
    Public Sub Mnu_Item_Stock_Ledger_Report(ByVal Menu_Id As Integer)

        Dim Frm As New FrmDistItem

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Item_Stock_Ledger
                Frm.WindowState = FormWindowState.Maximized
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Item_Stock_Ledger_Report", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Same FrmDistItem screen, switched to the distributor item offer mode.
    ''' </summary>
    Public Sub Mnu_Dist_Offer_Products(ByVal Menu_Id As Integer)

        Dim Frm As New FrmDistItem

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Dist_Item_Offer
                Frm.WindowState = FormWindowState.Maximized
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Item_Stock_Ledger_Report", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Same FrmDistItem screen in Nt_Sto_Transport_Entry mode.
    ''' </summary>
    Public Sub Mnu_Sto_Veichele_Register(ByVal Menu_Id As Integer)

        Dim Frm As New FrmDistItem

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Sto_Transport_Entry
                Frm.WindowState = FormWindowState.Maximized
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Sto_Veichele_Register", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Opens FrmHomeDelivery in weighing-scale data upload mode; the form keeps the mode set before
    ''' Show.
    ''' </summary>
    Public Sub Mnu_Ws_Data_Upload(ByVal Menu_Id As Integer)

        Dim Frm As New FrmHomeDelivery

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_WeighingScale_DataUpload
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Ws_Data_Upload", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub
    ''' <summary>
    ''' FrmHomeDelivery again, this time in batch status mode.
    ''' </summary>
    Public Sub Mnu_Batch_Status_Update(ByVal Menu_Id As Integer)

        Dim Frm As New FrmHomeDelivery

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Batch_Status
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Batch_Status_Update", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the stock-split handler but sets Nt_StockCombo; From_Master is again not read.
    ''' </summary>
    Public Sub Mnu_Stock_Combo_Inventory(ByVal Menu_Id As Integer, ByVal From_Master As Boolean)

        Dim Frm As New FrmOpening

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized

                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_StockCombo
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Stock_Combo_Inventory", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Unlike the other handlers this one skips the ChkIfFormOpen check and picks its display style
    ''' from From_Master.
    ''' </summary>
    Public Sub Mnu_RateEdit_Inventory(ByVal Menu_Id As Integer, ByVal From_Master As Boolean)

        Try

            ' From a master screen, the editor opens as a modal, borderless window laid over the
            ' area between the tool panel and the status bar.
            If From_Master Then

                Dim Frm As New FrmRateEdit

                Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                ' Manual start position is required, otherwise Windows ignores the Top and Left
                ' values set next.
                Frm.StartPosition = FormStartPosition.Manual

                Frm.Top = PanelTool.Top + PanelTool.Height + 2
                Frm.Left = 2
                Frm.Width = Me.Width - Frm.Left * 2
                Frm.Height = StatusBar.Top - (PanelTool.Top + PanelTool.Height)
                ' FromMaster tells the rate editor it was opened from a master screen rather than
                ' from the menu.
                Frm.FromMaster = True

                Frm.ShowDialog(Me)
                ' A form shown with ShowDialog is not disposed when it closes, so it is released
                ' here once the dialog returns.
                Frm.Dispose()

            Else

                ' FrmRateEdit here is the Visual Basic default instance of the form class, not a
                ' new object, so repeated menu clicks reuse the same window.
                FrmRateEdit.MdiParent = Me
                FrmRateEdit.WindowState = FormWindowState.Maximized
                FrmRateEdit.Show()

            End If

        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_RateEdit_Inventory", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Opens FrmOutAdjust in distributor payment mode; a voucher number of zero gives the usual MDI
    ''' child, any other value opens that voucher in a modal window.
    ''' </summary>
    Public Sub Mnu_Entry_Payment(ByVal Menu_Id As Integer, ByVal Voucher_Tran_No As Long, ByVal Voucher_Book As Integer)

        Dim Frm As New FrmOutAdjust

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_DistributorPayment
                ' Voucher number and book type are copied onto the form before it is shown so it
                ' can load that voucher; Val and CLng return the same whole number the Long
                ' already held.
                Frm.Transaction_Voucher_Tran_No = CLng(Val(Voucher_Tran_No))
                Frm.Transaction_Voucher_Book_Type = Voucher_Book

                ' Zero means no existing voucher was passed, so the form opens as an ordinary
                ' maximized child.
                If Val(Voucher_Tran_No) = 0 Then

                    Frm.MdiParent = Me
                    Frm.WindowState = FormWindowState.Maximized
                    Frm.Show()

                Else

                    Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                    Frm.StartPosition = FormStartPosition.Manual

                    ' Sizing example: with PanelTool.Top 0 and Height 40, StatusBar.Top 600 and a
                    ' main window 1024 wide, the dialog gets Top 42, Left 2, Width 1020 and Height
                    ' 560.
                    Frm.Top = PanelTool.Top + PanelTool.Height + 2
                    Frm.Left = 2
                    Frm.Width = Me.Width - Frm.Left * 2
                    Frm.Height = StatusBar.Top - (PanelTool.Top + PanelTool.Height)

                    Frm.ShowDialog(Me)
                    ' The dialog blocks until closed, then is disposed because ShowDialog does not
                    ' do that on close.
                    Frm.Dispose()

                End If

            End If

        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Entry_Payment", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Same FrmOutAdjust screen in customer receipt mode, always as an MDI child.
    ''' </summary>
    Public Sub Mnu_Entry_Receipt(ByVal Menu_Id As Integer)

        Dim Frm As New FrmOutAdjust

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_CustomerReceipt
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Entry_Receipt", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub
    ''' <summary>
    ''' FrmOutAdjust in due receipt mode, with the usual open-form check.
    ''' </summary>
    Public Sub Mnu_DUE_Receipt(ByVal Menu_Id As Integer)

        Dim Frm As New FrmOutAdjust

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_DueReceipt
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_DUE_Receipt", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' FrmOutPending lists pending items; this entry sets it to distributor payment.
    ''' </summary>
    Public Sub Mnu_Outstanding_Payment(ByVal Menu_Id As Integer)

        Dim Frm As New FrmOutPending

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_DistributorPayment
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Outstanding_Payment", ex, "", MsgBoxStyle.Critical)

        End Try


    End Sub

    ''' <summary>
    ''' FrmOutPending in agent payment mode.
    ''' </summary>
    Public Sub Mnu_AgentOutstanding_Payment(ByVal Menu_Id As Integer)

        Dim Frm As New FrmOutPending

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Agent_Payment
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_AgentOutstanding_Payment", ex, "", MsgBoxStyle.Critical)

        End Try


    End Sub

    ''' <summary>
    ''' Opens FrmRep_Payment with its report type set to Payment before showing.
    ''' </summary>
    Public Sub Mnu_Report_Payment(ByVal Menu_Id As Integer)

        Dim Frm As New FrmRep_Payment

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Report_Type = FrmRep_Payment.Report_Payment.Payment
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Report_Payment", ex, "", MsgBoxStyle.Critical)

        End Try


    End Sub

    ''' <summary>
    ''' FrmOutPending in customer receipt mode.
    ''' </summary>
    Public Sub Mnu_Outstanding_Receipt(ByVal Menu_Id As Integer)

        Dim Frm As New FrmOutPending

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_CustomerReceipt
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Outstanding_Receipt", ex, "", MsgBoxStyle.Critical)

        End Try


    End Sub

    ''' <summary>
    ''' FrmOutPending in due receipt mode.
    ''' </summary>
    Public Sub Mnu_PendingDue_Receipt(ByVal Menu_Id As Integer)

        Dim Frm As New FrmOutPending

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_DueReceipt
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_PendingDue_Receipt", ex, "", MsgBoxStyle.Critical)

        End Try


    End Sub

    ''' <summary>
    ''' Opens the adjustment screen FrmOutAdjust, not the pending list, with the agent payment mode.
    ''' </summary>
    Public Sub Mnu_AgentOutstanding_Receipt(ByVal Menu_Id As Integer)

        Dim Frm As New FrmOutAdjust

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Agent_Payment
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_AgentOutstanding_Receipt", ex, "", MsgBoxStyle.Critical)

        End Try


    End Sub

    ''' <summary>
    ''' FrmRep_Payment with the Receipt report type.
    ''' </summary>
    Public Sub Mnu_Report_Receipt(ByVal Menu_Id As Integer)

        Dim Frm As New FrmRep_Payment

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Report_Type = FrmRep_Payment.Report_Payment.Receipt
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Report_Receipt", ex, "", MsgBoxStyle.Critical)

        End Try


    End Sub
    ''' <summary>
    ''' FrmRep_Payment with the DueReceipt report type.
    ''' </summary>
    Public Sub Mnu_Report_DueReceipt(ByVal Menu_Id As Integer)

        Dim Frm As New FrmRep_Payment

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Report_Type = FrmRep_Payment.Report_Payment.DueReceipt
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Report_DueReceipt", ex, "", MsgBoxStyle.Critical)

        End Try


    End Sub

    ''' <summary>
    ''' Shows the default instance of FrmLoyaltyMast with no ChkIfFormOpen check, so a later click
    ''' brings back that same instance.
    ''' </summary>
    Public Sub Mnu_LoylatyManagement_CRM(ByVal Menu_Id As Integer)

        Try

            FrmLoyaltyMast.MdiParent = Me
            FrmLoyaltyMast.WindowState = FormWindowState.Maximized

            ' Hiding the control box removes the minimize, maximize and close buttons from the
            ' child window's title bar.
            FrmLoyaltyMast.ControlBox = False

            FrmLoyaltyMast.Show()

        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_LoylatyManagement_CRM", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' FrmOutPending in loyalty management mode shows loyalty status.
    ''' </summary>
    Public Sub Mnu_LoylatyStatus_CRM(ByVal Menu_Id As Integer)

        Dim Frm As New FrmOutPending

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_LoylatyManagement
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_LoylatyStatus_CRM", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Opens FrmLoyaltyGift in loyalty redeem mode.
    ''' </summary>
    Public Sub Mnu_LoylatyRedeem_CRM(ByVal Menu_Id As Integer)

        Dim Frm As New FrmLoyaltyGift

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_LoylatyRedeem
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_LoylatyRedeem_CRM", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' FrmStockTransfer serves both branch transfer directions; this handler sets stock transfer
    ''' in.
    ''' </summary>
    Public Sub Mnu_Entry_STI_Branch(ByVal Menu_Id As Integer)

        Dim Frm As New FrmStockTransfer

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized

                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_StockTransferIn
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Entry_STI_Branch", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' FrmStockTransfer in stock transfer out mode.
    ''' </summary>
    Public Sub Mnu_Entry_STO_Branch(ByVal Menu_Id As Integer)

        Dim Frm As New FrmStockTransfer

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_StockTransferOut
                Frm.Show()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Entry_STO_Branch", ex, "", MsgBoxStyle.Critical)

        End Try


    End Sub
    ''' <summary>
    ''' Runs the outlet master download as a modal dialog, refused when this installation's outlet
    ''' type is "DC".
    ''' </summary>
    Public Sub Mnu_SyncMaster_Branch(ByVal Menu_Id As Integer)

        Dim Frm As New FrmOutletSync

        Try

            ' The guard exits before the key check, so on a "DC" outlet no form is tagged or shown
            ' and only the message appears.
            If Inst_Module_Outlet_Type = "DC" Then
                ShowErrorMsg(Me.Name, "", New Exception("Download Master cannot be done in Distribution Centre"), "", MsgBoxStyle.Critical)
                Exit Sub
            End If

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.Outlet_Sync_Action = FrmOutletSync.OutletSync_Action.OutletSync_Action_Donwload_Master
                ' ShowDialog is called without an owner, and the form is disposed after it closes
                ' because closing a modal form does not dispose it.
                Frm.ShowDialog()
                Frm.Dispose()

            End If

        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_SyncMaster_Branch", ex, "", MsgBoxStyle.Critical)

        End Try


    End Sub

    ''' <summary>
    ''' Transaction upload uses the same sync dialog but has no outlet-type guard, so it also runs
    ''' on a "DC" outlet.
    ''' </summary>
    Public Sub Mnu_SyncUpload_Branch(ByVal Menu_Id As Integer)

        Dim Frm As New FrmOutletSync

        Try

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.Outlet_Sync_Action = FrmOutletSync.OutletSync_Action.OutletSync_Action_Notify_Transaction
                Frm.ShowDialog()
                Frm.Dispose()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_SyncUpload_Branch", ex, "", MsgBoxStyle.Critical)

        End Try


    End Sub

    ''' <summary>
    ''' Single price update download, blocked on a "DC" outlet in the same way as the master
    ''' download.
    ''' </summary>
    Public Sub Mnu_Sync_PriceUpdate(ByVal Menu_Id As Integer)

        Dim Frm As New FrmOutletSync

        Try

            If Inst_Module_Outlet_Type = "DC" Then
                ShowErrorMsg(Me.Name, "", New Exception("Download Price Update cannot be done in Distribution Centre"), "", MsgBoxStyle.Critical)
                Exit Sub
            End If

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.Outlet_Sync_Action = FrmOutletSync.OutletSync_Action.OutletSync_Action_SinglePrice_Update
                Frm.ShowDialog()
                Frm.Dispose()

            End If

        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_Sync_PriceUpdate", ex, "", MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Downloads loyalty data through the sync dialog and runs only when the
    ''' Cfg_Centralized_Loyalty setting is on.
    ''' </summary>
    Public Sub Mnu_CentralizedLoyalty_Download(ByVal Menu_Id As Integer)

        Dim Frm As New FrmOutletSync

        Try

            ' With centralized loyalty off, the message is shown and the method returns before the
            ' key check or the dialog.
            If Cfg_Centralized_Loyalty = False Then
                ShowErrorMsg(Me.Name, "", New Exception("Download cannot be done - Centralized loyalty is diabled"), "", MsgBoxStyle.Critical)
                Exit Sub
            End If

            Dim Frmname As String = CStr(Menu_Id)

            If Not ChkIfFormOpen(Frmname) Then

                Frm.Tag = Frmname
                Frm.Outlet_Sync_Action = FrmOutletSync.OutletSync_Action.OutletSync_Action_Donwload_CRM
                Frm.ShowDialog()
                Frm.Dispose()

            End If


        Catch ex As Exception

            ShowErrorMsg(Me.Name, "Mnu_CentralizedLoyalty_Download", ex, "", MsgBoxStyle.Critical)

        End Try


    End Sub

End Class
