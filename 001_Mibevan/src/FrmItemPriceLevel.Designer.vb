<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmItemPriceLevel
    Inherits FrmMastBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmItemPriceLevel"
        Me.Text = "Item vs Price Level"
        Me.ResumeLayout(False)
    End Sub
End Class
