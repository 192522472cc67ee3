Partial Class FrmStockTransfer
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim DataGridViewCellStyle53 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle49 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle50 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle51 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle52 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle54 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle62 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle63 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle64 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle65 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle66 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle55 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle56 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle57 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle58 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle59 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle60 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle61 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle67 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle68 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle69 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle70 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle71 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle72 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle73 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle74 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle75 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle76 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle77 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle78 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle53.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle53.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn209.DefaultCellStyle = DataGridViewCellStyle53
        Me.DataGridViewTextBoxColumn209.Name = "DataGridViewTextBoxColumn209"
        DataGridViewCellStyle49.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle49.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn208.DefaultCellStyle = DataGridViewCellStyle49
        Me.DataGridViewTextBoxColumn208.Name = "DataGridViewTextBoxColumn208"
        DataGridViewCellStyle50.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle50.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn207.DefaultCellStyle = DataGridViewCellStyle50
        Me.DataGridViewTextBoxColumn207.Name = "DataGridViewTextBoxColumn207"
        Me.DataGridViewTextBoxColumn207.ReadOnly = True
        DataGridViewCellStyle51.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle51.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn216.DefaultCellStyle = DataGridViewCellStyle51
        Me.DataGridViewTextBoxColumn216.Name = "DataGridViewTextBoxColumn216"
        DataGridViewCellStyle52.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle52.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn215.DefaultCellStyle = DataGridViewCellStyle52
        Me.DataGridViewTextBoxColumn215.Name = "DataGridViewTextBoxColumn215"
        DataGridViewCellStyle54.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle54.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn214.DefaultCellStyle = DataGridViewCellStyle54
        Me.DataGridViewTextBoxColumn214.Name = "DataGridViewTextBoxColumn214"
        Me.DataGridViewTextBoxColumn214.ReadOnly = True
        DataGridViewCellStyle62.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle62.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn223.DefaultCellStyle = DataGridViewCellStyle62
        Me.DataGridViewTextBoxColumn223.Name = "DataGridViewTextBoxColumn223"
        DataGridViewCellStyle63.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle63.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn222.DefaultCellStyle = DataGridViewCellStyle63
        Me.DataGridViewTextBoxColumn222.Name = "DataGridViewTextBoxColumn222"
        DataGridViewCellStyle64.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle64.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn221.DefaultCellStyle = DataGridViewCellStyle64
        Me.DataGridViewTextBoxColumn221.Name = "DataGridViewTextBoxColumn221"
        Me.DataGridViewTextBoxColumn221.ReadOnly = True
        DataGridViewCellStyle65.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle65.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn230.DefaultCellStyle = DataGridViewCellStyle65
        Me.DataGridViewTextBoxColumn230.Name = "DataGridViewTextBoxColumn230"
        DataGridViewCellStyle66.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle66.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn229.DefaultCellStyle = DataGridViewCellStyle66
        Me.DataGridViewTextBoxColumn229.Name = "DataGridViewTextBoxColumn229"
        DataGridViewCellStyle55.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle55.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn228.DefaultCellStyle = DataGridViewCellStyle55
        Me.DataGridViewTextBoxColumn228.Name = "DataGridViewTextBoxColumn228"
        Me.DataGridViewTextBoxColumn228.ReadOnly = True
        DataGridViewCellStyle56.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle56.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn237.DefaultCellStyle = DataGridViewCellStyle56
        Me.DataGridViewTextBoxColumn237.Name = "DataGridViewTextBoxColumn237"
        DataGridViewCellStyle57.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle57.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn236.DefaultCellStyle = DataGridViewCellStyle57
        Me.DataGridViewTextBoxColumn236.Name = "DataGridViewTextBoxColumn236"
        DataGridViewCellStyle58.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle58.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn235.DefaultCellStyle = DataGridViewCellStyle58
        Me.DataGridViewTextBoxColumn235.Name = "DataGridViewTextBoxColumn235"
        Me.DataGridViewTextBoxColumn235.ReadOnly = True
        DataGridViewCellStyle59.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle59.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn244.DefaultCellStyle = DataGridViewCellStyle59
        Me.DataGridViewTextBoxColumn244.Name = "DataGridViewTextBoxColumn244"
        DataGridViewCellStyle60.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle60.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn243.DefaultCellStyle = DataGridViewCellStyle60
        Me.DataGridViewTextBoxColumn243.Name = "DataGridViewTextBoxColumn243"
        DataGridViewCellStyle61.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle61.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn242.DefaultCellStyle = DataGridViewCellStyle61
        Me.DataGridViewTextBoxColumn242.Name = "DataGridViewTextBoxColumn242"
        Me.DataGridViewTextBoxColumn242.ReadOnly = True
        DataGridViewCellStyle67.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle67.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn251.DefaultCellStyle = DataGridViewCellStyle67
        Me.DataGridViewTextBoxColumn251.Name = "DataGridViewTextBoxColumn251"
        DataGridViewCellStyle68.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle68.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn250.DefaultCellStyle = DataGridViewCellStyle68
        Me.DataGridViewTextBoxColumn250.Name = "DataGridViewTextBoxColumn250"
        DataGridViewCellStyle69.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle69.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn249.DefaultCellStyle = DataGridViewCellStyle69
        Me.DataGridViewTextBoxColumn249.Name = "DataGridViewTextBoxColumn249"
        Me.DataGridViewTextBoxColumn249.ReadOnly = True
        DataGridViewCellStyle70.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle70.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn258.DefaultCellStyle = DataGridViewCellStyle70
        Me.DataGridViewTextBoxColumn258.Name = "DataGridViewTextBoxColumn258"
        DataGridViewCellStyle71.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle71.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn257.DefaultCellStyle = DataGridViewCellStyle71
        Me.DataGridViewTextBoxColumn257.Name = "DataGridViewTextBoxColumn257"
        DataGridViewCellStyle72.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle72.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn256.DefaultCellStyle = DataGridViewCellStyle72
        Me.DataGridViewTextBoxColumn256.Name = "DataGridViewTextBoxColumn256"
        Me.DataGridViewTextBoxColumn256.ReadOnly = True
        DataGridViewCellStyle73.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle73.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn265.DefaultCellStyle = DataGridViewCellStyle73
        Me.DataGridViewTextBoxColumn265.Name = "DataGridViewTextBoxColumn265"
        DataGridViewCellStyle74.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle74.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn264.DefaultCellStyle = DataGridViewCellStyle74
        Me.DataGridViewTextBoxColumn264.Name = "DataGridViewTextBoxColumn264"
        DataGridViewCellStyle75.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle75.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn263.DefaultCellStyle = DataGridViewCellStyle75
        Me.DataGridViewTextBoxColumn263.Name = "DataGridViewTextBoxColumn263"
        Me.DataGridViewTextBoxColumn263.ReadOnly = True
        DataGridViewCellStyle76.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle76.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn287.DefaultCellStyle = DataGridViewCellStyle76
        Me.DataGridViewTextBoxColumn287.Name = "DataGridViewTextBoxColumn287"
        DataGridViewCellStyle77.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle77.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn286.DefaultCellStyle = DataGridViewCellStyle77
        Me.DataGridViewTextBoxColumn286.Name = "DataGridViewTextBoxColumn286"
        DataGridViewCellStyle78.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle78.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn285.DefaultCellStyle = DataGridViewCellStyle78
        Me.DataGridViewTextBoxColumn285.Name = "DataGridViewTextBoxColumn285"
        Me.DataGridViewTextBoxColumn285.ReadOnly = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1287, 588)
        Me.ControlBox = False
        Me.Controls.Add(Me.Pan_Top)
        Me.Controls.Add(Me.GrpFuncKey)
        Me.Controls.Add(Me.Pan_Lov)
        Me.Controls.Add(Me.Pan_Fill)
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.Pan_Bot)
        Me.KeyPreview = True
        Me.Name = "FrmStockTransfer"
        Me.Text = "FrmStockTransfer"
        Me.Pan_Top.ResumeLayout(False)
        Me.Pan_Dist.ResumeLayout(False)
        Me.Pan_Dist.PerformLayout()
        Me.Pan_Invoice.ResumeLayout(False)
        Me.Pan_Invoice.PerformLayout()
        Me.GrpFuncKey.ResumeLayout(False)
        Me.Pan_Lov.ResumeLayout(False)
        Me.Pan_Lov.PerformLayout()
        CType(Me.Lov_HoldTran_Dtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Fill.ResumeLayout(False)
        CType(Me.Bp_Item, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Bot.ResumeLayout(False)
        Me.Pan_Total.ResumeLayout(False)
        CType(Me.Bp_InvTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Bp_Total, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
