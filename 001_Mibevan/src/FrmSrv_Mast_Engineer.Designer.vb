<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSrv_Mast_Engineer
    Inherits FrmMastBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmSrv_Mast_Engineer"
        Me.Text = "Engineer Master"
        Me.ResumeLayout(False)
    End Sub
End Class
