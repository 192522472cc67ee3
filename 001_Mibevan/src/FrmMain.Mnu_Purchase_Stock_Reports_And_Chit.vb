' Menu handlers on the main MDI form open purchase, sales, stock, payment, chit and master
' windows. Most handlers follow one sequence: create the target form, call ChkIfFormOpen with the
' menu id and stop if it returns True, then store the id in Tag, make the form a maximized MDI
' child, choose a mode through Report_Type or Transaction_Type where one is given, and show it.
' Any exception is passed to ShowErrorMsg with this form's name and a method label in critical
' style. The WMS statistics handler first reads the outlet type from the database. The chit master
' handler either shows a borderless modal dialog or reuses the default form instance.
Imports System.Data.SqlClient
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the sales report in bill-wise mode. The form object is built before the ChkIfFormOpen
    ''' test, and a True result returns before Tag, MdiParent or Show is touched, so nothing is
    ''' displayed.
    ''' </summary>
    Public Sub Mnu_SoReport_BillWise(Menu_Id As Integer)
        Dim Rep As New FrmRep_Sales
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            ' Tag holds the menu id as text; for example, menu 57 is stored as "57".
            Rep.Tag = CStr(Menu_Id)
            ' Setting MdiParent to this form makes the report an MDI child, kept inside the main
            ' window's client area.
            Rep.MdiParent = Me
            ' Report_Type selects which layout the shared FrmRep_Sales form presents. It is set
            ' before Show, so the mode is already in place when the form loads.
            Rep.Report_Type = FrmRep_Sales.Report_Sales.SO_Bill_Wise
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ' Failures anywhere in the setup, including ChkIfFormOpen, are reported here. The
            ' optional fourth argument of ShowErrorMsg is left at its default.
            ShowErrorMsg(Me.Name, "Mnu_SoReport_BillWise", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' This uses the same sequence as the bill-wise handler, but a separate FrmRep_Sales instance
    ''' is switched to So_Item_Wise.
    ''' </summary>
    Public Sub Mnu_SoReport_ItemWise(Menu_Id As Integer)
        Dim Rep As New FrmRep_Sales
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Sales.Report_Sales.So_Item_Wise
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_SoReport_ItemWise", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' FrmFlashCard opens as a maximized MDI child and is given no mode property.
    ''' </summary>
    Public Sub Mnu_FlashCardReport(Menu_Id As Integer)
        Dim Rep As New FrmFlashCard
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_FlashCardReport", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The purchase bill-wise handler assigns no Report_Type, so FrmRep_Purchase runs with whatever
    ''' its own default Report_Type is.
    ''' </summary>
    Public Sub Mnu_PurchaseReport_BillWise(Menu_Id As Integer)
        Dim Rep As New FrmRep_Purchase
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseReport_BillWise", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The item-wise purchase report is the same FrmRep_Purchase form, switched by Report_Type.
    ''' </summary>
    Public Sub Mnu_PurchaseReport_ItemWise(Menu_Id As Integer)
        Dim Rep As New FrmRep_Purchase
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Purchase.Report_Purchase.Item_Wise
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseReport_ItemWise", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The purchase statistics handler selects the Purchase_Statistics mode of FrmRep_Purchase.
    ''' </summary>
    Public Sub Mnu_PurchaseReport_Statistics(Menu_Id As Integer)
        Dim Rep As New FrmRep_Purchase
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Purchase.Report_Purchase.Purchase_Statistics
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseReport_Statistics", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The warehouse statistics report opens only when the database reports this installation's
    ''' outlet type as DC.
    ''' </summary>
    Public Sub Mnu_PurchaseReport_Statistics_WMS(Menu_Id As Integer)
        Dim Rep As New FrmRep_Purchase
        Try
            ' Isnull turns a NULL Outlet_Type into an empty string, so that case goes to the
            ' message branch below.
            Sql = "Select Isnull(Outlet_Type,'') From Info_Outlet"
            Dim Val As String = Con.GetValue(Sql)
            ' Both sides are uppercased, so the test ignores case: "dc" or "Dc" pass, while "" or
            ' "OUTLET" show the message. ChkIfFormOpen is called only after this test passes, so a
            ' non-DC site never reaches it.
            If Val.ToUpper = "DC".ToString.ToUpper Then
                If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
                Rep.Tag = CStr(Menu_Id)
                Rep.MdiParent = Me
                ' Wh_Statistics_Report is the warehouse mode of the same purchase report form.
                Rep.Report_Type = FrmRep_Purchase.Report_Purchase.Wh_Statistics_Report
                Rep.WindowState = FormWindowState.Maximized
                Rep.Show()
            Else
                ' Bp_Confirm receives text with inline SIZE, B and ALIGN tags and vbLf breaks, and
                ' shows it under the caption "WMS Statistics" with an information icon. No form is
                ' shown on this path.
                Bp_Confirm("<SIZE=10>Cannot view this reports from <B>Outlet(s)</B></SIZE>" & vbLf & vbLf &
                 "<ALIGN=RIGHT>Try in <B>warehouse ...</B></ALIGN>", "WMS Statistics", MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseReport_Statistics_WMS", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The purchase return request report uses the PurchaseReturn_Request mode of FrmRep_Purchase.
    ''' </summary>
    Public Sub Mnu_PurchaseReturnRequest_Report(Menu_Id As Integer)
        Dim Rep As New FrmRep_Purchase
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Purchase.Report_Purchase.PurchaseReturn_Request
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseReturnRequest_Report", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The purchase return report is bill-wise here and item-wise in the next handler, both on
    ''' FrmRep_Purchase.
    ''' </summary>
    Public Sub Mnu_PurchaseRetReport_BillWise(Menu_Id As Integer)
        Dim Rep As New FrmRep_Purchase
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Purchase.Report_Purchase.PRet_Bill_Wise
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseRetReport_BillWise", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_PurchaseRetReport_ItemWise(Menu_Id As Integer)
        Dim Rep As New FrmRep_Purchase
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Purchase.Report_Purchase.PRet_Item_Wise
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseRetReport_ItemWise", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The PurRn reports have bill-wise and item-wise variants, selected through PurRn_Bill_Wise
    ''' and PurRn_Item_Wise.
    ''' </summary>
    Public Sub Mnu_PurchaseRnReport_BillWise(Menu_Id As Integer)
        Dim Rep As New FrmRep_Purchase
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Purchase.Report_Purchase.PurRn_Bill_Wise
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseRnReport_BillWise", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_PurchaseRnReport_ItemWise(Menu_Id As Integer)
        Dim Rep As New FrmRep_Purchase
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Purchase.Report_Purchase.PurRn_Item_Wise
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseRnReport_ItemWise", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The annexure report is another Report_Type of the purchase report form.
    ''' </summary>
    Public Sub Mnu_PurchaseReport_Annexure(Menu_Id As Integer)
        Dim Rep As New FrmRep_Purchase
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Purchase.Report_Purchase.Annexure
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseReport_Annexure", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' FrmVatReturns opens with no mode property set, following the same open-window check and MDI
    ''' setup.
    ''' </summary>
    Public Sub Mnu_PurchaseReport_VatReturns(Menu_Id As Integer)
        Dim Rep As New FrmVatReturns
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseReport_VatReturns", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The audit view lives on the sales report form and is selected with Report_Sales.Audit.
    ''' </summary>
    Public Sub Mnu_SalesReport_Audit(Menu_Id As Integer)
        Dim Rep As New FrmRep_Sales
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Sales.Report_Sales.Audit
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseReport_VatReturns", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The purchase audit selects Report_Purchase.Audit, which belongs to a different enum from the
    ''' sales audit above.
    ''' </summary>
    Public Sub Mnu_PurchaseReport_Audit(Menu_Id As Integer)
        Dim Rep As New FrmRep_Purchase
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Purchase.Report_Purchase.Audit
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_PurchaseReport_VatReturns", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The current stock report shows FrmRep_Stock without assigning Report_Type, so it relies on
    ''' that form's default mode. The stock handlers after it select Wastage, Opening, Stock_Update,
    ''' SellingPrice_Update, Price_Confirm and Location_Transfer explicitly.
    ''' </summary>
    Public Sub Mnu_CurStock_Report(Menu_Id As Integer)
        Dim Rep As New FrmRep_Stock
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_CurStock_Report", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The wastage report uses the Wastage mode of FrmRep_Stock.
    ''' </summary>
    Public Sub Mnu_Wastage_Report(Menu_Id As Integer)
        Dim Rep As New FrmRep_Stock
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Stock.Report_Stock.Wastage
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Wastage_Report", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The opening stock report uses the Opening mode of FrmRep_Stock.
    ''' </summary>
    Public Sub Mnu_Opening_Report(Menu_Id As Integer)
        Dim Rep As New FrmRep_Stock
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Stock.Report_Stock.Opening
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Opening_Report", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The stock update report is listed through FrmRep_Stock.
    ''' </summary>
    Public Sub Mnu_StockUpdate_Report(Menu_Id As Integer)
        Dim Rep As New FrmRep_Stock
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Stock.Report_Stock.Stock_Update
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_StockUpdate_Report", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The selling price update report is also a mode of FrmRep_Stock.
    ''' </summary>
    Public Sub Mnu_SellingPriceUpdate_Report(Menu_Id As Integer)
        Dim Rep As New FrmRep_Stock
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Stock.Report_Stock.SellingPrice_Update
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_SellingPriceUpdate_Report", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Price confirmation is an entry screen rather than a report. FrmHomeDelivery is driven by
    ''' Transaction_Type Nt_Price_Confirm instead of Report_Type.
    ''' </summary>
    Public Sub Mnu_Price_Confirm(Menu_Id As Integer)
        Dim Rep As New FrmHomeDelivery
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.WindowState = FormWindowState.Maximized
            ' Transaction_Type is set after WindowState but still before Show, so the value is
            ' present when the form loads.
            Rep.Transaction_Type = ClsTransaction.Transaction.Nt_Price_Confirm
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Price_Confirm", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The report for price confirmations is a FrmRep_Stock mode, separate from the FrmHomeDelivery
    ''' entry screen above.
    ''' </summary>
    Public Sub Mnu_Price_Confirm_Report(Menu_Id As Integer)
        Dim Rep As New FrmRep_Stock
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Stock.Report_Stock.Price_Confirm
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Price_Confirm_Report", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Location transfers are reported through the Location_Transfer mode of FrmRep_Stock.
    ''' </summary>
    Public Sub Mnu_Location_Trans_Report(Menu_Id As Integer)
        Dim Rep As New FrmRep_Stock
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Stock.Report_Stock.Location_Transfer
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Loca_Trans_Report", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Expense vouchers are reported through FrmRep_Payment in Expense mode.
    ''' </summary>
    Public Sub Mnu_VoucherReport_Expense(Menu_Id As Integer)
        Dim Rep As New FrmRep_Payment
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Payment.Report_Payment.Expense
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_VoucherReport_Expense", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Income vouchers use the same payment report form in Income mode.
    ''' </summary>
    Public Sub Mnu_VoucherReport_Income(Menu_Id As Integer)
        Dim Rep As New FrmRep_Payment
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Payment.Report_Payment.Income
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_VoucherReport_Income", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' From_Master chooses how the chit master opens: True gives a modal, borderless window sized
    ''' to the main form, and False gives a maximized MDI child.
    ''' </summary>
    Public Sub Mnu_Master_Chit(Menu_Id As Integer, ByVal From_Master As Boolean)
        Dim Frm As FrmChitMast
        Try
            If From_Master = True Then
                ' A fresh instance is used on the modal path so it can be disposed as soon as the
                ' dialog closes.
                Frm = New FrmChitMast
                Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                Frm.StartPosition = FormStartPosition.Manual
                ' The dialog starts 2 pixels below the toolbar panel; with PanelTool at Top 0 and
                ' Height 60, Top becomes 62.
                Frm.Top = PanelTool.Top + PanelTool.Height + 2
                Frm.Left = 2
                ' Width leaves a 2-pixel margin on each side, so a 1024-wide main form gives 1024
                ' - 4 = 1020.
                Frm.Width = Me.Width - (Frm.Left * 2)
                ' Height runs from the bottom of PanelTool to the top of StatusBar; with
                ' StatusBar.Top at 700 and the panel ending at 60, the height is 640.
                Frm.Height = StatusBar.Top - ((PanelTool.Top + PanelTool.Height))
                ' FromMaster is assigned before ShowDialog, so the form already has it when it
                ' starts.
                Frm.FromMaster = True
                ' ShowDialog(Me) blocks this handler until the dialog closes, with the main form
                ' as owner. A form shown by ShowDialog is not disposed on close, so Dispose
                ' releases it here.
                Frm.ShowDialog(Me)
                Frm.Dispose()
            Else
                ' Using the class name as a value yields the VB default instance of FrmChitMast,
                ' so repeated calls on this path reuse one form rather than creating new ones.
                Frm = FrmChitMast
                Frm.MdiParent = Me
                Frm.WindowState = FormWindowState.Maximized
                ' With ControlBox False, the title bar has no minimize, maximize or close buttons.
                Frm.ControlBox = False
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Master_Chit", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Chit entry opens FrmOutAdjust as a transaction screen with Transaction_Type Nt_ChitReceipt.
    ''' </summary>
    Public Sub Mnu_Entry_Chit(Menu_Id As Integer)
        Dim Frm As New FrmOutAdjust
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Frm.Tag = CStr(Menu_Id)
            Frm.MdiParent = Me
            Frm.Transaction_Type = ClsTransaction.Transaction.Nt_ChitReceipt
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Entry_Chit", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The chit report is the Chit mode of the payment report form.
    ''' </summary>
    Public Sub Mnu_Report_Chit(Menu_Id As Integer)
        Dim Rep As New FrmRep_Payment
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.Report_Type = FrmRep_Payment.Report_Payment.Chit
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Report_Chit", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' FrmRep_Master opens with no mode property set, after the same open-window check as the other
    ''' handlers.
    ''' </summary>
    Public Sub Mnu_Report_Master(Menu_Id As Integer)
        Dim Rep As New FrmRep_Master
        Try
            If ChkIfFormOpen(Menu_Id) = True Then Exit Sub
            Rep.Tag = CStr(Menu_Id)
            Rep.MdiParent = Me
            Rep.WindowState = FormWindowState.Maximized
            Rep.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Report_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
