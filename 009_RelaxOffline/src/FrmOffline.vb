''' <summary>
''' Tray-only form for Relax Offline. On load it sets the icon and title, builds a three-item tray
''' menu and starts a SyncOffline object. That object gets the server connection and local path that
''' ModOffline read from the command line. Choosing Exit waits until the sync object's Sync_Status
''' is False, then calls ModOffline.ExitApplication.
''' </summary>
Public Class FrmOffline
    Private ClsDownload As New OfflineDownload.SyncOffline
    Dim MnuHead As ContextMenu = New ContextMenu()
    Dim menuitem As New ContextMenuStrip
    Private Sub FrmOffline_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = Color.FromArgb(255, 255, 255)
        Me.Text = "Relax Offline"
        Me.Icon = CType(My.Resources.ResourceManager.GetObject("Relax_Offline"), Icon)
        Me.NotifyOffline.Icon = CType(My.Resources.ResourceManager.GetObject("Relax_Offline"), Icon)
        Me.NotifyOffline.Text = Me.Text
        DesignForm()
    End Sub
    Private Sub DesignForm()
        With MnuHead
            menuitem = New ContextMenuStrip
            ' The items are added in this order, so the title is at index 0, the "-" separator is
            ' at index 1 and Exit is at index 2, which is what the index lookups below rely on.
            MnuHead.MenuItems.Add(Me.Text)
            MnuHead.MenuItems.Add("-")
            MnuHead.MenuItems.Add("Exit")
            With .MenuItems(0)
                .Name = "Title"
            End With
            With .MenuItems(2)
                .Name = "Exit"
                ' Only Exit gets a click handler; MenuItem_Click picks the action by the item's
                ' Name, so renaming it breaks exit.
                AddHandler .Click, AddressOf Me.MenuItem_Click
            End With

        End With
        With ClsDownload
            'السجل الخاص بقاعده البيانات
            .Download_Path = Prop_MyLocalDataPath
            .ServerConnection = Prop_My_ServerConnection
            'التحديث التلقائى للسيرفر
            .RefreshTime = 15 'بالدقائق
            ' Start is called only after the path, connection and refresh time are set.
            .Start()
        End With
        With Me.NotifyOffline
            .ContextMenu = MnuHead
        End With

    End Sub
    Private Sub MenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            With sender
                ' The sender is late-bound, and its Name is upper-cased so the match against
                ' "EXIT" ignores case.
                Select Case (.name.ToString.ToUpper)
                    Case ("Exit").ToUpper
                        If ClsDownload IsNot Nothing Then

                            If ClsDownload.Sync_Status Then
                                With Me.NotifyOffline
                                    .Text = Me.Text & vbCrLf & "Downloading please wait ..."
                                    ' This strips the title and line break from the tray text,
                                    ' leaving only "Downloading please wait ..." for the balloon.
                                    .BalloonTipText = Replace(.Text, Me.Text & vbCrLf, "")
                                    .BalloonTipIcon = ToolTipIcon.Info
                                    .BalloonTipTitle = Me.Text
                                    .ShowBalloonTip(1)
                                End With
                            End If

                            ' This checks Sync_Status over and over with no pause, so the Exit
                            ' click does not return until it reads False.
                            While True
                                If Not ClsDownload.Sync_Status Then
                                    ClsDownload = Nothing
                                    Exit While
                                End If
                            End While

                        End If
                        ' This is reached whether or not ClsDownload was still set.
                        ExitApplication()

                End Select
            End With
        Catch ex As Exception
            ' Errors are shown as a 3-second tray balloon and also passed to ShowErrorMsg under
            ' the label "Backup".
            Me.NotifyOffline.BalloonTipText = "MenuItem_Click" & vbCrLf & ex.Message
            Me.NotifyOffline.ShowBalloonTip(3000)
            ShowErrorMsg("Backup", "MenuItem_Click", ex)
        End Try
    End Sub
End Class
