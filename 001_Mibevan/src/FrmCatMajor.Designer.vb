<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCatMajor
    Inherits FrmSubMaster

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "FrmCatMajor"
        Me.Text = "Major Category"
        Me.ResumeLayout(False)
    End Sub
End Class
