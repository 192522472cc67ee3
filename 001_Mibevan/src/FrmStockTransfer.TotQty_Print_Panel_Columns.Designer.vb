Partial Class FrmStockTransfer
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim DataGridViewCellStyle103 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle104 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle105 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle106 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle107 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle108 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle109 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle110 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle111 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle112 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle113 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle114 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle115 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle116 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle117 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle118 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle119 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle120 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle121 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle122 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle123 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle124 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle125 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle126 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle127 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle128 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle129 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle130 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle131 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle132 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle133 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle134 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle135 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle136 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle137 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle138 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle139 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle140 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle141 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle142 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle143 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle144 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle145 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle146 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle147 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle148 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle149 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle150 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle151 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle152 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle153 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle154 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle155 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle156 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle157 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle158 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle159 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle160 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle161 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle162 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle163 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle164 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle165 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle166 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle167 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle168 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle169 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle170 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle171 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle172 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle173 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle174 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle175 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle176 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle177 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle178 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle179 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle180 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle181 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle182 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle183 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle184 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle185 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle186 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle187 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle188 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle189 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle190 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle191 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle192 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle193 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle194 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle195 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle196 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle197 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle198 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle199 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle200 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle201 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle202 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle203 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle204 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle205 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle206 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle207 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle208 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle209 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle210 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle103.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle103.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn105.DefaultCellStyle = DataGridViewCellStyle103
        Me.DataGridViewTextBoxColumn105.Name = "DataGridViewTextBoxColumn105"
        Me.DataGridViewTextBoxColumn105.ReadOnly = True
        DataGridViewCellStyle104.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle104.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn106.DefaultCellStyle = DataGridViewCellStyle104
        Me.DataGridViewTextBoxColumn106.Name = "DataGridViewTextBoxColumn106"
        DataGridViewCellStyle105.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle105.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn107.DefaultCellStyle = DataGridViewCellStyle105
        Me.DataGridViewTextBoxColumn107.Name = "DataGridViewTextBoxColumn107"
        DataGridViewCellStyle106.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle106.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn98.DefaultCellStyle = DataGridViewCellStyle106
        Me.DataGridViewTextBoxColumn98.Name = "DataGridViewTextBoxColumn98"
        Me.DataGridViewTextBoxColumn98.ReadOnly = True
        DataGridViewCellStyle107.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle107.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn99.DefaultCellStyle = DataGridViewCellStyle107
        Me.DataGridViewTextBoxColumn99.Name = "DataGridViewTextBoxColumn99"
        DataGridViewCellStyle108.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle108.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn100.DefaultCellStyle = DataGridViewCellStyle108
        Me.DataGridViewTextBoxColumn100.Name = "DataGridViewTextBoxColumn100"
        DataGridViewCellStyle109.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle109.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn91.DefaultCellStyle = DataGridViewCellStyle109
        Me.DataGridViewTextBoxColumn91.Name = "DataGridViewTextBoxColumn91"
        Me.DataGridViewTextBoxColumn91.ReadOnly = True
        DataGridViewCellStyle110.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle110.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn92.DefaultCellStyle = DataGridViewCellStyle110
        Me.DataGridViewTextBoxColumn92.Name = "DataGridViewTextBoxColumn92"
        DataGridViewCellStyle111.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle111.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn93.DefaultCellStyle = DataGridViewCellStyle111
        Me.DataGridViewTextBoxColumn93.Name = "DataGridViewTextBoxColumn93"
        DataGridViewCellStyle112.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle112.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn84.DefaultCellStyle = DataGridViewCellStyle112
        Me.DataGridViewTextBoxColumn84.Name = "DataGridViewTextBoxColumn84"
        Me.DataGridViewTextBoxColumn84.ReadOnly = True
        DataGridViewCellStyle113.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle113.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn85.DefaultCellStyle = DataGridViewCellStyle113
        Me.DataGridViewTextBoxColumn85.Name = "DataGridViewTextBoxColumn85"
        DataGridViewCellStyle114.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle114.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn86.DefaultCellStyle = DataGridViewCellStyle114
        Me.DataGridViewTextBoxColumn86.Name = "DataGridViewTextBoxColumn86"
        DataGridViewCellStyle115.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle115.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn77.DefaultCellStyle = DataGridViewCellStyle115
        Me.DataGridViewTextBoxColumn77.Name = "DataGridViewTextBoxColumn77"
        Me.DataGridViewTextBoxColumn77.ReadOnly = True
        DataGridViewCellStyle116.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle116.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn78.DefaultCellStyle = DataGridViewCellStyle116
        Me.DataGridViewTextBoxColumn78.Name = "DataGridViewTextBoxColumn78"
        DataGridViewCellStyle117.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle117.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn79.DefaultCellStyle = DataGridViewCellStyle117
        Me.DataGridViewTextBoxColumn79.Name = "DataGridViewTextBoxColumn79"
        DataGridViewCellStyle118.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle118.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn70.DefaultCellStyle = DataGridViewCellStyle118
        Me.DataGridViewTextBoxColumn70.Name = "DataGridViewTextBoxColumn70"
        Me.DataGridViewTextBoxColumn70.ReadOnly = True
        DataGridViewCellStyle119.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle119.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn71.DefaultCellStyle = DataGridViewCellStyle119
        Me.DataGridViewTextBoxColumn71.Name = "DataGridViewTextBoxColumn71"
        DataGridViewCellStyle120.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle120.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn72.DefaultCellStyle = DataGridViewCellStyle120
        Me.DataGridViewTextBoxColumn72.Name = "DataGridViewTextBoxColumn72"
        DataGridViewCellStyle121.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle121.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn62.DefaultCellStyle = DataGridViewCellStyle121
        Me.DataGridViewTextBoxColumn62.Name = "DataGridViewTextBoxColumn62"
        Me.DataGridViewTextBoxColumn62.ReadOnly = True
        DataGridViewCellStyle122.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle122.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn63.DefaultCellStyle = DataGridViewCellStyle122
        Me.DataGridViewTextBoxColumn63.Name = "DataGridViewTextBoxColumn63"
        DataGridViewCellStyle123.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle123.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn64.DefaultCellStyle = DataGridViewCellStyle123
        Me.DataGridViewTextBoxColumn64.Name = "DataGridViewTextBoxColumn64"
        DataGridViewCellStyle124.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle124.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn54.DefaultCellStyle = DataGridViewCellStyle124
        Me.DataGridViewTextBoxColumn54.Name = "DataGridViewTextBoxColumn54"
        Me.DataGridViewTextBoxColumn54.ReadOnly = True
        DataGridViewCellStyle125.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle125.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn55.DefaultCellStyle = DataGridViewCellStyle125
        Me.DataGridViewTextBoxColumn55.Name = "DataGridViewTextBoxColumn55"
        DataGridViewCellStyle126.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle126.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn56.DefaultCellStyle = DataGridViewCellStyle126
        Me.DataGridViewTextBoxColumn56.Name = "DataGridViewTextBoxColumn56"
        DataGridViewCellStyle127.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle127.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn47.DefaultCellStyle = DataGridViewCellStyle127
        Me.DataGridViewTextBoxColumn47.Name = "DataGridViewTextBoxColumn47"
        Me.DataGridViewTextBoxColumn47.ReadOnly = True
        DataGridViewCellStyle128.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle128.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn48.DefaultCellStyle = DataGridViewCellStyle128
        Me.DataGridViewTextBoxColumn48.Name = "DataGridViewTextBoxColumn48"
        DataGridViewCellStyle129.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle129.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn49.DefaultCellStyle = DataGridViewCellStyle129
        Me.DataGridViewTextBoxColumn49.Name = "DataGridViewTextBoxColumn49"
        DataGridViewCellStyle130.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle130.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn30.DefaultCellStyle = DataGridViewCellStyle130
        Me.DataGridViewTextBoxColumn30.Name = "DataGridViewTextBoxColumn30"
        Me.DataGridViewTextBoxColumn30.ReadOnly = True
        DataGridViewCellStyle131.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle131.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn31.DefaultCellStyle = DataGridViewCellStyle131
        Me.DataGridViewTextBoxColumn31.Name = "DataGridViewTextBoxColumn31"
        Me.DataGridViewTextBoxColumn31.ReadOnly = True
        DataGridViewCellStyle132.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle132.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn32.DefaultCellStyle = DataGridViewCellStyle132
        Me.DataGridViewTextBoxColumn32.Name = "DataGridViewTextBoxColumn32"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LblTotQty)
        Me.Panel1.Controls.Add(Me.TxtTotQty)
        Me.Panel1.Controls.Add(Me.ChkBarPrint)
        Me.Panel1.Controls.Add(Me.ChkPrint)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(175, 153)
        Me.Panel1.TabIndex = 71
        '
        'LblTotQty
        '
        Me.LblTotQty.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTotQty.Location = New System.Drawing.Point(67, 66)
        Me.LblTotQty.Name = "LblTotQty"
        Me.LblTotQty.Size = New System.Drawing.Size(59, 21)
        Me.LblTotQty.TabIndex = 85
        Me.LblTotQty.Text = "Tot Qty :"
        Me.LblTotQty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtTotQty
        '
        Me.TxtTotQty.BackColor = System.Drawing.Color.Transparent
        Me.TxtTotQty.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTotQty.Location = New System.Drawing.Point(30, 91)
        Me.TxtTotQty.Name = "TxtTotQty"
        Me.TxtTotQty.Size = New System.Drawing.Size(130, 21)
        Me.TxtTotQty.TabIndex = 84
        Me.TxtTotQty.Text = "0.00"
        Me.TxtTotQty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChkBarPrint
        '
        Me.ChkBarPrint.Checked = True
        Me.ChkBarPrint.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkBarPrint.Location = New System.Drawing.Point(5, 33)
        Me.ChkBarPrint.Name = "ChkBarPrint"
        Me.ChkBarPrint.Size = New System.Drawing.Size(104, 21)
        Me.ChkBarPrint.TabIndex = 83
        Me.ChkBarPrint.TabStop = False
        Me.ChkBarPrint.Text = "Barcode Print"
        Me.ChkBarPrint.UseVisualStyleBackColor = True
        '
        'ChkPrint
        '
        Me.ChkPrint.Checked = True
        Me.ChkPrint.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkPrint.Location = New System.Drawing.Point(5, 6)
        Me.ChkPrint.Name = "ChkPrint"
        Me.ChkPrint.Size = New System.Drawing.Size(104, 21)
        Me.ChkPrint.TabIndex = 82
        Me.ChkPrint.TabStop = False
        Me.ChkPrint.Text = "Print"
        Me.ChkPrint.UseVisualStyleBackColor = True
        '
        'DataGridViewTextBoxColumn232
        '
        DataGridViewCellStyle133.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle133.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn232.DefaultCellStyle = DataGridViewCellStyle133
        Me.DataGridViewTextBoxColumn232.Name = "DataGridViewTextBoxColumn232"
        '
        'DataGridViewTextBoxColumn231
        '
        DataGridViewCellStyle134.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle134.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn231.DefaultCellStyle = DataGridViewCellStyle134
        Me.DataGridViewTextBoxColumn231.Name = "DataGridViewTextBoxColumn231"
        '
        'DataGridViewTextBoxColumn225
        '
        DataGridViewCellStyle135.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle135.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn225.DefaultCellStyle = DataGridViewCellStyle135
        Me.DataGridViewTextBoxColumn225.Name = "DataGridViewTextBoxColumn225"
        Me.DataGridViewTextBoxColumn225.ReadOnly = True
        '
        'DataGridViewTextBoxColumn224
        '
        DataGridViewCellStyle136.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle136.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn224.DefaultCellStyle = DataGridViewCellStyle136
        Me.DataGridViewTextBoxColumn224.Name = "DataGridViewTextBoxColumn224"
        '
        'DataGridViewTextBoxColumn42
        '
        DataGridViewCellStyle137.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle137.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn42.DefaultCellStyle = DataGridViewCellStyle137
        Me.DataGridViewTextBoxColumn42.Name = "DataGridViewTextBoxColumn42"
        '
        'DataGridViewTextBoxColumn40
        '
        DataGridViewCellStyle138.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle138.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn40.DefaultCellStyle = DataGridViewCellStyle138
        Me.DataGridViewTextBoxColumn40.Name = "DataGridViewTextBoxColumn40"
        Me.DataGridViewTextBoxColumn40.ReadOnly = True
        '
        'DataGridViewTextBoxColumn46
        '
        DataGridViewCellStyle139.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle139.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn46.DefaultCellStyle = DataGridViewCellStyle139
        Me.DataGridViewTextBoxColumn46.Name = "DataGridViewTextBoxColumn46"
        '
        'DataGridViewTextBoxColumn45
        '
        DataGridViewCellStyle140.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle140.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn45.DefaultCellStyle = DataGridViewCellStyle140
        Me.DataGridViewTextBoxColumn45.Name = "DataGridViewTextBoxColumn45"
        '
        'DataGridViewTextBoxColumn43
        '
        DataGridViewCellStyle141.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle141.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn43.DefaultCellStyle = DataGridViewCellStyle141
        Me.DataGridViewTextBoxColumn43.Name = "DataGridViewTextBoxColumn43"
        Me.DataGridViewTextBoxColumn43.ReadOnly = True
        '
        'DataGridViewTextBoxColumn53
        '
        DataGridViewCellStyle142.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle142.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn53.DefaultCellStyle = DataGridViewCellStyle142
        Me.DataGridViewTextBoxColumn53.Name = "DataGridViewTextBoxColumn53"
        '
        'DataGridViewTextBoxColumn52
        '
        DataGridViewCellStyle143.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle143.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn52.DefaultCellStyle = DataGridViewCellStyle143
        Me.DataGridViewTextBoxColumn52.Name = "DataGridViewTextBoxColumn52"
        '
        'DataGridViewTextBoxColumn51
        '
        DataGridViewCellStyle144.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle144.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn51.DefaultCellStyle = DataGridViewCellStyle144
        Me.DataGridViewTextBoxColumn51.Name = "DataGridViewTextBoxColumn51"
        Me.DataGridViewTextBoxColumn51.ReadOnly = True
        '
        'DataGridViewTextBoxColumn60
        '
        DataGridViewCellStyle145.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle145.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn60.DefaultCellStyle = DataGridViewCellStyle145
        Me.DataGridViewTextBoxColumn60.Name = "DataGridViewTextBoxColumn60"
        '
        'DataGridViewTextBoxColumn59
        '
        DataGridViewCellStyle146.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle146.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn59.DefaultCellStyle = DataGridViewCellStyle146
        Me.DataGridViewTextBoxColumn59.Name = "DataGridViewTextBoxColumn59"
        '
        'DataGridViewTextBoxColumn58
        '
        DataGridViewCellStyle147.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle147.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn58.DefaultCellStyle = DataGridViewCellStyle147
        Me.DataGridViewTextBoxColumn58.Name = "DataGridViewTextBoxColumn58"
        Me.DataGridViewTextBoxColumn58.ReadOnly = True
        '
        'DataGridViewTextBoxColumn69
        '
        DataGridViewCellStyle148.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle148.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn69.DefaultCellStyle = DataGridViewCellStyle148
        Me.DataGridViewTextBoxColumn69.Name = "DataGridViewTextBoxColumn69"
        '
        'DataGridViewTextBoxColumn67
        '
        DataGridViewCellStyle149.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle149.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn67.DefaultCellStyle = DataGridViewCellStyle149
        Me.DataGridViewTextBoxColumn67.Name = "DataGridViewTextBoxColumn67"
        '
        'DataGridViewTextBoxColumn66
        '
        DataGridViewCellStyle150.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle150.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn66.DefaultCellStyle = DataGridViewCellStyle150
        Me.DataGridViewTextBoxColumn66.Name = "DataGridViewTextBoxColumn66"
        Me.DataGridViewTextBoxColumn66.ReadOnly = True
        '
        'DataGridViewTextBoxColumn76
        '
        DataGridViewCellStyle151.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle151.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn76.DefaultCellStyle = DataGridViewCellStyle151
        Me.DataGridViewTextBoxColumn76.Name = "DataGridViewTextBoxColumn76"
        '
        'DataGridViewTextBoxColumn75
        '
        DataGridViewCellStyle152.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle152.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn75.DefaultCellStyle = DataGridViewCellStyle152
        Me.DataGridViewTextBoxColumn75.Name = "DataGridViewTextBoxColumn75"
        '
        'DataGridViewTextBoxColumn74
        '
        DataGridViewCellStyle153.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle153.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn74.DefaultCellStyle = DataGridViewCellStyle153
        Me.DataGridViewTextBoxColumn74.Name = "DataGridViewTextBoxColumn74"
        Me.DataGridViewTextBoxColumn74.ReadOnly = True
        '
        'DataGridViewTextBoxColumn83
        '
        DataGridViewCellStyle154.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle154.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn83.DefaultCellStyle = DataGridViewCellStyle154
        Me.DataGridViewTextBoxColumn83.Name = "DataGridViewTextBoxColumn83"
        '
        'DataGridViewTextBoxColumn82
        '
        DataGridViewCellStyle155.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle155.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn82.DefaultCellStyle = DataGridViewCellStyle155
        Me.DataGridViewTextBoxColumn82.Name = "DataGridViewTextBoxColumn82"
        '
        'DataGridViewTextBoxColumn81
        '
        DataGridViewCellStyle156.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle156.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn81.DefaultCellStyle = DataGridViewCellStyle156
        Me.DataGridViewTextBoxColumn81.Name = "DataGridViewTextBoxColumn81"
        Me.DataGridViewTextBoxColumn81.ReadOnly = True
        '
        'DataGridViewTextBoxColumn90
        '
        DataGridViewCellStyle157.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle157.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn90.DefaultCellStyle = DataGridViewCellStyle157
        Me.DataGridViewTextBoxColumn90.Name = "DataGridViewTextBoxColumn90"
        '
        'DataGridViewTextBoxColumn89
        '
        DataGridViewCellStyle158.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle158.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn89.DefaultCellStyle = DataGridViewCellStyle158
        Me.DataGridViewTextBoxColumn89.Name = "DataGridViewTextBoxColumn89"
        '
        'DataGridViewTextBoxColumn88
        '
        DataGridViewCellStyle159.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle159.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn88.DefaultCellStyle = DataGridViewCellStyle159
        Me.DataGridViewTextBoxColumn88.Name = "DataGridViewTextBoxColumn88"
        Me.DataGridViewTextBoxColumn88.ReadOnly = True
        '
        'DataGridViewTextBoxColumn97
        '
        DataGridViewCellStyle160.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle160.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn97.DefaultCellStyle = DataGridViewCellStyle160
        Me.DataGridViewTextBoxColumn97.Name = "DataGridViewTextBoxColumn97"
        '
        'DataGridViewTextBoxColumn96
        '
        DataGridViewCellStyle161.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle161.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn96.DefaultCellStyle = DataGridViewCellStyle161
        Me.DataGridViewTextBoxColumn96.Name = "DataGridViewTextBoxColumn96"
        '
        'DataGridViewTextBoxColumn95
        '
        DataGridViewCellStyle162.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle162.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn95.DefaultCellStyle = DataGridViewCellStyle162
        Me.DataGridViewTextBoxColumn95.Name = "DataGridViewTextBoxColumn95"
        Me.DataGridViewTextBoxColumn95.ReadOnly = True
        '
        'DataGridViewTextBoxColumn104
        '
        DataGridViewCellStyle163.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle163.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn104.DefaultCellStyle = DataGridViewCellStyle163
        Me.DataGridViewTextBoxColumn104.Name = "DataGridViewTextBoxColumn104"
        '
        'DataGridViewTextBoxColumn103
        '
        DataGridViewCellStyle164.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle164.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn103.DefaultCellStyle = DataGridViewCellStyle164
        Me.DataGridViewTextBoxColumn103.Name = "DataGridViewTextBoxColumn103"
        '
        'DataGridViewTextBoxColumn102
        '
        DataGridViewCellStyle165.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle165.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn102.DefaultCellStyle = DataGridViewCellStyle165
        Me.DataGridViewTextBoxColumn102.Name = "DataGridViewTextBoxColumn102"
        Me.DataGridViewTextBoxColumn102.ReadOnly = True
        '
        'DataGridViewTextBoxColumn111
        '
        DataGridViewCellStyle166.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle166.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn111.DefaultCellStyle = DataGridViewCellStyle166
        Me.DataGridViewTextBoxColumn111.Name = "DataGridViewTextBoxColumn111"
        '
        'DataGridViewTextBoxColumn110
        '
        DataGridViewCellStyle167.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle167.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn110.DefaultCellStyle = DataGridViewCellStyle167
        Me.DataGridViewTextBoxColumn110.Name = "DataGridViewTextBoxColumn110"
        '
        'DataGridViewTextBoxColumn109
        '
        DataGridViewCellStyle168.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle168.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn109.DefaultCellStyle = DataGridViewCellStyle168
        Me.DataGridViewTextBoxColumn109.Name = "DataGridViewTextBoxColumn109"
        Me.DataGridViewTextBoxColumn109.ReadOnly = True
        '
        'DataGridViewTextBoxColumn118
        '
        DataGridViewCellStyle169.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle169.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn118.DefaultCellStyle = DataGridViewCellStyle169
        Me.DataGridViewTextBoxColumn118.Name = "DataGridViewTextBoxColumn118"
        '
        'DataGridViewTextBoxColumn117
        '
        DataGridViewCellStyle170.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle170.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn117.DefaultCellStyle = DataGridViewCellStyle170
        Me.DataGridViewTextBoxColumn117.Name = "DataGridViewTextBoxColumn117"
        '
        'DataGridViewTextBoxColumn116
        '
        DataGridViewCellStyle171.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle171.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn116.DefaultCellStyle = DataGridViewCellStyle171
        Me.DataGridViewTextBoxColumn116.Name = "DataGridViewTextBoxColumn116"
        Me.DataGridViewTextBoxColumn116.ReadOnly = True
        '
        'DataGridViewTextBoxColumn125
        '
        DataGridViewCellStyle172.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle172.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn125.DefaultCellStyle = DataGridViewCellStyle172
        Me.DataGridViewTextBoxColumn125.Name = "DataGridViewTextBoxColumn125"
        '
        'DataGridViewTextBoxColumn124
        '
        DataGridViewCellStyle173.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle173.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn124.DefaultCellStyle = DataGridViewCellStyle173
        Me.DataGridViewTextBoxColumn124.Name = "DataGridViewTextBoxColumn124"
        '
        'DataGridViewTextBoxColumn123
        '
        DataGridViewCellStyle174.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle174.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn123.DefaultCellStyle = DataGridViewCellStyle174
        Me.DataGridViewTextBoxColumn123.Name = "DataGridViewTextBoxColumn123"
        Me.DataGridViewTextBoxColumn123.ReadOnly = True
        '
        'DataGridViewTextBoxColumn132
        '
        DataGridViewCellStyle175.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle175.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn132.DefaultCellStyle = DataGridViewCellStyle175
        Me.DataGridViewTextBoxColumn132.Name = "DataGridViewTextBoxColumn132"
        '
        'DataGridViewTextBoxColumn131
        '
        DataGridViewCellStyle176.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle176.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn131.DefaultCellStyle = DataGridViewCellStyle176
        Me.DataGridViewTextBoxColumn131.Name = "DataGridViewTextBoxColumn131"
        '
        'DataGridViewTextBoxColumn130
        '
        DataGridViewCellStyle177.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle177.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn130.DefaultCellStyle = DataGridViewCellStyle177
        Me.DataGridViewTextBoxColumn130.Name = "DataGridViewTextBoxColumn130"
        Me.DataGridViewTextBoxColumn130.ReadOnly = True
        '
        'DataGridViewTextBoxColumn139
        '
        DataGridViewCellStyle178.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle178.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn139.DefaultCellStyle = DataGridViewCellStyle178
        Me.DataGridViewTextBoxColumn139.Name = "DataGridViewTextBoxColumn139"
        '
        'DataGridViewTextBoxColumn138
        '
        DataGridViewCellStyle179.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle179.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn138.DefaultCellStyle = DataGridViewCellStyle179
        Me.DataGridViewTextBoxColumn138.Name = "DataGridViewTextBoxColumn138"
        '
        'DataGridViewTextBoxColumn137
        '
        DataGridViewCellStyle180.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle180.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn137.DefaultCellStyle = DataGridViewCellStyle180
        Me.DataGridViewTextBoxColumn137.Name = "DataGridViewTextBoxColumn137"
        Me.DataGridViewTextBoxColumn137.ReadOnly = True
        '
        'DataGridViewTextBoxColumn146
        '
        DataGridViewCellStyle181.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle181.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn146.DefaultCellStyle = DataGridViewCellStyle181
        Me.DataGridViewTextBoxColumn146.Name = "DataGridViewTextBoxColumn146"
        '
        'DataGridViewTextBoxColumn145
        '
        DataGridViewCellStyle182.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle182.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn145.DefaultCellStyle = DataGridViewCellStyle182
        Me.DataGridViewTextBoxColumn145.Name = "DataGridViewTextBoxColumn145"
        '
        'DataGridViewTextBoxColumn144
        '
        DataGridViewCellStyle183.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle183.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn144.DefaultCellStyle = DataGridViewCellStyle183
        Me.DataGridViewTextBoxColumn144.Name = "DataGridViewTextBoxColumn144"
        Me.DataGridViewTextBoxColumn144.ReadOnly = True
        '
        'DataGridViewTextBoxColumn153
        '
        DataGridViewCellStyle184.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle184.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn153.DefaultCellStyle = DataGridViewCellStyle184
        Me.DataGridViewTextBoxColumn153.Name = "DataGridViewTextBoxColumn153"
        '
        'DataGridViewTextBoxColumn152
        '
        DataGridViewCellStyle185.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle185.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn152.DefaultCellStyle = DataGridViewCellStyle185
        Me.DataGridViewTextBoxColumn152.Name = "DataGridViewTextBoxColumn152"
        '
        'DataGridViewTextBoxColumn151
        '
        DataGridViewCellStyle186.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle186.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn151.DefaultCellStyle = DataGridViewCellStyle186
        Me.DataGridViewTextBoxColumn151.Name = "DataGridViewTextBoxColumn151"
        Me.DataGridViewTextBoxColumn151.ReadOnly = True
        '
        'DataGridViewTextBoxColumn160
        '
        DataGridViewCellStyle187.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle187.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn160.DefaultCellStyle = DataGridViewCellStyle187
        Me.DataGridViewTextBoxColumn160.Name = "DataGridViewTextBoxColumn160"
        '
        'DataGridViewTextBoxColumn159
        '
        DataGridViewCellStyle188.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle188.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn159.DefaultCellStyle = DataGridViewCellStyle188
        Me.DataGridViewTextBoxColumn159.Name = "DataGridViewTextBoxColumn159"
        '
        'DataGridViewTextBoxColumn158
        '
        DataGridViewCellStyle189.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle189.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn158.DefaultCellStyle = DataGridViewCellStyle189
        Me.DataGridViewTextBoxColumn158.Name = "DataGridViewTextBoxColumn158"
        Me.DataGridViewTextBoxColumn158.ReadOnly = True
        '
        'DataGridViewTextBoxColumn167
        '
        DataGridViewCellStyle190.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle190.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn167.DefaultCellStyle = DataGridViewCellStyle190
        Me.DataGridViewTextBoxColumn167.Name = "DataGridViewTextBoxColumn167"
        '
        'DataGridViewTextBoxColumn166
        '
        DataGridViewCellStyle191.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle191.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn166.DefaultCellStyle = DataGridViewCellStyle191
        Me.DataGridViewTextBoxColumn166.Name = "DataGridViewTextBoxColumn166"
        '
        'DataGridViewTextBoxColumn165
        '
        DataGridViewCellStyle192.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle192.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn165.DefaultCellStyle = DataGridViewCellStyle192
        Me.DataGridViewTextBoxColumn165.Name = "DataGridViewTextBoxColumn165"
        Me.DataGridViewTextBoxColumn165.ReadOnly = True
        '
        'DataGridViewTextBoxColumn174
        '
        DataGridViewCellStyle193.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle193.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn174.DefaultCellStyle = DataGridViewCellStyle193
        Me.DataGridViewTextBoxColumn174.Name = "DataGridViewTextBoxColumn174"
        '
        'DataGridViewTextBoxColumn173
        '
        DataGridViewCellStyle194.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle194.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn173.DefaultCellStyle = DataGridViewCellStyle194
        Me.DataGridViewTextBoxColumn173.Name = "DataGridViewTextBoxColumn173"
        '
        'DataGridViewTextBoxColumn172
        '
        DataGridViewCellStyle195.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle195.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn172.DefaultCellStyle = DataGridViewCellStyle195
        Me.DataGridViewTextBoxColumn172.Name = "DataGridViewTextBoxColumn172"
        Me.DataGridViewTextBoxColumn172.ReadOnly = True
        '
        'DataGridViewTextBoxColumn181
        '
        DataGridViewCellStyle196.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle196.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn181.DefaultCellStyle = DataGridViewCellStyle196
        Me.DataGridViewTextBoxColumn181.Name = "DataGridViewTextBoxColumn181"
        '
        'DataGridViewTextBoxColumn180
        '
        DataGridViewCellStyle197.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle197.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn180.DefaultCellStyle = DataGridViewCellStyle197
        Me.DataGridViewTextBoxColumn180.Name = "DataGridViewTextBoxColumn180"
        '
        'DataGridViewTextBoxColumn179
        '
        DataGridViewCellStyle198.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle198.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn179.DefaultCellStyle = DataGridViewCellStyle198
        Me.DataGridViewTextBoxColumn179.Name = "DataGridViewTextBoxColumn179"
        Me.DataGridViewTextBoxColumn179.ReadOnly = True
        '
        'DataGridViewTextBoxColumn188
        '
        DataGridViewCellStyle199.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle199.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn188.DefaultCellStyle = DataGridViewCellStyle199
        Me.DataGridViewTextBoxColumn188.Name = "DataGridViewTextBoxColumn188"
        '
        'DataGridViewTextBoxColumn187
        '
        DataGridViewCellStyle200.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle200.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn187.DefaultCellStyle = DataGridViewCellStyle200
        Me.DataGridViewTextBoxColumn187.Name = "DataGridViewTextBoxColumn187"
        '
        'DataGridViewTextBoxColumn186
        '
        DataGridViewCellStyle201.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle201.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn186.DefaultCellStyle = DataGridViewCellStyle201
        Me.DataGridViewTextBoxColumn186.Name = "DataGridViewTextBoxColumn186"
        Me.DataGridViewTextBoxColumn186.ReadOnly = True
        '
        'DataGridViewTextBoxColumn195
        '
        DataGridViewCellStyle202.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle202.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn195.DefaultCellStyle = DataGridViewCellStyle202
        Me.DataGridViewTextBoxColumn195.Name = "DataGridViewTextBoxColumn195"
        '
        'DataGridViewTextBoxColumn194
        '
        DataGridViewCellStyle203.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle203.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn194.DefaultCellStyle = DataGridViewCellStyle203
        Me.DataGridViewTextBoxColumn194.Name = "DataGridViewTextBoxColumn194"
        '
        'DataGridViewTextBoxColumn193
        '
        DataGridViewCellStyle204.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle204.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn193.DefaultCellStyle = DataGridViewCellStyle204
        Me.DataGridViewTextBoxColumn193.Name = "DataGridViewTextBoxColumn193"
        Me.DataGridViewTextBoxColumn193.ReadOnly = True
        '
        'DataGridViewTextBoxColumn277
        '
        DataGridViewCellStyle205.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle205.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn277.DefaultCellStyle = DataGridViewCellStyle205
        Me.DataGridViewTextBoxColumn277.Name = "DataGridViewTextBoxColumn277"
        '
        'DataGridViewTextBoxColumn276
        '
        DataGridViewCellStyle206.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle206.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn276.DefaultCellStyle = DataGridViewCellStyle206
        Me.DataGridViewTextBoxColumn276.Name = "DataGridViewTextBoxColumn276"
        '
        'DataGridViewTextBoxColumn275
        '
        DataGridViewCellStyle207.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle207.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn275.DefaultCellStyle = DataGridViewCellStyle207
        Me.DataGridViewTextBoxColumn275.Name = "DataGridViewTextBoxColumn275"
        Me.DataGridViewTextBoxColumn275.ReadOnly = True
        '
        'DataGridViewTextBoxColumn202
        '
        DataGridViewCellStyle208.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle208.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn202.DefaultCellStyle = DataGridViewCellStyle208
        Me.DataGridViewTextBoxColumn202.Name = "DataGridViewTextBoxColumn202"
        '
        'DataGridViewTextBoxColumn201
        '
        DataGridViewCellStyle209.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle209.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn201.DefaultCellStyle = DataGridViewCellStyle209
        Me.DataGridViewTextBoxColumn201.Name = "DataGridViewTextBoxColumn201"
        '
        'DataGridViewTextBoxColumn200
        '
        DataGridViewCellStyle210.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle210.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn200.DefaultCellStyle = DataGridViewCellStyle210
        Me.DataGridViewTextBoxColumn200.Name = "DataGridViewTextBoxColumn200"
        Me.DataGridViewTextBoxColumn200.ReadOnly = True
    End Sub

End Class
