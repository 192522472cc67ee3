<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmViewJobcard
    Inherits FrmDlgBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmViewJobcard"
        Me.Text = "Job Card Billing"
        Me.ResumeLayout(False)
    End Sub
End Class
