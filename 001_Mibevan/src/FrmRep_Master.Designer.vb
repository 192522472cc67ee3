<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRep_Master
    Inherits FrmRepBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.CmbMaster = New System.Windows.Forms.ComboBox()
        Me.CmbMaster.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMaster.Items.AddRange(New Object() {"Items", "Customers", "Distributors", "Brands", "Manufacturers", "Major Categories"})
        Me.CmbMaster.Name = "CmbMaster"
        Me.CmbMaster.SelectedIndex = 0
        Me.CmbMaster.Width = 160
        Me.PanTop.Controls.Add(Me.CmbMaster)
        Me.PanTop.Controls.SetChildIndex(Me.CmbMaster, 0)
        Me.Name = "FrmRep_Master"
        Me.Text = "Master Report"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents CmbMaster As System.Windows.Forms.ComboBox
End Class
