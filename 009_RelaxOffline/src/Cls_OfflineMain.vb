''' <summary>
''' Application context that creates and hides the offline form when constructed, and the program
''' keeps running until Application.Exit is called.
''' </summary>
Public Class Cls_OfflineMain 
    Inherits ApplicationContext
    Public Sub New()
        MyBase.New()
        ModOffline.ShowDialog()
    End Sub
End Class
