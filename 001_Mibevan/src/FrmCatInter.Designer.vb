<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCatInter
    Inherits FrmSubMaster

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmCatInter"
        Me.Text = "Item Category"
        Me.ResumeLayout(False)
    End Sub
End Class
