' Menu handlers that FrmMain calls with a menu id to open voucher-entry, accounting-report,
' purchase and inventory screens. Most handlers follow one pattern. They turn the integer Menu_Id
' into a string and pass it to ChkIfFormOpen, and do nothing more when that returns True.
' Otherwise they tag a new form with the same string, make it a maximized MDI child of this
' window, set its Transaction_Type and show it without blocking. FrmHomeDelivery, FrmRep_Ledger,
' FrmPurchase, FrmReorder and FrmStockUpdate each serve several menus, and Transaction_Type
' selects the mode. Manual posting and the barcode screen opened from a master are shown modally
' and disposed once closed, and every handler reports any exception through ShowErrorMsg with this
' form's name and a label.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.Data.SqlClient
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Voucher_Entry"

    ''' <summary>
    ''' Opens FrmAccPosting as a modal dialog owned by this window rather than as an MDI child,
    ''' because WinForms will not show a form that has an MdiParent with ShowDialog. Control returns
    ''' here only after the user closes the dialog.
    ''' </summary>
    Public Sub Mnu_VoucherEntry_ManualPosting(ByVal Menu_Id As Integer)
        Dim Frm As New FrmAccPosting
        Dim Tran_Id As String
        Try
            ' Option Strict Off lets the Integer convert implicitly to its decimal string: menu id
            ' 12 becomes "12", the key used for both the open check and the Tag.
            Tran_Id = Menu_Id
            ' When ChkIfFormOpen reports True for this key, the handler ends without showing the
            ' form it created.
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                ' The Tag holds the same key string that was passed to ChkIfFormOpen, so the shown
                ' screen carries its menu key.
                Frm.Tag = Tran_Id
                ' Sizes are fractions of this window's client area, and the Double results convert
                ' implicitly to Integer. A 1000 by 700 client area gives a 650 by 385 dialog, and
                ' a width of 1001 gives 650.65, which rounds to 651.
                Frm.Width = Me.ClientSize.Width * 0.65
                Frm.Height = Me.ClientSize.Height * 0.55
                ' Normal state is needed for the explicit size to apply, and CenterScreen centres
                ' the dialog on the display rather than on this window.
                Frm.WindowState = FormWindowState.Normal
                Frm.StartPosition = FormStartPosition.CenterScreen
                Frm.ShowDialog(Me)
                ' A form shown with ShowDialog is hidden on close, not disposed, so its resources
                ' are released here once the dialog returns.
                Frm.Dispose()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_VoucherEntry_ManualPosting", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' FrmHomeDelivery is a multi-purpose screen. This handler opens it in the cheque book mode,
    ''' and the other FrmHomeDelivery handlers differ only in the Transaction_Type they set.
    ''' </summary>
    Public Sub Mnu_VoucherEntry_ChequeBook(ByVal Menu_Id As Integer)
        Dim Frm As New FrmHomeDelivery
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                ' As an MDI child, the form opens inside this window's client area, and Show
                ' returns at once, so the form lives on after this method ends.
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                ' Transaction_Type must be set before Show so the form can use the mode while it
                ' loads.
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Cheque_Book
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_VoucherEntry_ChequeBook", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens FrmHomeDelivery in the batch-wise EAN code mode, using the same open check and MDI
    ''' setup as the cheque book handler.
    ''' </summary>
    Public Sub Mnu_BatchWise_Eancode(ByVal Menu_Id As Integer)
        Dim Frm As New FrmHomeDelivery
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_BatchWise_Eancode
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_VoucherEntry_ChequeBook", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The bank reconciliation statement is served by the ledger report form, FrmRep_Ledger, in its
    ''' BRS mode. Its mode comes from FrmRep_Ledger's own Bp_Leder_Report enum rather than
    ''' ClsTransaction.Transaction.
    ''' </summary>
    Public Sub Mnu_VoucherEntry_BRS(ByVal Menu_Id As Integer)
        Dim Frm As New FrmRep_Ledger
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = FrmRep_Ledger.Bp_Leder_Report.LedRep_BRS
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_VoucherReport_BRS", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens FrmHomeDelivery in the cheque deposit mode.
    ''' </summary>
    Public Sub Mnu_VoucherEntry_ChequeDeposit(ByVal Menu_Id As Integer)
        Dim Frm As New FrmHomeDelivery
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Cheque_Deposit
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_VoucherEntry_ChequeDeposit", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Voucher_Report"
    ''' <summary>
    ''' Each handler in this region opens FrmRep_Ledger as a maximized MDI child, selecting a
    ''' different Bp_Leder_Report value. Because each menu has its own id, the different reports are
    ''' keyed separately for the open check.
    ''' </summary>
    Public Sub Mnu_VoucherReport_BalanceSheet(ByVal Menu_Id As Integer)
        Dim Frm As New FrmRep_Ledger
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                ' This handler selects the balance sheet report.
                Frm.Transaction_Type = FrmRep_Ledger.Bp_Leder_Report.LedRep_Balance_Sheet
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_VoucherReport_BalanceSheet", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens FrmRep_Ledger in its trial balance mode.
    ''' </summary>
    Public Sub Mnu_VoucherReport_TrialBalance(ByVal Menu_Id As Integer)
        Dim Frm As New FrmRep_Ledger
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = FrmRep_Ledger.Bp_Leder_Report.LedRep_Trial_Balance
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_VoucherReport_TrialBalance", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens FrmRep_Ledger in its profit and loss mode.
    ''' </summary>
    Public Sub Mnu_VoucherReport_Profit_N_Loss(ByVal Menu_Id As Integer)
        Dim Frm As New FrmRep_Ledger
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = FrmRep_Ledger.Bp_Leder_Report.LedRep_Profit_N_Loss
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_VoucherReport_Profit_N_Loss", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens FrmRep_Ledger in its day book mode.
    ''' </summary>
    Public Sub Mnu_VoucherReport_DayBook(ByVal Menu_Id As Integer)
        Dim Frm As New FrmRep_Ledger
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = FrmRep_Ledger.Bp_Leder_Report.LedRep_DayBook
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_VoucherReport_DayBook", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens FrmRep_Ledger in its ledger mode.
    ''' </summary>
    Public Sub Mnu_VoucherReport_Ledger(ByVal Menu_Id As Integer)
        Dim Frm As New FrmRep_Ledger
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = FrmRep_Ledger.Bp_Leder_Report.LedRep_Ledger
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_VoucherReport_Ledger", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens FrmRep_Ledger in its group summary mode.
    ''' </summary>
    Public Sub Mnu_VoucherReport_GroupSummary(ByVal Menu_Id As Integer)
        Dim Frm As New FrmRep_Ledger
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = FrmRep_Ledger.Bp_Leder_Report.LedRep_Group_Summary
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_VoucherReport_GroupSummary", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens FrmRep_Ledger in its monthly summary mode.
    ''' </summary>
    Public Sub Mnu_VoucherReport_MonthlySummary(ByVal Menu_Id As Integer)
        Dim Frm As New FrmRep_Ledger
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = FrmRep_Ledger.Bp_Leder_Report.LedRep_Monthly_Summary
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_VoucherReport_MonthlySummary", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens FrmRep_Ledger in its daily summary mode.
    ''' </summary>
    Public Sub Mnu_VoucherReport_DailySummary(ByVal Menu_Id As Integer)
        Dim Frm As New FrmRep_Ledger
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = FrmRep_Ledger.Bp_Leder_Report.LedRep_Daily_Summary
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_VoucherReport_DailySummary", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region
#Region "GrnEntry_Purchase"
    ''' <summary>
    ''' Opens the purchase (GRN) screen in one of two ways. From the menu, it opens a blank entry
    ''' keyed by the menu id. From a master screen, it opens a view of an existing purchase,
    ''' Tran_Number, which is keyed by a fixed text.
    ''' </summary>
    Public Sub Mnu_GrnEntry_Purchase(ByVal Menu_Id As Integer, ByVal From_Master As Boolean, ByVal Tran_Number As Long)
        Dim Frm As New FrmPurchase
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If From_Master Then
                ' The fixed key replaces the menu id, so a view opened from a master is tracked
                ' under a key that no numeric menu id string can equal. As a result, that view and
                ' the menu-opened entry screen are checked separately.
                Tran_Id = "VIEW Purchase Entry"
                If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                    'Form Is Already Open Doing Nothing
                Else
                    Frm.Tag = Tran_Id
                    Frm.MdiParent = Me
                    Frm.WindowState = FormWindowState.Maximized
                    Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Purchase
                    ' FromMaster and Tran_Number are set before Show, so the form already has the
                    ' view mode and the transaction number when it loads.
                    Frm.FromMaster = True
                    ' Val turns the Long into its text and parses it back as a Double, so 1234
                    ' arrives as 1234.0 before any conversion to the property's type.
                    Frm.Tran_Number = Val(Tran_Number)
                    Frm.Show()
                End If

            Else
                ' The menu path uses the same pattern as the other handlers, without FromMaster or
                ' Tran_Number, so the purchase form opens with its own defaults.
                If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                    'Form Is Already Open Doing Nothing
                Else
                    Frm.Tag = Tran_Id
                    Frm.MdiParent = Me
                    Frm.WindowState = FormWindowState.Maximized
                    Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Purchase
                    Frm.Show()
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_GrnEntry_Purchase", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Purchase Acknowledgement_Purchase"
    ''' <summary>
    ''' Opens FrmHomeDelivery in the purchase acknowledgement mode.
    ''' </summary>
    Public Sub Mnu_PurchaseAcknowledgement_Purchase(ByVal Menu_Id As Integer)
        Dim Frm As New FrmHomeDelivery
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Purchase_Acknowledgement
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseAcknowledgement_Purchase", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Purchase Lr Entry_Purchase"
    ''' <summary>
    ''' The three handlers in this region open FrmHomeDelivery in the LR entry, LR pickup and LR
    ''' receiving modes. Each is keyed by its own menu id.
    ''' </summary>
    Public Sub Mnu_PurchaseLrEntry_LrEntry(ByVal Menu_Id As Integer)
        Dim Frm As New FrmHomeDelivery
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Lr_Entry
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseLrEntry_LrEntry", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the LR entry handler, but it sets the Nt_Lr_Pickup mode.
    ''' </summary>
    Public Sub Mnu_PurchaseLrEntry_LrPickup(ByVal Menu_Id As Integer)
        Dim Frm As New FrmHomeDelivery
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Lr_Pickup
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseLrEntry_LrPickup", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same as the LR entry handler, but it sets the Nt_Lr_Receiving mode.
    ''' </summary>
    Public Sub Mnu_PurchaseLrEntry_LrReceiving(ByVal Menu_Id As Integer)
        Dim Frm As New FrmHomeDelivery
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Lr_Receiving
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseLrEntry_LrPickup", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Purchase Return_Purchase"
    ''' <summary>
    ''' The purchase form also handles returns, and Transaction_Type switches it to the return mode.
    ''' </summary>
    Public Sub Mnu_PurchaseReturn_Purchase(ByVal Menu_Id As Integer)
        Dim Frm As New FrmPurchase
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Purchase_Return
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseReturn_Purchase", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Receipt Note_Purchase"
    ''' <summary>
    ''' The receipt note uses the purchase form in its receipt note mode.
    ''' </summary>
    Public Sub Mnu_ReceiptNote_Purchase(ByVal Menu_Id As Integer)
        Dim Frm As New FrmPurchase
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Receipt_Note
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_ReceiptNote_Purchase", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region


#Region "Damage Entry _Purchase"
    ''' <summary>
    ''' Damage stock entry uses the purchase form in the Nt_Damage_stock_Entry mode.
    ''' </summary>
    Public Sub Mnu_PurchaseDamage_Entry(ByVal Menu_Id As Integer)
        Dim Frm As New FrmPurchase
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Damage_stock_Entry
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseDamage_Entry", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Purchase Return Request_Purchase"
    ''' <summary>
    ''' A return request is handled by FrmHomeDelivery, not by the purchase form used for the return
    ''' itself.
    ''' </summary>
    Public Sub Mnu_PurchaseReturn_Request(ByVal Menu_Id As Integer)
        Dim Frm As New FrmHomeDelivery
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Return_Request
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseDamage_Entry", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Reorder Level Upload_Purchase"
    ''' <summary>
    ''' FrmReorder serves two menus, this reorder-level screen and the counter refill below, and
    ''' Transaction_Type separates them.
    ''' </summary>
    Public Sub Mnu_Reorder_Purchase(ByVal Menu_Id As Integer)
        Dim Frm As New FrmReorder
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Reorder
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Reorder_Purchase", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Counter_Refil"
    ''' <summary>
    ''' Counter refill opens FrmReorder in the Nt_Item_Schelude_Upload mode.
    ''' </summary>
    Public Sub Mnu_Counter_Refill(ByVal Menu_Id As Integer)
        Dim Frm As New FrmReorder
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Item_Schelude_Upload
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Counter_Refill", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "BarCode Print_Purchase"
    ''' <summary>
    ''' Opens the barcode print screen in one of two ways. From a master, it opens a new modal
    ''' instance for a given transaction. From the menu, it opens the project's default instance as
    ''' an MDI child, without an open check or a Tag.
    ''' </summary>
    Public Sub Mnu_BarCodePrint_Purchase(ByVal Menu_Id As Integer, ByVal From_Master As Boolean, ByVal Tran_Number As Long, Optional ByVal screencode As Integer = 0)
        Try
            If From_Master Then
                ' A fresh instance is created for each master call and disposed after its dialog
                ' closes, so no state carries over between calls.
                Dim Frm As New FrmBarCode
                ' Without a border and with manual placement, the dialog is laid over this
                ' window's working area. It covers the space between the toolbar panel and the
                ' status bar.
                Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                Frm.StartPosition = FormStartPosition.Manual
                ' Top is 2 pixels below the toolbar panel's bottom edge. With PanelTool.Top 0 and
                ' Height 40, the dialog starts at 42.
                Frm.Top = PanelTool.Top + PanelTool.Height + 2
                Frm.Left = 2
                ' The dialog has a 2 pixel margin on each side, so a main window 1280 wide gives a
                ' dialog 1276 wide.
                Frm.Width = Me.Width - (Frm.Left * 2)
                ' Height runs from the toolbar's bottom edge to the status bar's top edge. With
                ' the toolbar ending at 40 and StatusBar.Top at 700, the dialog is 660 high.
                Frm.Height = StatusBar.Top - (PanelTool.Top + PanelTool.Height)
                Frm.FromMaster = True
                Frm.Tran_Number = Val(Tran_Number)
                ' A screencode of 0, the default, leaves the form's own Transaction_Type
                ' unchanged. Any other value overrides it through an implicit Integer-to-enum
                ' conversion, which Option Strict Off allows.
                If screencode <> 0 Then Frm.Transaction_Type = screencode
                ' The dialog is owned by this window, and the method blocks until it closes.
                Frm.ShowDialog(Me)
                Frm.Dispose()
            Else
                ' Referring to the class name uses Visual Basic's default form instance, so
                ' repeated menu clicks show the same FrmBarCode object. If it was already closed,
                ' a new one is created on the next use.
                With FrmBarCode
                    .MdiParent = Me
                    .WindowState = FormWindowState.Maximized
                    .Show()
                End With
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_BarCodePrint_Purchase", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Opening Inventory"
    ''' <summary>
    ''' Opens the opening-stock screen, FrmOpening, in the Nt_OpeningStock mode, using the standard
    ''' open check and MDI setup.
    ''' </summary>
    Public Sub Mnu_Opening_Inventory(ByVal Menu_Id As Integer, ByVal From_Master As Boolean)
        Dim Frm As New FrmOpening
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_OpeningStock
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Opening_Inventory", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub
#End Region
#Region "Stock update"
    ''' <summary>
    ''' FrmStockUpdate serves three menus: stock update, wastage entry and location transfer.
    ''' Transaction_Type selects which one, and each menu id is keyed separately.
    ''' </summary>
    Public Sub Mnu_StockUpdt_Inventory(ByVal Menu_Id As Integer, ByVal From_Master As Boolean)
        Dim Frm As New FrmStockUpdate
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_StockUpdate
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_StockUpdt_Inventory", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region
#Region "Wastage In_Inventory"
    ''' <summary>
    ''' Opens FrmStockUpdate in its wastage entry mode.
    ''' </summary>
    Public Sub Mnu_Wastage_Inventory(ByVal Menu_Id As Integer, ByVal From_Master As Boolean)
        Dim Frm As New FrmStockUpdate
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Wastage_entry
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Wastage_Inventory", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Location Transfer_Inventory"
    ''' <summary>
    ''' Opens FrmStockUpdate in its location transfer mode.
    ''' </summary>
    Public Sub Mnu_Location_Transfer_Inventory(ByVal Menu_Id As Integer, ByVal From_Master As Boolean)
        Dim Frm As New FrmStockUpdate
        Dim Tran_Id As String
        Try
            Tran_Id = Menu_Id
            If ChkIfFormOpen(CStr(Tran_Id)) = True Then
                'Form Is Already Open Doing Nothing
            Else
                Frm.Tag = Tran_Id
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_StockTransferLocation
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Location_Transfer_Inventory", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
End Class
