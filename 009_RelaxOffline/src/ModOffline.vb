''' <summary>
''' Entry point and shared state. Main reads the command-line connection and data path, then runs
''' Cls_OfflineMain. That context calls ShowDialog, which creates the hidden form, and
''' ExitApplication disposes it and ends the message loop.
''' </summary>
Module ModOffline
    Private PF As FrmOffline
    Public Prop_My_ServerConnection As String = String.Empty
    Public Prop_MyLocalDataPath As String = String.Empty

    Private Sub Get_Command_Line()
        ' Given "srv,C:\data", the connection becomes "srv" and the path "C:\data". A later
        ' argument overwrites an earlier one, and an argument with no comma ends the program.
        For Each Arg In My.Application.CommandLineArgs
            If Arg = String.Empty Then
                Continue For
            End If
            If Arg.Split(",").Count >= 2 Then
                Prop_My_ServerConnection = Arg.Split(",")(0)
                Prop_MyLocalDataPath = Arg.Split(",")(1)
            Else
                End
            End If
        Next
    End Sub
    Public Sub Main()
        Get_Command_Line()
        System.Windows.Forms.Application.EnableVisualStyles()
        Application.Run(New Cls_OfflineMain)
    End Sub
    Public Sub ExitApplication()
        PF.Dispose()
        Application.Exit()
    End Sub
    Public Sub ShowDialog()
        If PF IsNot Nothing AndAlso Not PF.IsDisposed Then
            'نفس الفورم موجود
        Else
            PF = New FrmOffline
            ' Showing the form at zero opacity runs its Load handler, which builds the tray and
            ' starts sync, without a visible flash before it is hidden.
            PF.Opacity = 0
            PF.Show()
            PF.Visible = False
            PF.Hide()
            PF.Opacity = 100
        End If
    End Sub
End Module
