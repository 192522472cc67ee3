<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDeliveryBoy
    Inherits FrmSubMaster

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmDeliveryBoy"
        Me.Text = "Delivery Boy Master"
        Me.ResumeLayout(False)
    End Sub
End Class
