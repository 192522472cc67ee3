''' <summary>
''' Calls ShowDialog during construction, before the context is returned.
''' </summary>
Public Class Cls_BackupMain
    Inherits ApplicationContext

    Public Sub New()
        ShowDialog()
    End Sub

End Class
