<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmChitMast
    Inherits FrmMastBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmChitMast"
        Me.Text = "Chit Master"
        Me.ResumeLayout(False)
    End Sub
End Class
