Module ModBackup

    Private PF As FrmBackup

    Public Prop_My_ServerConnection As String = String.Empty
#Region "Entry point to Application"
    'Entrypoint of the Windows Application
    Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New Cls_BackupMain())
    End Sub
#End Region
#Region "Public Functions"

#Region "Public Sub ExitApplication() To ExitApplication and release all unmanaged resources"
    ''' <summary>
    ''' Call ShowDialog first, because PF is only assigned there.
    ''' </summary>
    Public Sub ExitApplication()
        'Code to release and dispose unmanaged resources such as forms
        PF.Dispose()
        'Finally close application 
        Application.Exit()
    End Sub
#End Region

#End Region
    Public Sub ShowDialog()
        ' Builds a form only when none exists or the last one was disposed.
        If PF Is Nothing OrElse PF.IsDisposed Then
            PF = New FrmBackup
            ' Zero opacity while it is shown and then hidden keeps the window from ever appearing.
            PF.Opacity = 0
            PF.Show()
            PF.Visible = False
            PF.Hide()
            PF.Opacity = 100
        Else

        End If
    End Sub
End Module
