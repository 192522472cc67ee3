Module ModRelaxSmsService
    Private PF As FrmSmsService
    Public Prop_My_ServerConnection As String = String.Empty

    Sub Main()
        ' The timer threads post through SendRequest, which makes a Label: no WinForms context may be
        ' installed on them, since Mono's blocking web request would wait on that never-pumped context.
        WindowsFormsSynchronizationContext.AutoInstall = False
        Application.EnableVisualStyles()
        Application.Run(New Cls_Relax_SMS_ServiceMain)
    End Sub

    Public Sub ExitApplication()
        Application.Exit()
    End Sub
    Public Sub ShowDialog()

        ' Keeps a single form; later calls do nothing while it is alive.
        If Not (PF Is Nothing) AndAlso Not (PF.IsDisposed) Then
            Return
        End If


        PF = New FrmSmsService()
        ' Initialize to hidden window state
        PF.Opacity = 0

        ' Showing at zero opacity runs Load without the form flashing on screen.
        PF.Show()
        ' Due to Form.Load event, next assignment is not effective.
        ' See http://msdn.microsoft.com/en-us/library/zww7278b.aspx
        PF.Visible = False

        PF.Hide()
        ' Values above 1 are treated as fully opaque.
        PF.Opacity = 100
    End Sub

End Module
