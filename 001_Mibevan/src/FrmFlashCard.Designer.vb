<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFlashCard
    Inherits FrmRepBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmFlashCard"
        Me.Text = "Flash Card Report"
        Me.ResumeLayout(False)
    End Sub
End Class
