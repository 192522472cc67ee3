''' <summary>
''' Application context whose constructor calls ModOutletManagementService.ShowDialog once the base
''' context exists.
''' </summary>
Public Class Cls_OutletManagementServiceMain
    Inherits ApplicationContext

    Public Sub New()
        MyBase.New()
        ModOutletManagementService.ShowDialog()
    End Sub

End Class
