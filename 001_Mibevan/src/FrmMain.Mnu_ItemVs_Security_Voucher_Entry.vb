' Opens the main window's child screens for item links, security, users and roles, ledgers, gift
' vouchers and accounting entries. Each method builds one form, sets the mode property that
' decides what the form does, and shows it. Most methods turn Menu_Id into a string, pass it to
' ChkIfFormOpen, and open the form only when that returns False. A form appears either as a
' maximized MDI child of this window or, in the From_Master and nonzero-voucher cases, as a
' borderless modal dialog fitted between PanelTool and StatusBar and disposed once closed. Errors
' caught in the Try blocks go to ShowErrorMsg with this form's name and a method label.
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens FrmDistItem in its kitchen-note mode. FrmDistItem serves the next six methods as well,
    ''' and only the Transaction_Type value sets them apart.
    ''' </summary>
    Public Sub Mnu_ItemVs_Kitchen_Note(Menu_Id As Integer)
        Dim frmSelectItem As New FrmDistItem
        Try
            ' Menu_Id as text, so 1234 becomes "1234". The same string is the key given to
            ' ChkIfFormOpen and the Tag stored on the new form.
            Dim FromTag As String = CStr(Menu_Id)
            ' The form is tagged, configured and shown only when ChkIfFormOpen returns False.
            ' Otherwise nothing is displayed.
            If ChkIfFormOpen(FromTag) = False Then
                frmSelectItem.Tag = FromTag
                ' The mode is assigned before Show, so it is already set when the form's Load runs
                ' during Show.
                frmSelectItem.Transaction_Type = ClsTransaction.Transaction.Nt_Item_Vs_Kitchen_Note
                ' Setting MdiParent keeps the screen inside this window. Maximizing it before Show
                ' makes it open at full size straight away.
                frmSelectItem.MdiParent = Me
                frmSelectItem.WindowState = FormWindowState.Maximized
                frmSelectItem.Show()
            End If
        Catch ex As Exception
            ' Arguments are this form's name, a label for the method, the exception, an empty
            ' extra text and the Critical icon style.
            ShowErrorMsg(Me.Name, "Mnu_ItemVs_Kitchen_Note", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the kitchen-note method, with FrmDistItem in its item-versus-unit mode.
    ''' </summary>
    Public Sub Mnu_ItemVsUom_Master(Menu_Id As Integer)
        Dim frmSelectItem As New FrmDistItem
        Try
            Dim FromTag As String = CStr(Menu_Id)
            If ChkIfFormOpen(FromTag) = False Then
                frmSelectItem.Tag = FromTag
                frmSelectItem.Transaction_Type = ClsTransaction.Transaction.Nt_Item_Vs_Uom
                frmSelectItem.MdiParent = Me
                frmSelectItem.WindowState = FormWindowState.Maximized
                frmSelectItem.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_ItemVsCategory_Master", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow, with FrmDistItem in its salesman-commission mode.
    ''' </summary>
    Public Sub Mnu_ItemVs_salesman_Commission(Menu_Id As Integer)
        Dim frmSelectItem As New FrmDistItem
        Try
            Dim FromTag As String = CStr(Menu_Id)
            If ChkIfFormOpen(FromTag) = False Then
                frmSelectItem.Tag = FromTag
                frmSelectItem.Transaction_Type = ClsTransaction.Transaction.Nt_Item_SalesMan_Commission
                frmSelectItem.MdiParent = Me
                frmSelectItem.WindowState = FormWindowState.Maximized
                frmSelectItem.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_ItemVs_salesman_Commission", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow, with FrmDistItem in its item-versus-schedule mode.
    ''' </summary>
    Public Sub Mnu_ItemVs_Stock_Schedule(Menu_Id As Integer)
        Dim frmSelectItem As New FrmDistItem
        Try
            Dim FromTag As String = CStr(Menu_Id)
            If ChkIfFormOpen(FromTag) = False Then
                frmSelectItem.Tag = FromTag
                frmSelectItem.Transaction_Type = ClsTransaction.Transaction.Nt_Item_Vs_Schedule
                frmSelectItem.MdiParent = Me
                frmSelectItem.WindowState = FormWindowState.Maximized
                frmSelectItem.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_ItemVs_Stock_Schedule", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow, with FrmDistItem in the mode whose value is Nt_Item_Vs_Tradable.
    ''' </summary>
    Public Sub Mnu_ItemVs_Trade_Price(Menu_Id As Integer)
        Dim frmSelectItem As New FrmDistItem
        Try
            Dim FromTag As String = CStr(Menu_Id)
            If ChkIfFormOpen(FromTag) = False Then
                frmSelectItem.Tag = FromTag
                frmSelectItem.Transaction_Type = ClsTransaction.Transaction.Nt_Item_Vs_Tradable
                frmSelectItem.MdiParent = Me
                frmSelectItem.WindowState = FormWindowState.Maximized
                frmSelectItem.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_ItemVs_Trade_Price", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same FrmDistItem flow, with the mode set to Nt_Dist_Acc_Dtl.
    ''' </summary>
    Public Sub Mnu_DistVs_BankAccounts(Menu_Id As Integer)
        Dim frmSelectItem As New FrmDistItem
        Try
            Dim FromTag As String = CStr(Menu_Id)
            If ChkIfFormOpen(FromTag) = False Then
                frmSelectItem.Tag = FromTag
                frmSelectItem.Transaction_Type = ClsTransaction.Transaction.Nt_Dist_Acc_Dtl
                frmSelectItem.MdiParent = Me
                frmSelectItem.WindowState = FormWindowState.Maximized
                frmSelectItem.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_DistVs_BankAccounts", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same FrmDistItem flow, with the mode set to Nt_Gstr2_Reconcilation.
    ''' </summary>
    Public Sub Mnu_Gstr2A_Reconcilation(Menu_Id As Integer)
        Dim frmSelectItem As New FrmDistItem
        Try
            Dim FromTag As String = CStr(Menu_Id)
            If ChkIfFormOpen(FromTag) = False Then
                frmSelectItem.Tag = FromTag
                frmSelectItem.Transaction_Type = ClsTransaction.Transaction.Nt_Gstr2_Reconcilation
                frmSelectItem.MdiParent = Me
                frmSelectItem.WindowState = FormWindowState.Maximized
                frmSelectItem.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Gstr2A_Reconcilation", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Hands a fixed web address to Process.Start. No form or open check is involved, and Menu_Id
    ''' plays no part in the result.
    ''' </summary>
    Public Sub Mnu_Web_Downloads(Menu_Id As Integer)
        Try
            Dim p As String = "https://www.softwarevendor.example/downloads/"
            ' Any exception raised by Process.Start, for example when nothing can open the
            ' address, is caught and reported through ShowErrorMsg.
            Process.Start(p)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Web_Downloads", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Works like Mnu_Web_Downloads but with a different fixed address.
    ''' </summary>
    Public Sub Mnu_Web_Tools(Menu_Id As Integer)
        Try
            Dim p As String = "https://www.softwarevendor.example/tools/"
            Process.Start(p)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Web_Tools", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' From_Master True builds a fresh FrmUser and shows it modally. False reuses the My.Forms
    ''' default instance as an MDI child. There is no Try block and no ChkIfFormOpen call, so an
    ''' exception here reaches the caller.
    ''' </summary>
    Public Sub Mnu_User_Master(Menu_Id As Integer, From_Master As Boolean)
        Dim userForm As FrmUser

        If From_Master = True Then
            userForm = New FrmUser
            userForm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            userForm.StartPosition = Windows.Forms.FormStartPosition.Manual
            ' Layout shared by every modal branch in this file. With PanelTool.Top 0,
            ' PanelTool.Height 60, Me.Width 1024 and StatusBar.Top 700, the form gets Top 62, Left
            ' 2, Width 1024 - 4 = 1020 and Height 700 - 60 = 640.
            userForm.Top = PanelTool.Top + PanelTool.Height + 2
            userForm.Left = 2
            userForm.Width = Me.Width - (userForm.Left * 2)
            userForm.Height = StatusBar.Top - (PanelTool.Top + PanelTool.Height)
            ' ShowDialog blocks this method until the user closes the dialog, and Me becomes the
            ' owner.
            userForm.ShowDialog(Me)
            ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is
            ' released here explicitly.
            userForm.Dispose()
        Else
            ' The default instance is shared, so calling again while it is open brings back the
            ' same window. After it is closed and disposed, the next access to My.Forms.FrmUser
            ' creates a new one.
            userForm = My.Forms.FrmUser
            userForm.MdiParent = Me
            userForm.WindowState = FormWindowState.Maximized
            userForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Same two paths as Mnu_User_Master for FrmUserRole. Only the modal path also sets FromMaster.
    ''' </summary>
    Public Sub Mnu_Role_Master(Menu_Id As Integer, From_Master As Boolean)
        Dim userRoleForm As FrmUserRole

        If From_Master = True Then
            userRoleForm = New FrmUserRole
            userRoleForm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            userRoleForm.StartPosition = Windows.Forms.FormStartPosition.Manual
            userRoleForm.Top = PanelTool.Top + PanelTool.Height + 2
            userRoleForm.Left = 2
            userRoleForm.Width = Me.Width - (userRoleForm.Left * 2)
            userRoleForm.Height = StatusBar.Top - (PanelTool.Top + PanelTool.Height)
            ' FromMaster is set only on the modal path. The MDI path leaves the form's default
            ' value in place.
            userRoleForm.FromMaster = True
            userRoleForm.ShowDialog(Me)
            userRoleForm.Dispose()
        Else
            userRoleForm = My.Forms.FrmUserRole
            userRoleForm.MdiParent = Me
            userRoleForm.WindowState = FormWindowState.Maximized
            userRoleForm.Show()
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmAgent in gift-voucher-master mode. No tag is set and ChkIfFormOpen is not called,
    ''' so each call opens another window.
    ''' </summary>
    Public Sub Mnu_Gift_Voucher_Master(ByVal Menu_Id As Integer)
        Try
            Dim frm As New FrmAgent
            frm.MdiParent = Me
            frm.WindowState = FormWindowState.Maximized
            frm.Transaction_Type = ClsTransaction.Transaction.Nt_Gift_voucher_Master
            frm.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Gift_Voucher_Master", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens FrmHomeDelivery in gift-voucher-creation mode. With no open check, repeated calls open
    ''' separate windows.
    ''' </summary>
    Public Sub Mnu_Gift_Voucher_Creation(ByVal Menu_Id As Integer)
        Try
            Dim frmHDelivery As New FrmHomeDelivery
            frmHDelivery.MdiParent = Me
            frmHDelivery.WindowState = FormWindowState.Maximized
            frmHDelivery.Transaction_Type = ClsTransaction.Transaction.Nt_Gift_Voucher_Creation
            frmHDelivery.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Gift_Voucher_Creation", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same as the creation method, with FrmHomeDelivery in gift-voucher-issue mode.
    ''' </summary>
    Public Sub Mnu_Gift_Voucher_Issue(ByVal Menu_Id As Integer)
        Try
            Dim frmHDelivery As New FrmHomeDelivery
            frmHDelivery.MdiParent = Me
            frmHDelivery.WindowState = FormWindowState.Maximized
            frmHDelivery.Transaction_Type = ClsTransaction.Transaction.Nt_Gift_voucher_Issue
            frmHDelivery.Show()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Gift_Voucher_Issue", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens FrmLedger after the open check. From_Master True shows it as a modal dialog with
    ''' FromMaster set. False shows it as a tagged MDI child.
    ''' </summary>
    Public Sub Mnu_Master_Voucher(Menu_Id As Integer, From_Master As Boolean)
        Dim frmRetVoucher As New FrmLedger
        Try
            Dim FromTag As String = CStr(Menu_Id)
            If ChkIfFormOpen(FromTag) = False Then
                If From_Master = True Then
                    frmRetVoucher.Tag = FromTag
                    frmRetVoucher.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                    frmRetVoucher.StartPosition = Windows.Forms.FormStartPosition.Manual
                    frmRetVoucher.Top = PanelTool.Top + PanelTool.Height + 2
                    frmRetVoucher.Left = 2
                    frmRetVoucher.Width = Me.Width - (frmRetVoucher.Left * 2)
                    frmRetVoucher.Height = StatusBar.Top - (PanelTool.Top + PanelTool.Height)
                    ' FromMaster is assigned before ShowDialog so it is in place when the dialog
                    ' loads.
                    frmRetVoucher.FromMaster = True
                    frmRetVoucher.ShowDialog(Me)
                    ' Disposal runs only after the modal dialog has closed, because ShowDialog
                    ' does not return before then.
                    frmRetVoucher.Dispose()
                Else
                    frmRetVoucher.Tag = FromTag
                    frmRetVoucher.MdiParent = Me
                    frmRetVoucher.WindowState = FormWindowState.Maximized
                    frmRetVoucher.Show()
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Master_Voucher", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same as Mnu_Master_Voucher, except IsGroupMaster is also set to True on both paths.
    ''' </summary>
    Public Sub Mnu_GroupMaster_Voucher(Menu_Id As Integer, From_Master As Boolean)
        Dim frmRetVoucher As New FrmLedger
        Try
            Dim FromTag As String = CStr(Menu_Id)
            If ChkIfFormOpen(FromTag) = False Then
                If From_Master = True Then
                    frmRetVoucher.Tag = FromTag
                    frmRetVoucher.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                    frmRetVoucher.StartPosition = Windows.Forms.FormStartPosition.Manual
                    frmRetVoucher.Top = PanelTool.Top + PanelTool.Height + 2
                    frmRetVoucher.Left = 2
                    frmRetVoucher.Width = Me.Width - (frmRetVoucher.Left * 2)
                    frmRetVoucher.Height = StatusBar.Top - (PanelTool.Top + PanelTool.Height)
                    frmRetVoucher.FromMaster = True
                    ' IsGroupMaster is the only setting that separates this ledger screen from the
                    ' one opened by Mnu_Master_Voucher.
                    frmRetVoucher.IsGroupMaster = True
                    frmRetVoucher.ShowDialog(Me)
                    frmRetVoucher.Dispose()
                Else
                    frmRetVoucher.Tag = FromTag
                    frmRetVoucher.IsGroupMaster = True
                    frmRetVoucher.MdiParent = Me
                    frmRetVoucher.WindowState = FormWindowState.Maximized
                    frmRetVoucher.Show()
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_GroupMaster_Voucher", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' FrmRoleRights covers several screens. Security_Type selects menu-level role security here,
    ''' and the form opens as an MDI child after the open check.
    ''' </summary>
    Public Sub Mnu_Menu_Security(ByVal Menu_Id As Integer)
        Dim frmSecurity As New FrmRoleRights
        Try
            Dim fromtag As String = CStr(Menu_Id)
            If ChkIfFormOpen(fromtag) = False Then
                frmSecurity.Tag = fromtag
                ' Security_Type must be set before Show, because it is the only setting that
                ' differs between the FrmRoleRights methods below.
                frmSecurity.Security_Type = FrmRoleRights.Role_Security_Type.Role_Based_Menu_Security
                frmSecurity.MdiParent = Me
                frmSecurity.WindowState = FormWindowState.Maximized
                frmSecurity.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Menu_Security", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Same flow as Mnu_Menu_Security, with function-key security as the mode.
    ''' </summary>
    Public Sub Mnu_FunctionKey_Security(ByVal Menu_Id As Integer)
        Dim frmSecurity As New FrmRoleRights
        Try
            Dim fromtag As String = CStr(Menu_Id)
            If ChkIfFormOpen(fromtag) = False Then
                frmSecurity.Tag = fromtag
                frmSecurity.Security_Type = FrmRoleRights.Role_Security_Type.Role_Based_FunctionKey_Security
                frmSecurity.MdiParent = Me
                frmSecurity.WindowState = FormWindowState.Maximized
                frmSecurity.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_FunctionKey_Security", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow, with privilege security as the mode.
    ''' </summary>
    Public Sub Mnu_Previlage_Security(ByVal Menu_Id As Integer)
        Dim frmSecurity As New FrmRoleRights
        Try
            Dim fromtag As String = CStr(Menu_Id)
            If ChkIfFormOpen(fromtag) = False Then
                frmSecurity.Tag = fromtag
                frmSecurity.Security_Type = FrmRoleRights.Role_Security_Type.Role_Based_Privilage_Security
                frmSecurity.MdiParent = Me
                frmSecurity.WindowState = FormWindowState.Maximized
                frmSecurity.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Previlage_Security", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow, with the Configuration mode.
    ''' </summary>
    Public Sub Mnu_Configure_Master(ByVal Menu_Id As Integer)
        Dim frmSecurity As New FrmRoleRights
        Try
            Dim fromtag As String = CStr(Menu_Id)
            If ChkIfFormOpen(fromtag) = False Then
                frmSecurity.Tag = fromtag
                frmSecurity.Security_Type = FrmRoleRights.Role_Security_Type.Configuration
                frmSecurity.MdiParent = Me
                frmSecurity.WindowState = FormWindowState.Maximized
                frmSecurity.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Configure_Master", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow, with the menu-password mode.
    ''' </summary>
    Public Sub Mnu_Menu_SetPassword(Menu_Id As Integer)
        Dim frmSecurity As New FrmRoleRights
        Try
            Dim fromtag As String = CStr(Menu_Id)
            If ChkIfFormOpen(fromtag) = False Then
                frmSecurity.Tag = fromtag
                frmSecurity.Security_Type = FrmRoleRights.Role_Security_Type.SetPassword_4_Menu
                frmSecurity.MdiParent = Me
                frmSecurity.WindowState = FormWindowState.Maximized
                frmSecurity.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Menu_SetPassword", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the other FrmRoleRights methods, this one always shows the form as a borderless modal
    ''' dialog and does not set FromMaster.
    ''' </summary>
    Public Sub Mnu_Menu_SetSortCutKey(ByVal Menu_Id As Integer)
        Dim frmSecurity As New FrmRoleRights
        Try
            Dim fromtag As String = CStr(Menu_Id)
            If ChkIfFormOpen(fromtag) = False Then
                frmSecurity.Tag = fromtag
                frmSecurity.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                frmSecurity.StartPosition = Windows.Forms.FormStartPosition.Manual
                frmSecurity.Top = PanelTool.Top + PanelTool.Height + 2
                frmSecurity.Left = 2
                frmSecurity.Width = Me.Width - (frmSecurity.Left * 2)
                frmSecurity.Height = StatusBar.Top - (PanelTool.Top + PanelTool.Height)

                ' The mode is assigned after the layout but still before ShowDialog, which is the
                ' step that loads the form.
                frmSecurity.Security_Type = FrmRoleRights.Role_Security_Type.SetShortcutKeys_4_Menu
                frmSecurity.ShowDialog(Me)
                frmSecurity.Dispose()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Menu_SetSortCutKey", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the My.Forms default instance of FrmPurge modally. No owner is passed and no open
    ''' check is made.
    ''' </summary>
    Public Sub Mnu_Purge_Setting(ByVal Menu_Id As Integer)
        Try
            Dim purgeForm As FrmPurge = My.Forms.FrmPurge
            purgeForm.ShowDialog()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_Purge_Setting", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' A Voucher_Tran_No of 0 opens a new expense entry as an MDI child. Any other number opens a
    ''' modal dialog given that number and the book type.
    ''' </summary>
    Public Sub Mnu_ExpenseEntry_Voucher(ByVal Menu_Id As Integer, ByVal Voucher_Tran_No As Long, ByVal Voucher_Book As Long)
        Dim frm As New FrmOutAdjust
        Try
            Dim FromTag As String = CStr(Menu_Id)
            If ChkIfFormOpen(FromTag) = False Then
                frm.Tag = FromTag
                frm.Transaction_Type = ClsTransaction.Transaction.Nt_Expenses
                ' Val turns the Long into a Double and CLng turns it back, so a whole number such
                ' as 1250 is passed on as 1250.
                frm.Transaction_Voucher_Tran_No = CLng(Val(Voucher_Tran_No))
                frm.Transaction_Voucher_Book_Type = CLng(Val(Voucher_Book))
                ' For example, Voucher_Tran_No 0 takes the MDI path, and 1250 takes the modal path
                ' below.
                If Val(Voucher_Tran_No) = 0 Then
                    frm.MdiParent = Me
                    frm.WindowState = FormWindowState.Maximized
                    frm.Show()
                Else
                    frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                    frm.StartPosition = Windows.Forms.FormStartPosition.Manual
                    frm.Top = PanelTool.Top + PanelTool.Height + 2
                    frm.Left = 2
                    frm.Width = Me.Width - (frm.Left * 2)
                    frm.Height = StatusBar.Top - (PanelTool.Top + PanelTool.Height)
                    ' The modal path blocks until the dialog closes, and then the form is
                    ' disposed.
                    frm.ShowDialog(Me)
                    frm.Dispose()
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_ExpenseEntry_Voucher", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens FrmOutAdjust in income mode as an MDI child after the open check. This is the same
    ''' pattern as the next four methods.
    ''' </summary>
    Public Sub Mnu_IncomeEntry_Voucher(ByVal Menu_Id As Integer)
        Dim frm As New FrmOutAdjust
        Try
            Dim FromTag As String = CStr(Menu_Id)
            If ChkIfFormOpen(FromTag) = False Then
                frm.Tag = FromTag
                frm.MdiParent = Me
                frm.WindowState = FormWindowState.Maximized
                frm.Transaction_Type = ClsTransaction.Transaction.Nt_Income
                frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_IncomeEntry_Voucher", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow, with FrmOutAdjust in the outstanding-expense mode.
    ''' </summary>
    Public Sub Mnu_ExpenseEntry_Voucher_Outstanding(ByVal Menu_Id As Integer)
        Dim frm As New FrmOutAdjust
        Try
            Dim FromTag As String = CStr(Menu_Id)
            If ChkIfFormOpen(FromTag) = False Then
                frm.Tag = FromTag
                frm.MdiParent = Me
                frm.WindowState = FormWindowState.Maximized
                frm.Transaction_Type = ClsTransaction.Transaction.Nt_ExpenseEntry_out
                frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_ExpenseEntry_Voucher_Outstanding", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow, with the cash-book mode.
    ''' </summary>
    Public Sub Mnu_CashBookEntry_Voucher(ByVal Menu_Id As Integer)
        Dim frm As New FrmOutAdjust
        Try
            Dim FromTag As String = CStr(Menu_Id)
            If ChkIfFormOpen(FromTag) = False Then
                frm.Tag = FromTag
                frm.MdiParent = Me
                frm.WindowState = FormWindowState.Maximized
                frm.Transaction_Type = ClsTransaction.Transaction.Nt_CashBook_Entry
                frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_CashBookEntry_Voucher", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow, with the bank-book mode.
    ''' </summary>
    Public Sub Mnu_BankBookEntry_Voucher(ByVal Menu_Id As Integer)
        Dim frm As New FrmOutAdjust
        Try
            Dim FromTag As String = CStr(Menu_Id)
            If ChkIfFormOpen(FromTag) = False Then
                frm.Tag = FromTag
                frm.MdiParent = Me
                frm.WindowState = FormWindowState.Maximized
                frm.Transaction_Type = ClsTransaction.Transaction.Nt_BankBook_Entry
                frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_BankBookEntry_Voucher", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow, with the journal mode.
    ''' </summary>
    Public Sub Mnu_JournalEntry_Voucher(ByVal Menu_Id As Integer)
        Dim frm As New FrmOutAdjust
        Try
            Dim FromTag As String = CStr(Menu_Id)
            If ChkIfFormOpen(FromTag) = False Then
                frm.Tag = FromTag
                frm.MdiParent = Me
                frm.WindowState = FormWindowState.Maximized
                frm.Transaction_Type = ClsTransaction.Transaction.Nt_Journal_Entry
                frm.Show()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_JournalEntry_Voucher", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Works like Mnu_ExpenseEntry_Voucher but passes only Voucher_No, into Transaction_Voucher_No.
    ''' </summary>
    Public Sub Mnu_VoucherEntry_Voucher(ByVal Menu_Id As Integer, ByVal Voucher_No As Long)
        Dim frm As New FrmOutAdjust
        Try
            Dim FromTag As String = CStr(Menu_Id)
            If ChkIfFormOpen(FromTag) = False Then
                frm.Tag = FromTag
                frm.Transaction_Type = ClsTransaction.Transaction.Nt_voucher_Entry
                frm.Transaction_Voucher_No = CLng(Val(Voucher_No))
                ' A Voucher_No of 0 opens a new voucher-entry MDI child. A nonzero value such as
                ' 42 takes the modal branch, which is disposed after it closes.
                If Val(Voucher_No) = 0 Then
                    frm.MdiParent = Me
                    frm.WindowState = FormWindowState.Maximized
                    frm.Show()
                Else
                    frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                    frm.StartPosition = Windows.Forms.FormStartPosition.Manual
                    frm.Top = PanelTool.Top + PanelTool.Height + 2
                    frm.Left = 2
                    frm.Width = Me.Width - (frm.Left * 2)
                    frm.Height = StatusBar.Top - (PanelTool.Top + PanelTool.Height)
                    frm.ShowDialog(Me)
                    frm.Dispose()
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mnu_VoucherEntry_Voucher", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
