' Menu handlers for the main window that open setup, auto-fix, offer and tender screens, each by
' creating a form, setting it up and showing it in one of three ways. MDI children are parented to
' this window, maximized and left open after the handler returns. Modal dialogs block until closed
' and are then disposed. The From_Master variant shows a borderless dialog laid over the area
' between PanelTool and StatusBar. Many handlers turn Menu_Id into a string key, show nothing when
' ChkIfFormOpen returns True for it, and store the key in the form's Tag; shared forms such as
' FrmHomeDelivery, FrmOffers and FrmSubMaster are switched between screens by a mode property set
' before showing.
Imports System.Data.SqlClient
Imports C1.C1Report
Imports C1.Win.C1Ribbon
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "External Modules"
    ''' <summary>
    ''' Opens the manual backup dialog from ZendeNo modally, with this window as owner, so the
    ''' main window stays blocked until the dialog is closed.
    ''' </summary>
    Public Sub Mnu_External_Backup(ByVal Menu_Id As Integer)
        ' The dialog is created before the Try so that the Finally block can dispose it on every
        ' path, including when ChkIfFormOpen returns True and the dialog is never shown.
        Dim _FrmManualBackup As New ZendeNo.FrmManualBackup
        Try
            Dim _Key As String
            ' Implicit Integer-to-String conversion, so a Menu_Id of 105 becomes the key "105";
            ' the same string is checked by ChkIfFormOpen and stored in Tag.
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmManualBackup.Tag = _Key
                ' ShowDialog returns only after the dialog closes, so the Dispose in Finally never
                ' runs while it is still on screen.
                _FrmManualBackup.ShowDialog(Me)
            End If

        Catch ex As Exception
            ' Errors are reported with this form's name and the handler name, and the dialog is
            ' still disposed afterwards by Finally.
            ShowErrorMsg(Me.Name, "Mnu_External_Backup", ex, , MsgBoxStyle.Critical)
        Finally
            _FrmManualBackup.Dispose()
        End Try
    End Sub
#End Region
#Region "Setups"
    ''' <summary>
    ''' Shows the item-variant form either as a borderless modal panel over the main window's
    ''' working area (From_Master True) or as a maximized MDI child. Tran_Number reaches the form
    ''' only in the modal case, as Product_Ud_Id.
    ''' </summary>
    Public Sub Mnu_ItemVsVariant_Master(ByVal Menu_Id As Integer, ByVal From_Master As Boolean, ByVal Tran_Number As Long)
        ' Created up front for both branches, and there is no Finally here, so only the modal
        ' branch disposes it.
        Dim _FrmItemVariant As New FrmItemVariant
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                If From_Master Then
                    _FrmItemVariant.Tag = _Key
                    _FrmItemVariant.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                    ' Manual start position is required for the Top and Left values below to take
                    ' effect; with the other start positions WinForms chooses the location itself.
                    _FrmItemVariant.StartPosition = FormStartPosition.Manual
                    ' Worked example: with PanelTool.Top 0 and Height 60, StatusBar.Top 700 and a
                    ' main width of 1024, the panel lands at Top 62, Left 2, Width 1020 and Height
                    ' 640.
                    _FrmItemVariant.Top = PanelTool.Top + PanelTool.Height + 2
                    _FrmItemVariant.Left = 2
                    ' Left is doubled so that the same 2-pixel margin is also left at the right
                    ' edge.
                    _FrmItemVariant.Width = Me.Width - (_FrmItemVariant.Left * 2)
                    _FrmItemVariant.Height = StatusBar.Top - (PanelTool.Top + PanelTool.Height)
                    _FrmItemVariant.FromMaster = True
                    ' FromMaster and Product_Ud_Id are both assigned before ShowDialog, so they
                    ' are set when the form loads.
                    _FrmItemVariant.Product_Ud_Id = Tran_Number
                    _FrmItemVariant.ShowDialog(Me)
                    ' Disposed right after ShowDialog returns, because a form shown modally is not
                    ' disposed automatically when it is closed.
                    _FrmItemVariant.Dispose()
                Else
                    _FrmItemVariant.Tag = _Key
                    ' As an MDI child the form stays open after this method returns, so it is not
                    ' disposed here; closing a modeless child disposes it.
                    _FrmItemVariant.MdiParent = Me
                    _FrmItemVariant.WindowState = FormWindowState.Maximized
                    _FrmItemVariant.Show()

                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_ItemVsVariant_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens FrmAlpha_Calc in alpha-calculator mode as a modal dialog. Mnu_Export_Import opens the
    ''' same form with the same flow, so Multi_Setting_type alone decides which screen the user
    ''' sees.
    ''' </summary>
    Public Sub Mnu_Alpha_Calculator(ByVal Menu_Id As Integer)
        Dim _FrmUserSetting As New FrmAlpha_Calc
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmUserSetting.Tag = _Key
                _FrmUserSetting.Multi_Setting_type = FrmAlpha_Calc.Setting_Transaction.Setting_Alpha_Calculator
                ' CenterScreen centres the dialog on the screen rather than on this window.
                _FrmUserSetting.StartPosition = FormStartPosition.CenterScreen
                _FrmUserSetting.ShowDialog()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Alpha_Calculator", ex, , MsgBoxStyle.Critical)
        Finally
            ' Finally disposes the dialog whether it was shown, skipped because the key was
            ' reported open, or interrupted by an exception.
            _FrmUserSetting.Dispose()
        End Try
    End Sub
    Public Sub Mnu_Export_Import(ByVal Menu_Id As Integer)
        Dim _FrmUserSetting As New FrmAlpha_Calc
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmUserSetting.Tag = _Key
                ' Only this mode value differs from Mnu_Alpha_Calculator.
                _FrmUserSetting.Multi_Setting_type = FrmAlpha_Calc.Setting_Transaction.Setting_Export_Import
                _FrmUserSetting.StartPosition = FormStartPosition.CenterScreen
                _FrmUserSetting.ShowDialog()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Export_Import", ex, , MsgBoxStyle.Critical)
        Finally
            _FrmUserSetting.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Opens FrmItemPriceLevel as a maximized MDI child when ChkIfFormOpen returns False for the
    ''' key. The form outlives this method, so no Finally disposes it.
    ''' </summary>
    Public Sub Mnu_ItemVsPriceLevel_Master(ByVal Menu_Id As Integer)
        Dim _FrmItemPriceLevel As New FrmItemPriceLevel
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmItemPriceLevel.Tag = _Key
                _FrmItemPriceLevel.MdiParent = Me
                _FrmItemPriceLevel.WindowState = FormWindowState.Maximized
                _FrmItemPriceLevel.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_ItemVsPriceLevel_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub Mnu_DistVsItem_Master(ByVal Menu_Id As Integer)
        Dim _FrmDistItem As New FrmDistItem
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmDistItem.Tag = _Key
                _FrmDistItem.MdiParent = Me
                ' Transaction_Type is set before Show, so the mode is already in place when the
                ' form first loads.
                _FrmDistItem.Transaction_Type = ClsTransaction.Transaction.Nt_Dist_Vs_Item_Master
                _FrmDistItem.WindowState = FormWindowState.Maximized
                _FrmDistItem.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_DistVsItem_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens FrmHomeDelivery in TOT mode as a modal dialog, centred on this window and sized from
    ''' its client area.
    ''' </summary>
    Public Sub Mnu_DistTOT_Master(ByVal Menu_Id As Integer)
        Dim _FrmHomeDelivery As New FrmHomeDelivery
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmHomeDelivery.Tag = _Key
                ' CenterParent centres the dialog on the owner passed to ShowDialog(Me).
                _FrmHomeDelivery.StartPosition = FormStartPosition.CenterParent
                _FrmHomeDelivery.Transaction_Type = ClsTransaction.Transaction.Nt_TOT
                ' Sizes are fractions of the client area, narrowed to Integer on assignment; for
                ' example, a 1200 by 800 client area gives a 660 by 720 dialog.
                _FrmHomeDelivery.Width = ClientSize.Width * 0.55
                _FrmHomeDelivery.Height = ClientSize.Height * 0.9
                _FrmHomeDelivery.ShowDialog(Me)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_DistTOT_Master", ex, , MsgBoxStyle.Critical)
        Finally
            _FrmHomeDelivery.Dispose()
        End Try
    End Sub

    Public Sub Mnu_DistGondola_Management(ByVal Menu_Id As Integer)
        Dim _FrmHomeDelivery As New FrmHomeDelivery
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmHomeDelivery.Tag = _Key
                _FrmHomeDelivery.StartPosition = FormStartPosition.CenterParent
                ' Identical to Mnu_DistTOT_Master apart from the Gondola mode and the height
                ' factor of 0.75 instead of 0.9, so an 800-pixel-high client area gives a
                ' 600-pixel dialog.
                _FrmHomeDelivery.Transaction_Type = ClsTransaction.Transaction.Nt_Gondola_Management
                _FrmHomeDelivery.Width = ClientSize.Width * 0.55
                _FrmHomeDelivery.Height = ClientSize.Height * 0.75
                _FrmHomeDelivery.ShowDialog(Me)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_DistGondola_Management", ex, , MsgBoxStyle.Critical)
        Finally
            _FrmHomeDelivery.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Menu_Id is not used and no ChkIfFormOpen check is made, so repeat calls are not filtered
    ''' here.
    ''' </summary>
    Public Sub Mnu_Crate_Master(ByVal Menu_Id As Integer, ByVal From_Master As Boolean)
        Try
            Dim _FrmCrate As FrmCrate
            If From_Master Then
                ' The modal branch always builds a fresh FrmCrate, flags it FromMaster and
                ' disposes it once the dialog closes.
                _FrmCrate = New FrmCrate
                _FrmCrate.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                _FrmCrate.StartPosition = FormStartPosition.Manual
                _FrmCrate.Top = PanelTool.Top + PanelTool.Height + 2
                _FrmCrate.Left = 2
                _FrmCrate.Width = Me.Width - (_FrmCrate.Left * 2)
                _FrmCrate.Height = StatusBar.Top - (PanelTool.Top + PanelTool.Height)
                _FrmCrate.FromMaster = True
                _FrmCrate.ShowDialog(Me)
                _FrmCrate.Dispose()
            Else
                ' My.Forms.FrmCrate is the project's default instance. Repeat calls reuse that one
                ' form while it exists, and Visual Basic creates a new one on the next access
                ' after it has been disposed.
                _FrmCrate = My.Forms.FrmCrate
                _FrmCrate.MdiParent = Me
                _FrmCrate.WindowState = FormWindowState.Maximized
                _FrmCrate.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Crate_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Auto-Fix"
    ''' <summary>
    ''' The three auto-fix handlers share one flow and differ only in the Transaction_Type given to
    ''' FrmHomeDelivery: selling, repack selling or price level.
    ''' </summary>
    Public Sub Mnu_AutoFix_Selling_Master(ByVal Menu_Id As Integer)
        Dim _FrmHomeDelivery As New FrmHomeDelivery
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmHomeDelivery.Tag = _Key
                _FrmHomeDelivery.MdiParent = Me
                _FrmHomeDelivery.WindowState = FormWindowState.Maximized
                ' The mode is assigned after MdiParent and WindowState but before Show, which is
                ' the point at which the form loads.
                _FrmHomeDelivery.Transaction_Type = ClsTransaction.Transaction.Nt_AutoFix_Selling
                _FrmHomeDelivery.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_AutoFix_Selling_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_RepackAutoFix_Selling_Master(ByVal Menu_Id As Integer)
        Dim _FrmHomeDelivery As New FrmHomeDelivery
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmHomeDelivery.Tag = _Key
                _FrmHomeDelivery.MdiParent = Me
                _FrmHomeDelivery.WindowState = FormWindowState.Maximized
                ' Repack selling is a separate transaction type of the same screen, opened under
                ' its own menu key.
                _FrmHomeDelivery.Transaction_Type = ClsTransaction.Transaction.Nt_Repack_AutoFix_Selling
                _FrmHomeDelivery.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_RepackAutoFix_Selling_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_AutoFix_PriceLevel_Master(ByVal Menu_Id As Integer)
        Dim _FrmHomeDelivery As New FrmHomeDelivery
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmHomeDelivery.Tag = _Key
                _FrmHomeDelivery.MdiParent = Me
                _FrmHomeDelivery.WindowState = FormWindowState.Maximized
                ' Price-level auto-fix reuses FrmHomeDelivery with Nt_Price_Level, not the
                ' FrmItemPriceLevel form opened by Mnu_ItemVsPriceLevel_Master.
                _FrmHomeDelivery.Transaction_Type = ClsTransaction.Transaction.Nt_Price_Level
                _FrmHomeDelivery.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_AutoFix_PriceLevel_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Offer Setup"
    ''' <summary>
    ''' All five offer handlers set Transaction_Type to Nt_Offer_Master; Offer_Offer_Type is what
    ''' separates bill, product, category, customized and variant offers.
    ''' </summary>
    Public Sub Mnu_Offer_Bill_Master(ByVal Menu_Id As Integer)
        Dim _FrmOffers As New FrmOffers
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmOffers.Tag = _Key
                _FrmOffers.MdiParent = Me
                _FrmOffers.WindowState = FormWindowState.Maximized
                _FrmOffers.Transaction_Type = ClsTransaction.Transaction.Nt_Offer_Master
                ' Both mode properties are assigned before Show, so the form has them when it
                ' first loads.
                _FrmOffers.Offer_Offer_Type = FrmOffers.Enum_Offer_Type.OT_Bill
                _FrmOffers.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Offer_Bill_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_Offer_Product_Master(ByVal Menu_Id As Integer)
        Dim _FrmOffers As New FrmOffers
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmOffers.Tag = _Key
                _FrmOffers.MdiParent = Me
                _FrmOffers.WindowState = FormWindowState.Maximized
                _FrmOffers.Transaction_Type = ClsTransaction.Transaction.Nt_Offer_Master
                ' Product offers differ from the bill handler only in this enum value.
                _FrmOffers.Offer_Offer_Type = FrmOffers.Enum_Offer_Type.OT_Product
                _FrmOffers.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Offer_Product_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_Offer_Category_Master(ByVal Menu_Id As Integer)
        Dim _FrmOffers As New FrmOffers
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmOffers.Tag = _Key
                _FrmOffers.MdiParent = Me
                _FrmOffers.WindowState = FormWindowState.Maximized
                _FrmOffers.Transaction_Type = ClsTransaction.Transaction.Nt_Offer_Master
                ' Category offers differ from the bill handler only in this enum value.
                _FrmOffers.Offer_Offer_Type = FrmOffers.Enum_Offer_Type.OT_Category
                _FrmOffers.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Offer_Category_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_Offer_Customized_Master(ByVal Menu_Id As Integer)
        Dim _FrmOffers As New FrmOffers
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmOffers.Tag = _Key
                _FrmOffers.MdiParent = Me
                _FrmOffers.WindowState = FormWindowState.Maximized
                _FrmOffers.Transaction_Type = ClsTransaction.Transaction.Nt_Offer_Master
                ' Customized offers differ from the bill handler only in this enum value.
                _FrmOffers.Offer_Offer_Type = FrmOffers.Enum_Offer_Type.OT_Customized
                _FrmOffers.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Offer_Customized_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_Offer_Variant_Master(ByVal Menu_Id As Integer)
        Dim _FrmOffers As New FrmOffers
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmOffers.Tag = _Key
                _FrmOffers.MdiParent = Me
                _FrmOffers.WindowState = FormWindowState.Maximized
                _FrmOffers.Transaction_Type = ClsTransaction.Transaction.Nt_Offer_Master
                ' Variant offers differ from the bill handler only in this enum value.
                _FrmOffers.Offer_Offer_Type = FrmOffers.Enum_Offer_Type.OT_Variant
                _FrmOffers.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Offer_Variant_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Credit Card Tender Type"
    ''' <summary>
    ''' There is no Try block here, so an exception while creating or showing FrmBank propagates to
    ''' the caller instead of reaching ShowErrorMsg. Menu_Id is not used.
    ''' </summary>
    Public Sub Mnu_CreditCardTerminal_Master(ByVal Menu_Id As Integer, ByVal From_Master As Boolean)
        Dim _FrmBank As FrmBank
        If From_Master Then
            _FrmBank = New FrmBank
            _FrmBank.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            _FrmBank.StartPosition = FormStartPosition.Manual
            ' Same layout as the other From_Master panels: 2 pixels below PanelTool and 2 pixels
            ' in from the left, with the height measured up to StatusBar.Top.
            _FrmBank.Top = PanelTool.Top + PanelTool.Height + 2
            _FrmBank.Left = 2
            _FrmBank.Width = Me.Width - (_FrmBank.Left * 2)
            _FrmBank.Height = StatusBar.Top - (PanelTool.Top + PanelTool.Height)
            _FrmBank.ShowDialog(Me)
            _FrmBank.Dispose()
        Else
            ' Uses the default instance, so the MDI branch reuses one FrmBank while it is open and
            ' does not assign Transaction_Type.
            _FrmBank = My.Forms.FrmBank
            _FrmBank.MdiParent = Me
            _FrmBank.WindowState = FormWindowState.Maximized
            _FrmBank.Show()
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Opens a fresh FrmBank in tender mode with no key check or Tag, so each call adds another MDI
    ''' child. Menu_Id is unused.
    ''' </summary>
    Public Sub Mnu_Tender_Master(ByVal Menu_Id As Integer)
        Try
            Dim _FrmBank As New FrmBank
            _FrmBank.MdiParent = Me
            _FrmBank.WindowState = FormWindowState.Maximized
            ' This mode value is what distinguishes the screen from the credit-card terminal one,
            ' which opens FrmBank without assigning Transaction_Type.
            _FrmBank.Transaction_Type = ClsTransaction.Transaction.Nt_Tender_Master
            _FrmBank.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Tender_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' FrmSubMaster serves the steward, kitchen note, kitchen, table and discount screens, selected
    ''' by Master_Type. These handlers make no ChkIfFormOpen check, so every call opens a new child.
    ''' </summary>
    Public Sub Mnu_Steward_Master(ByVal Menu_Id As Integer)
        Try
            Dim _FrmSubMaster As New FrmSubMaster
            _FrmSubMaster.MdiParent = Me
            _FrmSubMaster.WindowState = FormWindowState.Maximized
            _FrmSubMaster.Master_Type = FrmSubMaster.Screen_Type.Steward
            _FrmSubMaster.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Steward_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_Kitchen_Note_Master(ByVal Menu_Id As Integer)
        Try
            Dim _FrmSubMaster As New FrmSubMaster
            _FrmSubMaster.MdiParent = Me
            _FrmSubMaster.WindowState = FormWindowState.Maximized
            _FrmSubMaster.Master_Type = FrmSubMaster.Screen_Type.Kitchen_Notes
            _FrmSubMaster.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Kitchen_Note_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The form is created before branching. The modal branch flags it FromMaster and disposes it
    ''' after it closes; the MDI branch leaves disposal to the child's own close.
    ''' </summary>
    Public Sub Mnu_Kitchen_Master(ByVal Menu_Id As Integer, ByVal From_Master As Boolean)
        Try
            Dim _FrmSubMaster As New FrmSubMaster
            If From_Master Then
                ' Master_Type is set in both branches, always before the dialog or child is shown.
                _FrmSubMaster.Master_Type = FrmSubMaster.Screen_Type.Kitchen
                _FrmSubMaster.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                _FrmSubMaster.StartPosition = FormStartPosition.Manual
                _FrmSubMaster.Top = PanelTool.Top + PanelTool.Height + 2
                _FrmSubMaster.Left = 2
                _FrmSubMaster.Width = Me.Width - (_FrmSubMaster.Left * 2)
                _FrmSubMaster.Height = StatusBar.Top - (PanelTool.Top + PanelTool.Height)
                ' FromMaster is set only on the modal panel, not on the MDI child in the other
                ' branch.
                _FrmSubMaster.FromMaster = True
                _FrmSubMaster.ShowDialog(Me)
                _FrmSubMaster.Dispose()
            Else
                _FrmSubMaster.MdiParent = Me
                _FrmSubMaster.WindowState = FormWindowState.Maximized
                _FrmSubMaster.Master_Type = FrmSubMaster.Screen_Type.Kitchen
                _FrmSubMaster.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Kitchen_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_Table_Master(ByVal Menu_Id As Integer)
        Try
            Dim _FrmSubMaster As New FrmSubMaster
            _FrmSubMaster.MdiParent = Me
            _FrmSubMaster.WindowState = FormWindowState.Maximized
            _FrmSubMaster.Master_Type = FrmSubMaster.Screen_Type.Table
            _FrmSubMaster.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Table_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_Discount_Master(ByVal Menu_Id As Integer)
        Try
            Dim _FrmSubMaster As New FrmSubMaster
            _FrmSubMaster.MdiParent = Me
            _FrmSubMaster.WindowState = FormWindowState.Maximized
            _FrmSubMaster.Master_Type = FrmSubMaster.Screen_Type.Discount
            _FrmSubMaster.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Discount_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' FrmDisplayOrder handles item display order here and variant size ordering in
    ''' Mnu_Variant_Size_Orderby, chosen by Transaction_Type; neither handler checks for an open
    ''' form.
    ''' </summary>
    Public Sub Mnu_Display_Order(ByVal Menu_Id As Integer)
        Try
            Dim _FrmDisplayOrder As New FrmDisplayOrder
            _FrmDisplayOrder.MdiParent = Me
            _FrmDisplayOrder.WindowState = FormWindowState.Maximized
            _FrmDisplayOrder.Transaction_Type = ClsTransaction.Transaction.Nt_Item_DisplayOrder
            _FrmDisplayOrder.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Display_Order", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_Variant_Size_Orderby(ByVal Menu_Id As Integer)
        Try
            Dim _FrmDisplayOrder As New FrmDisplayOrder
            _FrmDisplayOrder.MdiParent = Me
            _FrmDisplayOrder.WindowState = FormWindowState.Maximized
            _FrmDisplayOrder.Transaction_Type = ClsTransaction.Transaction.Nt_Item_Vs_Variant_Size
            _FrmDisplayOrder.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Display_Order", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same two-way layout as Mnu_CreditCardTerminal_Master, also without a Try block, so failures
    ''' propagate to the caller.
    ''' </summary>
    Public Sub Mnu_DeliveryBoy_Master(ByVal Menu_Id As Integer, ByVal From_Master As Boolean)
        Dim _FrmDeliveryBoy As FrmDeliveryBoy
        If From_Master Then
            _FrmDeliveryBoy = New FrmDeliveryBoy
            _FrmDeliveryBoy.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            _FrmDeliveryBoy.StartPosition = FormStartPosition.Manual
            _FrmDeliveryBoy.Top = PanelTool.Top + PanelTool.Height + 2
            _FrmDeliveryBoy.Left = 2
            _FrmDeliveryBoy.Width = Me.Width - (_FrmDeliveryBoy.Left * 2)
            _FrmDeliveryBoy.Height = StatusBar.Top - (PanelTool.Top + PanelTool.Height)
            _FrmDeliveryBoy.ShowDialog(Me)
            _FrmDeliveryBoy.Dispose()
        Else
            ' Default instance: while it is open, repeat calls set the same properties on the same
            ' form and show it again.
            _FrmDeliveryBoy = My.Forms.FrmDeliveryBoy
            _FrmDeliveryBoy.MdiParent = Me
            _FrmDeliveryBoy.WindowState = FormWindowState.Maximized
            _FrmDeliveryBoy.Show()
        End If
    End Sub
    ''' <summary>
    ''' FrmItemCategory serves three menu entries. Multi_Edit_Type selects category here, short name
    ''' in Mnu_ItemVsPrintName_Master and commodity code in Mnu_ItemVsCommodity_Master.
    ''' </summary>
    Public Sub Mnu_ItemVsCategory_Master(ByVal Menu_Id As Integer)
        Dim _FrmItemCategory As New FrmItemCategory
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmItemCategory.Tag = _Key
                ' Multi_Edit_Type is set before MdiParent and Show; only its value differs between
                ' the three handlers.
                _FrmItemCategory.Multi_Edit_Type = FrmItemCategory.Item_Multi_Edit_Type.Imet_Category
                _FrmItemCategory.MdiParent = Me
                _FrmItemCategory.WindowState = FormWindowState.Maximized
                _FrmItemCategory.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_ItemVsCategory_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_ItemVsPrintName_Master(ByVal Menu_Id As Integer)
        Dim _FrmItemCategory As New FrmItemCategory
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmItemCategory.Tag = _Key
                ' Short-name mode of the same form, guarded by its own menu key.
                _FrmItemCategory.Multi_Edit_Type = FrmItemCategory.Item_Multi_Edit_Type.Imet_Short_Name
                _FrmItemCategory.MdiParent = Me
                _FrmItemCategory.WindowState = FormWindowState.Maximized
                _FrmItemCategory.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_ItemVsPrintName_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub
    Public Sub Mnu_ItemVsCommodity_Master(ByVal Menu_Id As Integer)
        Dim _FrmItemCategory As New FrmItemCategory
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmItemCategory.Tag = _Key
                ' Commodity-code mode of the same form, guarded by its own menu key.
                _FrmItemCategory.Multi_Edit_Type = FrmItemCategory.Item_Multi_Edit_Type.Imet_Commodity_Code
                _FrmItemCategory.MdiParent = Me
                _FrmItemCategory.WindowState = FormWindowState.Maximized
                _FrmItemCategory.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_ItemVsCommodity_Master", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens FrmHomeDelivery in price-slab mode as a maximized MDI child after the usual key check.
    ''' </summary>
    Public Sub Mnu_ItemVs_Price_Slab(ByVal Menu_Id As Integer)
        Dim _FrmHomeDelivery As New FrmHomeDelivery
        Try
            Dim _Key As String
            _Key = Menu_Id
            If Not ChkIfFormOpen(_Key) Then
                _FrmHomeDelivery.Tag = _Key
                ' Transaction_Type is assigned before MdiParent here and after it in the auto-fix
                ' handlers; either order puts it in place before Show.
                _FrmHomeDelivery.Transaction_Type = ClsTransaction.Transaction.Nt_Item_Slab
                _FrmHomeDelivery.MdiParent = Me
                _FrmHomeDelivery.WindowState = FormWindowState.Maximized
                _FrmHomeDelivery.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_ItemVs_Price_Slab", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
