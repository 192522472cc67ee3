<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRep_Jobcard
    Inherits FrmRepBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmRep_Jobcard"
        Me.Text = "Job Card Report"
        Me.ResumeLayout(False)
    End Sub
End Class
