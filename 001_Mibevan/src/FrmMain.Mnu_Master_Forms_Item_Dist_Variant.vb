' Opens the master-data maintenance forms from the main window, with each menu handler picking one
' of two display modes. When From_Master is true, a new form is built without a border, placed by
' hand in the band between PanelTool and StatusBar, shown modally with this window as owner, and
' disposed once it closes. Otherwise the handler takes either the form class's Visual Basic
' default instance or a new instance, makes it an MDI child of this window, and shows it maximized
' and modeless. Several handlers share one form class and tell the variants apart only by the
' Transaction_Type or Cust_Type set before showing. The handlers from Mnu_Email_Settings onward,
' except the distributor, customer, item and coupon handlers, first pass the menu id to
' ChkIfFormOpen and stop if it returns True.
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Master Form"
    ''' <summary>
    ''' Opens FrmBrand in its unit-of-measure role. The same class also serves Mnu_Wallet_Master, so
    ''' Transaction_Type is set in both branches before the form is shown; on the shared default
    ''' instance it would otherwise keep the role from whichever handler ran last.
    ''' </summary>
    Public Sub Mnu_Uom_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As FrmBrand
        If From_Master Then
            ' A new instance on each call, so the modal copy shares no state with the default
            ' instance used in the Else branch.
            Frm = New FrmBrand
            Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Item_Uom
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            ' Worked example: with PanelTool.Top 0 and PanelTool.Height 40, Top becomes 42, just
            ' under the toolbar with a 2-pixel gap.
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            ' The 2-pixel margin is taken off both sides: on a main window 1024 wide the form is
            ' 1024 - 4 = 1020 wide.
            Frm.Width = Me.Width - Frm.Left * 2
            ' Height runs from the toolbar's bottom edge to the status bar's top: with
            ' StatusBar.Top at 600 and the toolbar ending at 40, Height is 560.
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            ' Assigned before ShowDialog, so the value is already in place when the form's Load
            ' runs inside ShowDialog.
            Frm.FromMaster = True
            ' ShowDialog blocks this handler until the user closes the form, and passing Me as
            ' owner keeps the form above the main window.
            Frm.ShowDialog(Me)
            ' Closing a form shown with ShowDialog hides it without disposing it, so Dispose here
            ' releases its window and controls.
            Frm.Dispose()
        Else
            ' Using the class name as a value reads the Visual Basic default instance, so repeated
            ' menu clicks reach the same form object; once that object is closed and disposed, the
            ' next access yields a fresh one.
            Frm = FrmBrand
            Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Item_Uom
            ' MdiParent must be set before Show so the form opens inside this window's MDI client
            ' area instead of as a top-level window.
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Same two-mode pattern for FrmMfr, with no role property to set. Like the other handlers
    ''' without a Try block, it lets any exception from building or showing the form reach the
    ''' caller.
    ''' </summary>
    Public Sub Mnu_Mfr_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As FrmMfr
        If From_Master Then
            Frm = New FrmMfr
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            Frm.Width = Me.Width - Frm.Left * 2
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            Frm.FromMaster = True
            Frm.ShowDialog(Me)
            Frm.Dispose()
        Else
            ' The default instance: a second click brings back the form object already in use
            ' rather than creating another.
            Frm = FrmMfr
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' FrmCatMajor here, and FrmCatMinor and FrmCatInter below, are opened in exactly the same way;
    ''' only the form class differs.
    ''' </summary>
    Public Sub Mnu_CatMaj_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As FrmCatMajor
        If From_Master Then
            Frm = New FrmCatMajor
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            Frm.Width = Me.Width - Frm.Left * 2
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            Frm.FromMaster = True
            Frm.ShowDialog(Me)
            Frm.Dispose()
        Else
            Frm = FrmCatMajor
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Two-mode opener for FrmCatMinor, with FromMaster set only in the modal branch.
    ''' </summary>
    Public Sub Mnu_CatMin_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As FrmCatMinor
        If From_Master Then
            Frm = New FrmCatMinor
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            Frm.Width = Me.Width - Frm.Left * 2
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            Frm.FromMaster = True
            Frm.ShowDialog(Me)
            Frm.Dispose()
        Else
            Frm = FrmCatMinor
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Two-mode opener for FrmCatInter, with FromMaster set only in the modal branch.
    ''' </summary>
    Public Sub Mnu_CatInt_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As FrmCatInter
        If From_Master Then
            Frm = New FrmCatInter
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            Frm.Width = Me.Width - Frm.Left * 2
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            Frm.FromMaster = True
            Frm.ShowDialog(Me)
            Frm.Dispose()
        Else
            Frm = FrmCatInter
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Two-mode opener for FrmFloor; the modal layout is the same toolbar-to-status-bar band as the
    ''' other masters.
    ''' </summary>
    Public Sub Mnu_Floor_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As FrmFloor
        If From_Master Then
            Frm = New FrmFloor
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            Frm.Width = Me.Width - Frm.Left * 2
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            Frm.FromMaster = True
            Frm.ShowDialog(Me)
            Frm.Dispose()
        Else
            Frm = FrmFloor
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Shares FrmBrand with Mnu_Uom_Master. In the Else branch both handlers reach the same default
    ''' instance, so opening this role while the other is still open assigns the new
    ''' Transaction_Type to the form that is already open and calls Show on it again.
    ''' </summary>
    Public Sub Mnu_Wallet_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As FrmBrand
        If From_Master Then
            Frm = New FrmBrand
            Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Wallet_Master
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            Frm.Width = Me.Width - Frm.Left * 2
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            Frm.FromMaster = True
            Frm.ShowDialog(Me)
            Frm.Dispose()
        Else
            Frm = FrmBrand
            ' Reassigned on every call because the default instance may still hold Nt_Item_Uom
            ' from Mnu_Uom_Master.
            Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Wallet_Master
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Two-mode opener for FrmPriceLevel, following the same layout and FromMaster handling as the
    ''' brand and category masters.
    ''' </summary>
    Public Sub Mnu_PriceLevelAuto_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As FrmPriceLevel
        If From_Master Then
            Frm = New FrmPriceLevel
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            Frm.Width = Me.Width - Frm.Left * 2
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            Frm.FromMaster = True
            Frm.ShowDialog(Me)
            Frm.Dispose()
        Else
            Frm = FrmPriceLevel
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub


    ''' <summary>
    ''' Opens FrmHomeDelivery as an MDI child configured for email settings. Unlike the master
    ''' handlers it has no modal mode and always builds a new instance rather than using the default
    ''' one.
    ''' </summary>
    Public Sub Mnu_Email_Settings(ByVal Menu_Id As Int32)
        Dim Frm As New FrmHomeDelivery
        Try
            ' The menu id as a string is the key for the duplicate check and is also stored in Tag
            ' below.
            Dim Frm_Id As String = CStr(Menu_Id)
            ' If ChkIfFormOpen returns True for this id, the handler returns at once and the new
            ' instance is never shown. For example, a second click on the same menu id ends here.
            If ChkIfFormOpen(Frm_Id) = True Then
                Exit Sub
            End If
            ' Tag holds the same id string that is passed to ChkIfFormOpen, which links the shown
            ' form to its menu entry.
            Frm.Tag = Frm_Id
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Email_Settings
            Frm.Show()
        Catch ex As Exception
            ' Any exception from setting up or showing the form is reported through ShowErrorMsg
            ' with this window's name and a method label, and does not propagate to the menu code.
            ShowErrorMsg(Me.Name, "Mnu_Email_Settings", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Mnu_Email_Settings on FrmHomeDelivery; only the Transaction_Type differs, and
    ''' it is set before Show so the form has its role when it loads.
    ''' </summary>
    Public Sub Mnu_Bank_Vs_AccountType(ByVal Menu_Id As Int32)
        Dim Frm As New FrmHomeDelivery
        Try
            Dim Frm_Id As String = CStr(Menu_Id)
            If ChkIfFormOpen(Frm_Id) = True Then
                Exit Sub
            End If
            Frm.Tag = Frm_Id
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Bank_Vs_AccountType
            Frm.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Bank_Vs_AccountType", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' A third FrmHomeDelivery role, opened through the same check, Tag, MDI and maximize steps as
    ''' the two handlers above.
    ''' </summary>
    Public Sub Mnu_Bank_Transfer_Upload_Data(ByVal Menu_Id As Int32)
        Dim Frm As New FrmHomeDelivery
        Try
            Dim Frm_Id As String = CStr(Menu_Id)
            If ChkIfFormOpen(Frm_Id) = True Then
                Exit Sub
            End If
            Frm.Tag = Frm_Id
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Transaction_Type = ClsTransaction.Transaction.Nt_BankTran_Upload_Data
            Frm.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Bank_Vs_AccountType", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens FrmDistTarget in the usual two modes. Unlike most masters, no FromMaster value is
    ''' assigned in the modal branch, so the form keeps whatever value it starts with.
    ''' </summary>
    Public Sub Mnu_DistVsTarget_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As FrmDistTarget
        If From_Master Then
            Frm = New FrmDistTarget
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            Frm.Width = Me.Width - Frm.Left * 2
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            ' The modal form is positioned like the other masters but opens without a FromMaster
            ' value.
            Frm.ShowDialog(Me)
            Frm.Dispose()
        Else
            Frm = FrmDistTarget
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Two-mode opener for FrmDistributor, setting FromMaster only on the modal copy.
    ''' </summary>
    Public Sub Mnu_Dist_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As FrmDistributor
        If From_Master Then
            Frm = New FrmDistributor
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            Frm.Width = Me.Width - Frm.Left * 2
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            Frm.FromMaster = True
            Frm.ShowDialog(Me)
            Frm.Dispose()
        Else
            Frm = FrmDistributor
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Two-mode opener for FrmCustomer, setting FromMaster only on the modal copy.
    ''' </summary>
    Public Sub Mnu_Cust_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As FrmCustomer
        If From_Master Then
            Frm = New FrmCustomer
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            Frm.Width = Me.Width - Frm.Left * 2
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            Frm.FromMaster = True
            Frm.ShowDialog(Me)
            Frm.Dispose()
        Else
            Frm = FrmCustomer
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub
    ''' <summary>
    ''' Two-mode opener for FrmArea, setting FromMaster only on the modal copy.
    ''' </summary>
    Public Sub Mnu_Area_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As FrmArea
        If From_Master Then
            Frm = New FrmArea
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            Frm.Width = Me.Width - Frm.Left * 2
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            Frm.FromMaster = True
            Frm.ShowDialog(Me)
            Frm.Dispose()
        Else
            Frm = FrmArea
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub
    ''' <summary>
    ''' FrmCustType serves both customer types and distributor types. Cust_Type selects the role and
    ''' is set in each branch before ShowDialog or Show, so the form has its role before it loads.
    ''' </summary>
    Public Sub Mnu_CustType_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As FrmCustType
        If From_Master Then
            Frm = New FrmCustType
            Frm.Cust_Type = FrmCustType.Cust_Dist_Type.Customer_Type
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            Frm.Width = Me.Width - Frm.Left * 2
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            Frm.FromMaster = True
            Frm.ShowDialog(Me)
            Frm.Dispose()
        Else
            ' This default instance is shared with Mnu_DistType_Master, so Cust_Type is reassigned
            ' on every call to replace the value left by the other handler.
            Frm = FrmCustType
            Frm.MdiParent = Me
            Frm.Cust_Type = FrmCustType.Cust_Dist_Type.Customer_Type
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub
    ''' <summary>
    ''' Mirror of Mnu_CustType_Master with Cust_Type set to Distributor_Type. In the Else branch
    ''' both handlers drive one shared default instance.
    ''' </summary>
    Public Sub Mnu_DistType_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As FrmCustType
        If From_Master Then
            Frm = New FrmCustType
            Frm.Cust_Type = FrmCustType.Cust_Dist_Type.Distributor_Type
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            Frm.Width = Me.Width - Frm.Left * 2
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            Frm.FromMaster = True
            Frm.ShowDialog(Me)
            Frm.Dispose()
        Else
            Frm = FrmCustType
            Frm.MdiParent = Me
            Frm.Cust_Type = FrmCustType.Cust_Dist_Type.Distributor_Type
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub
    ''' <summary>
    ''' Two-mode opener for FrmTax, setting FromMaster only on the modal copy.
    ''' </summary>
    Public Sub Mnu_Tax_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As FrmTax
        If From_Master Then
            Frm = New FrmTax
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            Frm.Width = Me.Width - Frm.Left * 2
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            Frm.FromMaster = True
            Frm.ShowDialog(Me)
            Frm.Dispose()
        Else
            Frm = FrmTax
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub
    ''' <summary>
    ''' Dist_Code is applied only in the MDI branch; the modal branch opens FrmItem without it.
    ''' </summary>
    Public Sub Mnu_Item_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean, ByVal Dist_Code As Integer)
        Dim Frm As FrmItem
        If From_Master Then
            Frm = New FrmItem
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            Frm.Width = Me.Width - Frm.Left * 2
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            Frm.FromMaster = True
            Frm.ShowDialog(Me)
            Frm.Dispose()
        Else
            Frm = FrmItem
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized


            ' For an Integer, Nothing compares as 0. A zero Dist_Code therefore leaves Distcode as
            ' it is on the default instance, which may still hold a code from an earlier call,
            ' while any other value, such as 15, is copied.
            If Not Dist_Code = Nothing Then
                ' Val turns the integer into text and parses it back as a Double, and CInt
                ' converts that to the same whole number, so 15 stays 15.
                Frm.Distcode = CInt(Val(Dist_Code))
            End If

            Frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Two-mode opener for FrmCoupon. As with FrmDistTarget, the modal branch assigns no FromMaster
    ''' value.
    ''' </summary>
    Public Sub Mnu_Coup_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As FrmCoupon
        If From_Master Then
            Frm = New FrmCoupon
            Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
            Frm.Left = 2
            Frm.Width = Me.Width - Frm.Left * 2
            Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
            ' Blocks until the coupon form is closed; Dispose then releases the instance made for
            ' this call.
            Frm.ShowDialog(Me)
            Frm.Dispose()
        Else
            Frm = FrmCoupon
            Frm.MdiParent = Me
            Frm.WindowState = FormWindowState.Maximized
            Frm.Show()
        End If
    End Sub


    ''' <summary>
    ''' FrmVarMast handles the brand, style, colour, size, gender and material masters, and
    ''' Transaction_Type alone selects which. Unlike the earlier masters, both branches use the new
    ''' instance created here, and the open-form check runs before either mode is chosen.
    ''' </summary>
    Public Sub Mnu_Variant_Brand_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As New FrmVarMast

        Try
            Dim Frm_Id As String = CStr(Menu_Id)
            ' Because the check comes before the mode test, an id already reported open blocks the
            ' modal dialog as well as the MDI child.
            If ChkIfFormOpen(Frm_Id) = True Then
                Exit Sub
            End If

            If From_Master Then
                ' Tag is set in the modal branch too, so the form carries its menu id in both
                ' modes.
                Frm.Tag = Frm_Id
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Variant_Brand_Master
                Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                Frm.StartPosition = FormStartPosition.Manual
                Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
                Frm.Left = 2
                Frm.Width = Me.Width - Frm.Left * 2
                Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)

                ' Execution stops here until the dialog closes, and only then does Dispose run.
                Frm.ShowDialog(Me)
                Frm.Dispose()
            Else
                Frm.Tag = Frm_Id
                Frm.MdiParent = Me
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Variant_Brand_Master
                Frm.WindowState = FormWindowState.Maximized
                ' Here the new instance stays alive as an MDI child after the handler returns; the
                ' menu id in its Tag goes with it.
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Variant_Brand_Master", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as Mnu_Variant_Brand_Master with the style Transaction_Type on a new FrmVarMast.
    ''' </summary>
    Public Sub Mnu_Variant_Style_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As New FrmVarMast

        Try
            Dim Frm_Id As String = CStr(Menu_Id)
            If ChkIfFormOpen(Frm_Id) = True Then
                Exit Sub
            End If
            If From_Master Then
                Frm.Tag = Frm_Id
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Variant_Style_Master
                Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                Frm.StartPosition = FormStartPosition.Manual
                Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
                Frm.Left = 2
                Frm.Width = Me.Width - Frm.Left * 2
                Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)

                Frm.ShowDialog(Me)
                Frm.Dispose()
            Else
                Frm.Tag = Frm_Id
                Frm.MdiParent = Me
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Variant_Style_Master
                Frm.WindowState = FormWindowState.Maximized
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Variant_Style_Master", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the brand handler, opening FrmVarMast in its colour role.
    ''' </summary>
    Public Sub Mnu_Variant_Colour_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As New FrmVarMast

        Try
            Dim Frm_Id As String = CStr(Menu_Id)
            If ChkIfFormOpen(Frm_Id) = True Then
                Exit Sub
            End If
            If From_Master Then
                Frm.Tag = Frm_Id
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Variant_Colour_Master
                Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                Frm.StartPosition = FormStartPosition.Manual
                Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
                Frm.Left = 2
                Frm.Width = Me.Width - Frm.Left * 2
                Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
                Frm.ShowDialog(Me)
                Frm.Dispose()
            Else
                Frm.Tag = Frm_Id
                Frm.MdiParent = Me
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Variant_Colour_Master
                Frm.WindowState = FormWindowState.Maximized
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Variant_Colour_Master", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the brand handler, opening FrmVarMast in its size role.
    ''' </summary>
    Public Sub Mnu_Variant_Size_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)

        Dim Frm As New FrmVarMast

        Try
            Dim Frm_Id As String = CStr(Menu_Id)
            If ChkIfFormOpen(Frm_Id) = True Then
                Exit Sub
            End If
            If From_Master Then
                Frm.Tag = Frm_Id
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Variant_Size_Master
                Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                Frm.StartPosition = FormStartPosition.Manual
                Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
                Frm.Left = 2
                Frm.Width = Me.Width - Frm.Left * 2
                Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
                Frm.ShowDialog(Me)
                Frm.Dispose()
            Else
                Frm.Tag = Frm_Id
                Frm.MdiParent = Me
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Variant_Size_Master
                Frm.WindowState = FormWindowState.Maximized
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Variant_Size_Master", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the brand handler, opening FrmVarMast in its gender role.
    ''' </summary>
    Public Sub Mnu_Variant_Gender_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As New FrmVarMast

        Try
            Dim Frm_Id As String = CStr(Menu_Id)
            If ChkIfFormOpen(Frm_Id) = True Then
                Exit Sub
            End If
            If From_Master Then
                Frm.Tag = Frm_Id
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Variant_Gender_Master
                Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                Frm.StartPosition = FormStartPosition.Manual
                Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
                Frm.Left = 2
                Frm.Width = Me.Width - Frm.Left * 2
                Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
                Frm.ShowDialog(Me)
                Frm.Dispose()
            Else
                Frm.Tag = Frm_Id
                Frm.MdiParent = Me
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Variant_Gender_Master
                Frm.WindowState = FormWindowState.Maximized
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Variant_Gender_Master", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the brand handler, opening FrmVarMast in its material role.
    ''' </summary>
    Public Sub Mnu_Variant_Material_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As New FrmVarMast

        Try
            Dim Frm_Id As String = CStr(Menu_Id)
            If ChkIfFormOpen(Frm_Id) = True Then
                Exit Sub
            End If
            If From_Master Then
                Frm.Tag = Frm_Id
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Variant_Material_Master
                Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                Frm.StartPosition = FormStartPosition.Manual
                Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
                Frm.Left = 2
                Frm.Width = Me.Width - Frm.Left * 2
                Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
                Frm.ShowDialog(Me)
                Frm.Dispose()
            Else
                Frm.Tag = Frm_Id
                Frm.MdiParent = Me
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Variant_Material_Master
                Frm.WindowState = FormWindowState.Maximized
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Variant_Material_Master", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens FrmAgent in its serialized-type role using the same check, then choose-mode flow as
    ''' the variant handlers, with a new instance in both branches.
    ''' </summary>
    Public Sub Mnu_SerializedType_Master(ByVal Menu_Id As Int32, ByVal From_Master As Boolean)
        Dim Frm As New FrmAgent

        Try
            Dim Frm_Id As String = CStr(Menu_Id)
            If ChkIfFormOpen(Frm_Id) = True Then
                Exit Sub
            End If
            ' A modal request still gets the Tag and Transaction_Type first, so both modes hand
            ' the form the same id and role.
            If From_Master Then
                Frm.Tag = Frm_Id
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Serialized_Type_Master
                Frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                Frm.StartPosition = FormStartPosition.Manual
                Frm.Top = Me.PanelTool.Top + Me.PanelTool.Height + 2
                Frm.Left = 2
                Frm.Width = Me.Width - Frm.Left * 2
                Frm.Height = Me.StatusBar.Top - (Me.PanelTool.Top + Me.PanelTool.Height)
                Frm.ShowDialog(Me)
                Frm.Dispose()
            Else
                Frm.Tag = Frm_Id
                Frm.MdiParent = Me
                Frm.Transaction_Type = ClsTransaction.Transaction.Nt_Serialized_Type_Master
                Frm.WindowState = FormWindowState.Maximized
                Frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_SerializedType_Master", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

End Class
