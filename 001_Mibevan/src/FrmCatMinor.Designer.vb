<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCatMinor
    Inherits FrmSubMaster

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmCatMinor"
        Me.Text = "Minor Category"
        Me.ResumeLayout(False)
    End Sub
End Class
