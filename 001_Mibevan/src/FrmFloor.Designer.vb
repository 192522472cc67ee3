<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFloor
    Inherits FrmMastBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmFloor"
        Me.Text = "Floor Master"
        Me.ResumeLayout(False)
    End Sub
End Class
