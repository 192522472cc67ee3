<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSalesMan
    Inherits FrmMastBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmSalesMan"
        Me.Text = "SalesMan Master"
        Me.ResumeLayout(False)
    End Sub
End Class
