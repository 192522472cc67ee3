<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDisplayOrder
    Inherits FrmGridEditBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmDisplayOrder"
        Me.Text = "Display Order"
        Me.ResumeLayout(False)
    End Sub
End Class
