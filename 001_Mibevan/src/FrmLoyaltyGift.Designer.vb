<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLoyaltyGift
    Inherits FrmDlgBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmLoyaltyGift"
        Me.Text = "Loyalty Redeem"
        Me.ResumeLayout(False)
    End Sub
End Class
