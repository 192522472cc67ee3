<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmItemCategory
    Inherits FrmGridEditBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmItemCategory"
        Me.Text = "Item vs Category"
        Me.ResumeLayout(False)
    End Sub
End Class
