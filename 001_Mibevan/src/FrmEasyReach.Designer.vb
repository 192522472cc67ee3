<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEasyReach
    Inherits FrmDlgBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmEasyReach"
        Me.Text = "Easy Reach"
        Me.ResumeLayout(False)
    End Sub
End Class
