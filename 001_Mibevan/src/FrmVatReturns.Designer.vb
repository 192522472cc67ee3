<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmVatReturns
    Inherits FrmRepBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmVatReturns"
        Me.Text = "Vat Returns"
        Me.ResumeLayout(False)
    End Sub
End Class
