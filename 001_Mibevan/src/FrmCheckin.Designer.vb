<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCheckin
    Inherits FrmDlgBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmCheckin"
        Me.Text = "Engineer Check In"
        Me.ResumeLayout(False)
    End Sub
End Class
