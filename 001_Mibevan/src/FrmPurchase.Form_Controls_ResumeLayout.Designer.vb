Partial Class FrmPurchase
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim DataGridViewCellStyle253 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle254 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle255 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle256 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle257 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle258 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle259 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle260 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle261 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle262 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle263 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle264 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle265 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle266 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle267 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle268 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle269 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle270 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle271 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle272 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle273 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle274 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle275 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle276 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle277 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle278 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle279 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle280 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle281 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle282 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle253.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle253.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn119.DefaultCellStyle = DataGridViewCellStyle253
        Me.DataGridViewTextBoxColumn119.Name = "DataGridViewTextBoxColumn119"
        Me.DataGridViewTextBoxColumn119.ReadOnly = True
        DataGridViewCellStyle254.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle254.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn120.DefaultCellStyle = DataGridViewCellStyle254
        Me.DataGridViewTextBoxColumn120.Name = "DataGridViewTextBoxColumn120"
        DataGridViewCellStyle255.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle255.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn121.DefaultCellStyle = DataGridViewCellStyle255
        Me.DataGridViewTextBoxColumn121.Name = "DataGridViewTextBoxColumn121"
        DataGridViewCellStyle256.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle256.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn112.DefaultCellStyle = DataGridViewCellStyle256
        Me.DataGridViewTextBoxColumn112.Name = "DataGridViewTextBoxColumn112"
        Me.DataGridViewTextBoxColumn112.ReadOnly = True
        DataGridViewCellStyle257.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle257.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn113.DefaultCellStyle = DataGridViewCellStyle257
        Me.DataGridViewTextBoxColumn113.Name = "DataGridViewTextBoxColumn113"
        DataGridViewCellStyle258.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle258.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn114.DefaultCellStyle = DataGridViewCellStyle258
        Me.DataGridViewTextBoxColumn114.Name = "DataGridViewTextBoxColumn114"
        DataGridViewCellStyle259.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle259.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn105.DefaultCellStyle = DataGridViewCellStyle259
        Me.DataGridViewTextBoxColumn105.Name = "DataGridViewTextBoxColumn105"
        Me.DataGridViewTextBoxColumn105.ReadOnly = True
        DataGridViewCellStyle260.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle260.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn106.DefaultCellStyle = DataGridViewCellStyle260
        Me.DataGridViewTextBoxColumn106.Name = "DataGridViewTextBoxColumn106"
        DataGridViewCellStyle261.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle261.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn107.DefaultCellStyle = DataGridViewCellStyle261
        Me.DataGridViewTextBoxColumn107.Name = "DataGridViewTextBoxColumn107"
        DataGridViewCellStyle262.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle262.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn98.DefaultCellStyle = DataGridViewCellStyle262
        Me.DataGridViewTextBoxColumn98.Name = "DataGridViewTextBoxColumn98"
        Me.DataGridViewTextBoxColumn98.ReadOnly = True
        DataGridViewCellStyle263.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle263.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn99.DefaultCellStyle = DataGridViewCellStyle263
        Me.DataGridViewTextBoxColumn99.Name = "DataGridViewTextBoxColumn99"
        DataGridViewCellStyle264.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle264.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn100.DefaultCellStyle = DataGridViewCellStyle264
        Me.DataGridViewTextBoxColumn100.Name = "DataGridViewTextBoxColumn100"
        DataGridViewCellStyle265.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle265.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn91.DefaultCellStyle = DataGridViewCellStyle265
        Me.DataGridViewTextBoxColumn91.Name = "DataGridViewTextBoxColumn91"
        Me.DataGridViewTextBoxColumn91.ReadOnly = True
        DataGridViewCellStyle266.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle266.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn92.DefaultCellStyle = DataGridViewCellStyle266
        Me.DataGridViewTextBoxColumn92.Name = "DataGridViewTextBoxColumn92"
        DataGridViewCellStyle267.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle267.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn93.DefaultCellStyle = DataGridViewCellStyle267
        Me.DataGridViewTextBoxColumn93.Name = "DataGridViewTextBoxColumn93"
        DataGridViewCellStyle268.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle268.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn84.DefaultCellStyle = DataGridViewCellStyle268
        Me.DataGridViewTextBoxColumn84.Name = "DataGridViewTextBoxColumn84"
        Me.DataGridViewTextBoxColumn84.ReadOnly = True
        DataGridViewCellStyle269.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle269.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn85.DefaultCellStyle = DataGridViewCellStyle269
        Me.DataGridViewTextBoxColumn85.Name = "DataGridViewTextBoxColumn85"
        DataGridViewCellStyle270.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle270.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn86.DefaultCellStyle = DataGridViewCellStyle270
        Me.DataGridViewTextBoxColumn86.Name = "DataGridViewTextBoxColumn86"
        DataGridViewCellStyle271.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle271.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn77.DefaultCellStyle = DataGridViewCellStyle271
        Me.DataGridViewTextBoxColumn77.Name = "DataGridViewTextBoxColumn77"
        Me.DataGridViewTextBoxColumn77.ReadOnly = True
        DataGridViewCellStyle272.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle272.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn78.DefaultCellStyle = DataGridViewCellStyle272
        Me.DataGridViewTextBoxColumn78.Name = "DataGridViewTextBoxColumn78"
        DataGridViewCellStyle273.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle273.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn79.DefaultCellStyle = DataGridViewCellStyle273
        Me.DataGridViewTextBoxColumn79.Name = "DataGridViewTextBoxColumn79"
        DataGridViewCellStyle274.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle274.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn70.DefaultCellStyle = DataGridViewCellStyle274
        Me.DataGridViewTextBoxColumn70.Name = "DataGridViewTextBoxColumn70"
        Me.DataGridViewTextBoxColumn70.ReadOnly = True
        DataGridViewCellStyle275.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle275.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn71.DefaultCellStyle = DataGridViewCellStyle275
        Me.DataGridViewTextBoxColumn71.Name = "DataGridViewTextBoxColumn71"
        DataGridViewCellStyle276.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle276.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn72.DefaultCellStyle = DataGridViewCellStyle276
        Me.DataGridViewTextBoxColumn72.Name = "DataGridViewTextBoxColumn72"
        DataGridViewCellStyle277.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle277.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn62.DefaultCellStyle = DataGridViewCellStyle277
        Me.DataGridViewTextBoxColumn62.Name = "DataGridViewTextBoxColumn62"
        Me.DataGridViewTextBoxColumn62.ReadOnly = True
        DataGridViewCellStyle278.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle278.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn63.DefaultCellStyle = DataGridViewCellStyle278
        Me.DataGridViewTextBoxColumn63.Name = "DataGridViewTextBoxColumn63"
        DataGridViewCellStyle279.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle279.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn64.DefaultCellStyle = DataGridViewCellStyle279
        Me.DataGridViewTextBoxColumn64.Name = "DataGridViewTextBoxColumn64"
        DataGridViewCellStyle280.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle280.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn54.DefaultCellStyle = DataGridViewCellStyle280
        Me.DataGridViewTextBoxColumn54.Name = "DataGridViewTextBoxColumn54"
        Me.DataGridViewTextBoxColumn54.ReadOnly = True
        DataGridViewCellStyle281.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle281.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn55.DefaultCellStyle = DataGridViewCellStyle281
        Me.DataGridViewTextBoxColumn55.Name = "DataGridViewTextBoxColumn55"
        DataGridViewCellStyle282.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle282.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn56.DefaultCellStyle = DataGridViewCellStyle282
        Me.DataGridViewTextBoxColumn56.Name = "DataGridViewTextBoxColumn56"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 494)
        Me.ControlBox = False
        Me.Controls.Add(Me.GrpFuncKey)
        Me.Controls.Add(Me.Pan_Lov)
        Me.Controls.Add(Me.Pan_Fill)
        Me.Controls.Add(Me.Pan_Top)
        Me.Controls.Add(Me.Pan_Bot)
        Me.Controls.Add(Me.Lblformhead)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.Name = "FrmPurchase"
        Me.Text = "FrmPurchase"
        Me.Pan_Top.ResumeLayout(False)
        Me.Pan_Dist.ResumeLayout(False)
        Me.Pan_Dist.PerformLayout()
        Me.Pan_Invoice.ResumeLayout(False)
        Me.Pan_Invoice.PerformLayout()
        Me.Pan_Bot.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.Dgv_PrvDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Payment.ResumeLayout(False)
        Me.Pan_Payment.PerformLayout()
        Me.Pan_Fill.ResumeLayout(False)
        Me.Pan_Lov.ResumeLayout(False)
        Me.Pan_Lov.PerformLayout()
        CType(Me.Lov_HoldTran_Dtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpFuncKey.ResumeLayout(False)
        CType(Me.Bp_Item, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Bp_InvTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Bp_Total, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
