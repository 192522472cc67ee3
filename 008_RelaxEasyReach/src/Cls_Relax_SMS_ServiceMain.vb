''' <summary>
''' Starts the application by creating the hidden tray form once.
''' </summary>
Public Class Cls_Relax_SMS_ServiceMain
    Inherits ApplicationContext

    Public Sub New()
        ModRelaxSmsService.ShowDialog()
    End Sub

End Class
