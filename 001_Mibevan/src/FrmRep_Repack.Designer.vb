<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRep_Repack
    Inherits FrmRepBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmRep_Repack"
        Me.Text = "Repack Report"
        Me.ResumeLayout(False)
    End Sub
End Class
