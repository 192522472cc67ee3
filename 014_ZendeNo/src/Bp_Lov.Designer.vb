<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Bp_Lov
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Pan_Top = New System.Windows.Forms.Panel()
        Me.BtnRefresh = New System.Windows.Forms.Button()
        Me.LblSearchBy = New System.Windows.Forms.Label()
        Me.CmbSearch = New System.Windows.Forms.ComboBox()
        Me.LblSearch = New System.Windows.Forms.Label()
        Me.TxtSearch = New System.Windows.Forms.TextBox()
        Me.Mast_Lov = New System.Windows.Forms.DataGridView()
        Me.Child_Lov = New System.Windows.Forms.DataGridView()
        Me.Pan_Top.SuspendLayout()
        CType(Me.Mast_Lov, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Child_Lov, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Pan_Top
        '
        Me.Pan_Top.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pan_Top.Controls.Add(Me.BtnRefresh)
        Me.Pan_Top.Controls.Add(Me.LblSearchBy)
        Me.Pan_Top.Controls.Add(Me.CmbSearch)
        Me.Pan_Top.Controls.Add(Me.LblSearch)
        Me.Pan_Top.Controls.Add(Me.TxtSearch)
        Me.Pan_Top.Location = New System.Drawing.Point(1, 0)
        Me.Pan_Top.Name = "Pan_Top"
        Me.Pan_Top.Size = New System.Drawing.Size(732, 25)
        Me.Pan_Top.TabIndex = 39
        '
        'BtnRefresh
        '
        Me.BtnRefresh.FlatAppearance.BorderSize = 0
        Me.BtnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnRefresh.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRefresh.Location = New System.Drawing.Point(493, 0)
        Me.BtnRefresh.Name = "BtnRefresh"
        Me.BtnRefresh.Size = New System.Drawing.Size(83, 23)
        Me.BtnRefresh.TabIndex = 42
        Me.BtnRefresh.TabStop = False
        Me.BtnRefresh.Text = "&9. Refresh"
        Me.BtnRefresh.UseVisualStyleBackColor = True
        '
        'LblSearchBy
        '
        Me.LblSearchBy.BackColor = System.Drawing.Color.Transparent
        Me.LblSearchBy.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSearchBy.Location = New System.Drawing.Point(582, 1)
        Me.LblSearchBy.Name = "LblSearchBy"
        Me.LblSearchBy.Size = New System.Drawing.Size(23, 20)
        Me.LblSearchBy.TabIndex = 40
        Me.LblSearchBy.Text = "&By"
        Me.LblSearchBy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbSearch
        '
        Me.CmbSearch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSearch.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbSearch.FormattingEnabled = True
        Me.CmbSearch.Location = New System.Drawing.Point(608, 1)
        Me.CmbSearch.Name = "CmbSearch"
        Me.CmbSearch.Size = New System.Drawing.Size(121, 21)
        Me.CmbSearch.TabIndex = 39
        Me.CmbSearch.TabStop = False
        '
        'LblSearch
        '
        Me.LblSearch.BackColor = System.Drawing.Color.Transparent
        Me.LblSearch.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSearch.Location = New System.Drawing.Point(1, 1)
        Me.LblSearch.Name = "LblSearch"
        Me.LblSearch.Size = New System.Drawing.Size(52, 20)
        Me.LblSearch.TabIndex = 3
        Me.LblSearch.Text = "&Search"
        Me.LblSearch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtSearch
        '
        Me.TxtSearch.Location = New System.Drawing.Point(58, 1)
        Me.TxtSearch.Name = "TxtSearch"
        Me.TxtSearch.Size = New System.Drawing.Size(436, 20)
        Me.TxtSearch.TabIndex = 3
        '
        'Mast_Lov
        '
        Me.Mast_Lov.AllowUserToAddRows = False
        Me.Mast_Lov.AllowUserToDeleteRows = False
        Me.Mast_Lov.AllowUserToOrderColumns = True
        Me.Mast_Lov.AllowUserToResizeColumns = False
        Me.Mast_Lov.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        Me.Mast_Lov.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.Mast_Lov.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Mast_Lov.Location = New System.Drawing.Point(1, 24)
        Me.Mast_Lov.MultiSelect = False
        Me.Mast_Lov.Name = "Mast_Lov"
        Me.Mast_Lov.ReadOnly = True
        Me.Mast_Lov.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.Mast_Lov.RowHeadersVisible = False
        Me.Mast_Lov.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Mast_Lov.Size = New System.Drawing.Size(732, 267)
        Me.Mast_Lov.StandardTab = True
        Me.Mast_Lov.TabIndex = 38
        Me.Mast_Lov.TabStop = False
        '
        'Child_Lov
        '
        Me.Child_Lov.AllowUserToAddRows = False
        Me.Child_Lov.AllowUserToDeleteRows = False
        Me.Child_Lov.AllowUserToResizeColumns = False
        Me.Child_Lov.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        Me.Child_Lov.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.Child_Lov.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Child_Lov.Enabled = False
        Me.Child_Lov.Location = New System.Drawing.Point(1, 292)
        Me.Child_Lov.MultiSelect = False
        Me.Child_Lov.Name = "Child_Lov"
        Me.Child_Lov.ReadOnly = True
        Me.Child_Lov.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.Child_Lov.RowHeadersVisible = False
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(3)
        Me.Child_Lov.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.Child_Lov.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Child_Lov.Size = New System.Drawing.Size(733, 116)
        Me.Child_Lov.TabIndex = 40
        Me.Child_Lov.TabStop = False
        Me.Child_Lov.Visible = False
        '
        'Bp_Lov
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Pan_Top)
        Me.Controls.Add(Me.Mast_Lov)
        Me.Controls.Add(Me.Child_Lov)
        Me.Name = "Bp_Lov"
        Me.Size = New System.Drawing.Size(734, 411)
        Me.Pan_Top.ResumeLayout(False)
        Me.Pan_Top.PerformLayout()
        CType(Me.Mast_Lov, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Child_Lov, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents Pan_Top As Panel
    Public WithEvents Mast_Lov As DataGridView
    Friend WithEvents Child_Lov As DataGridView
    Friend WithEvents BtnRefresh As Button
    Friend WithEvents LblSearchBy As Label
    Friend WithEvents CmbSearch As ComboBox
    Friend WithEvents LblSearch As Label
    Public WithEvents TxtSearch As TextBox
End Class
