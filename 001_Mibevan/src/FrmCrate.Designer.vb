<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCrate
    Inherits FrmMastBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmCrate"
        Me.Text = "Crate Master"
        Me.ResumeLayout(False)
    End Sub
End Class
