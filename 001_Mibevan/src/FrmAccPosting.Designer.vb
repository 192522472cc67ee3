<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAccPosting
    Inherits FrmDlgBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmAccPosting"
        Me.Text = "Manual Accounts Posting"
        Me.ResumeLayout(False)
    End Sub
End Class
