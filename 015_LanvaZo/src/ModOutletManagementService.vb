' Main starts the message loop on a new Cls_OutletManagementServiceMain, ShowDialog creates one
' hidden FrmOutletManagementService on demand, and ExitApplication disposes that form before
' ending the application.
Imports ZendeNo.SQLDatabase
Imports ZendeNo.MsgAndErrorLog
Imports ZendeNo

Module ModOutletManagementService
    Private PF As FrmOutletManagementService
    Public Prop_My_ServerConnection As String = String.Empty

    <STAThread()> _
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New Cls_OutletManagementServiceMain)
    End Sub

    Public Sub ExitApplication()
        PF.Dispose()
        Application.Exit()
    End Sub

    Public Sub ShowDialog()
        If PF Is Nothing OrElse PF.IsDisposed = True Then
            PF = New FrmOutletManagementService

            ' Showing at zero opacity before hiding creates the form without it appearing.
            PF.Opacity = 0
            PF.Show()
            PF.Visible = False
            PF.Hide()
            PF.Opacity = 100
        End If
    End Sub
End Module
