<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMastBase
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblHead = New System.Windows.Forms.Label()
        Me.PanFields = New System.Windows.Forms.FlowLayoutPanel()
        Me.PanButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.BtnClear = New System.Windows.Forms.Button()
        Me.BtnDelete = New System.Windows.Forms.Button()
        Me.BtnExit = New System.Windows.Forms.Button()
        Me.DgvList = New System.Windows.Forms.DataGridView()
        CType(Me.DgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblHead
        '
        Me.LblHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblHead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LblHead.Height = 32
        Me.LblHead.Name = "LblHead"
        Me.LblHead.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanFields
        '
        Me.PanFields.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanFields.AutoSize = True
        Me.PanFields.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.PanFields.Name = "PanFields"
        Me.PanFields.Padding = New System.Windows.Forms.Padding(4)
        '
        'PanButtons
        '
        Me.PanButtons.Controls.AddRange(New System.Windows.Forms.Control() {Me.BtnSave, Me.BtnClear, Me.BtnDelete, Me.BtnExit})
        Me.PanButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanButtons.Height = 34
        Me.PanButtons.Name = "PanButtons"
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Text = "F2 &Save"
        Me.BtnClear.Name = "BtnClear"
        Me.BtnClear.Text = "F3 &Clear"
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Text = "F8 &Delete"
        Me.BtnExit.Name = "BtnExit"
        Me.BtnExit.Text = "Esc E&xit"
        '
        'DgvList
        '
        Me.DgvList.AllowUserToAddRows = False
        Me.DgvList.AllowUserToDeleteRows = False
        Me.DgvList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DgvList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgvList.Name = "DgvList"
        Me.DgvList.ReadOnly = True
        Me.DgvList.RowHeadersVisible = False
        Me.DgvList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'FrmMastBase
        '
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.DgvList)
        Me.Controls.Add(Me.PanButtons)
        Me.Controls.Add(Me.PanFields)
        Me.Controls.Add(Me.LblHead)
        Me.KeyPreview = True
        Me.Name = "FrmMastBase"
        CType(Me.DgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents LblHead As System.Windows.Forms.Label
    Friend WithEvents PanFields As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents PanButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnClear As System.Windows.Forms.Button
    Friend WithEvents BtnDelete As System.Windows.Forms.Button
    Friend WithEvents BtnExit As System.Windows.Forms.Button
    Friend WithEvents DgvList As System.Windows.Forms.DataGridView
End Class
