Partial Class FrmStockTransfer
    Inherits System.Windows.Forms.Form


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim DataGridViewCellStyle182 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle183 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle184 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle185 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStockTransfer))
        Dim cBlendItems4 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems()
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker()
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
        Dim DataGridViewCellStyle211 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle212 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle213 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        '
        'DtpStoDt
        '
        Me.DtpStoDt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpStoDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpStoDt.Location = New System.Drawing.Point(91, 6)
        Me.DtpStoDt.Name = "DtpStoDt"
        Me.DtpStoDt.Size = New System.Drawing.Size(156, 21)
        Me.DtpStoDt.TabIndex = 1
        Me.DtpStoDt.Value = New Date(2000, 1, 1, 0, 0, 0, 0)
        '
        'TxtStoAmt
        '
        Me.TxtStoAmt.After_Date = New Date(CType(0, Long))
        Me.TxtStoAmt.After_Days = -1
        Me.TxtStoAmt.Allow_Minus = False
        Me.TxtStoAmt.Allow_UpperCase = False
        Me.TxtStoAmt.AllowDouble_Quote = False
        Me.TxtStoAmt.AllowSingle_Quote = False
        Me.TxtStoAmt.Before_Date = New Date(CType(0, Long))
        Me.TxtStoAmt.Before_Days = -1
        Me.TxtStoAmt.Date_Validation_Error_Msg = ""
        Me.TxtStoAmt.Date_Validation_Error_Msg_Title = ""
        Me.TxtStoAmt.DecimalPlace = 2
        Me.TxtStoAmt.DecimalRoundOff = 1
        Me.TxtStoAmt.DownKey_Move_NextControl = True
        Me.TxtStoAmt.EnterKey_Move_NextControl = True
        Me.TxtStoAmt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtStoAmt.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Numeric_Value
        Me.TxtStoAmt.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtStoAmt.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.DD_MM_YYYY
        Me.TxtStoAmt.Location = New System.Drawing.Point(91, 60)
        Me.TxtStoAmt.MaimumValue = 9999999.99R
        Me.TxtStoAmt.Name = "TxtStoAmt"
        Me.TxtStoAmt.Regional_Language = ""
        Me.TxtStoAmt.Restrict_Background_Color = False
        Me.TxtStoAmt.Size = New System.Drawing.Size(156, 21)
        Me.TxtStoAmt.TabIndex = 3
        Me.TxtStoAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtStoAmt.UpKey_Move_NextControl = True
        '
        'LblStoAmt
        '
        Me.LblStoAmt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblStoAmt.Location = New System.Drawing.Point(3, 60)
        Me.LblStoAmt.Name = "LblStoAmt"
        Me.LblStoAmt.Size = New System.Drawing.Size(82, 21)
        Me.LblStoAmt.TabIndex = 21
        Me.LblStoAmt.Text = "STO Amt"
        Me.LblStoAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblStoDt
        '
        Me.LblStoDt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblStoDt.Location = New System.Drawing.Point(3, 6)
        Me.LblStoDt.Name = "LblStoDt"
        Me.LblStoDt.Size = New System.Drawing.Size(82, 21)
        Me.LblStoDt.TabIndex = 19
        Me.LblStoDt.Text = "STO Date"
        Me.LblStoDt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtStoNo
        '
        Me.TxtStoNo.After_Date = New Date(CType(0, Long))
        Me.TxtStoNo.After_Days = -1
        Me.TxtStoNo.Allow_Minus = False
        Me.TxtStoNo.Allow_UpperCase = True
        Me.TxtStoNo.AllowDouble_Quote = False
        Me.TxtStoNo.AllowSingle_Quote = False
        Me.TxtStoNo.Before_Date = New Date(CType(0, Long))
        Me.TxtStoNo.Before_Days = -1
        Me.TxtStoNo.Date_Validation_Error_Msg = ""
        Me.TxtStoNo.Date_Validation_Error_Msg_Title = ""
        Me.TxtStoNo.DecimalPlace = 0
        Me.TxtStoNo.DecimalRoundOff = 1
        Me.TxtStoNo.DownKey_Move_NextControl = True
        Me.TxtStoNo.EnterKey_Move_NextControl = True
        Me.TxtStoNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtStoNo.Format = ZendeNo.Bp_TextBox.Bp_Text_Format.All_Character
        Me.TxtStoNo.Format_Hour = ZendeNo.Bp_TextBox.Bp_Text_HourFormat.Hour_12
        Me.TxtStoNo.Format_Year = ZendeNo.Bp_TextBox.Bp_Text_YearFormat.DD_MM_YYYY
        Me.TxtStoNo.Location = New System.Drawing.Point(91, 33)
        Me.TxtStoNo.MaimumValue = 0.0R
        Me.TxtStoNo.MaxLength = 20
        Me.TxtStoNo.Name = "TxtStoNo"
        Me.TxtStoNo.Regional_Language = ""
        Me.TxtStoNo.Restrict_Background_Color = False
        Me.TxtStoNo.Size = New System.Drawing.Size(156, 21)
        Me.TxtStoNo.TabIndex = 2
        Me.TxtStoNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtStoNo.UpKey_Move_NextControl = True
        '
        'LblStoNo
        '
        Me.LblStoNo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblStoNo.Location = New System.Drawing.Point(3, 33)
        Me.LblStoNo.Name = "LblStoNo"
        Me.LblStoNo.Size = New System.Drawing.Size(82, 21)
        Me.LblStoNo.TabIndex = 17
        Me.LblStoNo.Text = "STO No"
        Me.LblStoNo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GrpFuncKey
        '
        Me.GrpFuncKey.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.GrpFuncKey.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_Type)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_7)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_8)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_9)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_10)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_11)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_12)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_1)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_2)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_3)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_4)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_5)
        Me.GrpFuncKey.Controls.Add(Me.FuncKey_6)
        Me.GrpFuncKey.Location = New System.Drawing.Point(2, 461)
        Me.GrpFuncKey.Name = "GrpFuncKey"
        Me.GrpFuncKey.Size = New System.Drawing.Size(1338, 36)
        Me.GrpFuncKey.TabIndex = 62
        '
        'FuncKey_Type
        '
        Me.FuncKey_Type.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_Type.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_Type.Location = New System.Drawing.Point(-1, 1)
        Me.FuncKey_Type.Name = "FuncKey_Type"
        Me.FuncKey_Type.Size = New System.Drawing.Size(39, 34)
        Me.FuncKey_Type.TabIndex = 26
        Me.FuncKey_Type.TabStop = False
        Me.FuncKey_Type.UseVisualStyleBackColor = False
        '
        'FuncKey_7
        '
        Me.FuncKey_7.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_7.Image = Global.Mibevan.My.Resources.Resources.Func_07
        Me.FuncKey_7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_7.Location = New System.Drawing.Point(707, 1)
        Me.FuncKey_7.Name = "FuncKey_7"
        Me.FuncKey_7.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_7.TabIndex = 20
        Me.FuncKey_7.TabStop = False
        Me.FuncKey_7.UseVisualStyleBackColor = False
        '
        'FuncKey_8
        '
        Me.FuncKey_8.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_8.Image = Global.Mibevan.My.Resources.Resources.Func_08
        Me.FuncKey_8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_8.Location = New System.Drawing.Point(821, 2)
        Me.FuncKey_8.Name = "FuncKey_8"
        Me.FuncKey_8.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_8.TabIndex = 21
        Me.FuncKey_8.TabStop = False
        Me.FuncKey_8.UseVisualStyleBackColor = False
        '
        'FuncKey_9
        '
        Me.FuncKey_9.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_9.Image = Global.Mibevan.My.Resources.Resources.Func_09
        Me.FuncKey_9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_9.Location = New System.Drawing.Point(905, 2)
        Me.FuncKey_9.Name = "FuncKey_9"
        Me.FuncKey_9.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_9.TabIndex = 22
        Me.FuncKey_9.TabStop = False
        Me.FuncKey_9.UseVisualStyleBackColor = False
        '
        'FuncKey_10
        '
        Me.FuncKey_10.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_10.Image = Global.Mibevan.My.Resources.Resources.Func_10
        Me.FuncKey_10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_10.Location = New System.Drawing.Point(1010, 2)
        Me.FuncKey_10.Name = "FuncKey_10"
        Me.FuncKey_10.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_10.TabIndex = 23
        Me.FuncKey_10.TabStop = False
        Me.FuncKey_10.UseVisualStyleBackColor = False
        '
        'FuncKey_11
        '
        Me.FuncKey_11.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.FuncKey_11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_11.Image = Global.Mibevan.My.Resources.Resources.Func_11
        Me.FuncKey_11.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_11.Location = New System.Drawing.Point(1113, 2)
        Me.FuncKey_11.Name = "FuncKey_11"
        Me.FuncKey_11.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_11.TabIndex = 24
        Me.FuncKey_11.TabStop = False
        Me.FuncKey_11.UseVisualStyleBackColor = False
        '
        'FuncKey_12
        '
        Me.FuncKey_12.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.FuncKey_12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_12.Image = Global.Mibevan.My.Resources.Resources.Func_12
        Me.FuncKey_12.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_12.Location = New System.Drawing.Point(1217, 2)
        Me.FuncKey_12.Name = "FuncKey_12"
        Me.FuncKey_12.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_12.TabIndex = 25
        Me.FuncKey_12.TabStop = False
        Me.FuncKey_12.UseVisualStyleBackColor = False
        '
        'FuncKey_1
        '
        Me.FuncKey_1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_1.Image = Global.Mibevan.My.Resources.Resources.Func_01
        Me.FuncKey_1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_1.Location = New System.Drawing.Point(50, 1)
        Me.FuncKey_1.Name = "FuncKey_1"
        Me.FuncKey_1.Size = New System.Drawing.Size(95, 34)
        Me.FuncKey_1.TabIndex = 14
        Me.FuncKey_1.TabStop = False
        Me.FuncKey_1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.FuncKey_1.UseVisualStyleBackColor = False
        '
        'FuncKey_2
        '
        Me.FuncKey_2.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_2.Image = Global.Mibevan.My.Resources.Resources.Func_02
        Me.FuncKey_2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_2.Location = New System.Drawing.Point(144, 1)
        Me.FuncKey_2.Name = "FuncKey_2"
        Me.FuncKey_2.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_2.TabIndex = 15
        Me.FuncKey_2.TabStop = False
        Me.FuncKey_2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.FuncKey_2.UseVisualStyleBackColor = False
        '
        'FuncKey_3
        '
        Me.FuncKey_3.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_3.Image = Global.Mibevan.My.Resources.Resources.Func_03
        Me.FuncKey_3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_3.Location = New System.Drawing.Point(253, 1)
        Me.FuncKey_3.Name = "FuncKey_3"
        Me.FuncKey_3.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_3.TabIndex = 16
        Me.FuncKey_3.TabStop = False
        Me.FuncKey_3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.FuncKey_3.UseVisualStyleBackColor = False
        '
        'FuncKey_4
        '
        Me.FuncKey_4.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_4.Image = Global.Mibevan.My.Resources.Resources.Func_04
        Me.FuncKey_4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_4.Location = New System.Drawing.Point(365, 1)
        Me.FuncKey_4.Name = "FuncKey_4"
        Me.FuncKey_4.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_4.TabIndex = 17
        Me.FuncKey_4.TabStop = False
        Me.FuncKey_4.UseVisualStyleBackColor = False
        '
        'FuncKey_5
        '
        Me.FuncKey_5.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_5.Image = Global.Mibevan.My.Resources.Resources.Func_05
        Me.FuncKey_5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_5.Location = New System.Drawing.Point(479, 1)
        Me.FuncKey_5.Name = "FuncKey_5"
        Me.FuncKey_5.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_5.TabIndex = 18
        Me.FuncKey_5.TabStop = False
        Me.FuncKey_5.UseVisualStyleBackColor = False
        '
        'FuncKey_6
        '
        Me.FuncKey_6.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.FuncKey_6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FuncKey_6.Image = Global.Mibevan.My.Resources.Resources.Func_06
        Me.FuncKey_6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FuncKey_6.Location = New System.Drawing.Point(593, 1)
        Me.FuncKey_6.Name = "FuncKey_6"
        Me.FuncKey_6.Size = New System.Drawing.Size(108, 34)
        Me.FuncKey_6.TabIndex = 19
        Me.FuncKey_6.TabStop = False
        Me.FuncKey_6.UseVisualStyleBackColor = False
        '
        'Pan_Lov
        '
        Me.Pan_Lov.Controls.Add(Me.Lov_Pur)
        Me.Pan_Lov.Controls.Add(Me.Lov_Tran)
        Me.Pan_Lov.Controls.Add(Me.Lov_Batch)
        Me.Pan_Lov.Controls.Add(Me.Lov_Reprint)
        Me.Pan_Lov.Controls.Add(Me.ChkOtherCtr_Hold)
        Me.Pan_Lov.Controls.Add(Me.Lov_HoldTran_Dtl)
        Me.Pan_Lov.Controls.Add(Me.Lov_HoldTran)
        Me.Pan_Lov.Controls.Add(Me.Lov_Item)
        Me.Pan_Lov.Controls.Add(Me.Lov_Branch)
        Me.Pan_Lov.Location = New System.Drawing.Point(633, 184)
        Me.Pan_Lov.Name = "Pan_Lov"
        Me.Pan_Lov.Size = New System.Drawing.Size(363, 233)
        Me.Pan_Lov.TabIndex = 61
        Me.Pan_Lov.Visible = False
        '
        'Lov_Pur
        '
        Me.Lov_Pur.Allow_Ctrl_Enter = False
        Me.Lov_Pur.Allow_Delete = False
        Me.Lov_Pur.BackColor = System.Drawing.SystemColors.Control
        Me.Lov_Pur.ChildLOV_AlignLeft = False
        Me.Lov_Pur.Column_Caption = Nothing
        Me.Lov_Pur.Column_MultiSelect = Nothing
        Me.Lov_Pur.Column_Sort = Nothing
        Me.Lov_Pur.Column_Sort_Order = Nothing
        Me.Lov_Pur.Column_Width = Nothing
        Me.Lov_Pur.DataTableName = Nothing
        Me.Lov_Pur.Default_Filter = Nothing
        Me.Lov_Pur.Display_SearchFilter = False
        Me.Lov_Pur.DisplayFormat = True
        Me.Lov_Pur.Height = CType(35, Long)
        Me.Lov_Pur.Location = New System.Drawing.Point(61, 195)
        Me.Lov_Pur.Name = "Lov_Pur"
        Me.Lov_Pur.Show_Data_not_Found = False
        Me.Lov_Pur.Show_SortingColumn = True
        Me.Lov_Pur.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Pur.Sql_DataView = Nothing
        Me.Lov_Pur.Sql_Query = Nothing
        Me.Lov_Pur.TabIndex = 11
        Me.Lov_Pur.Visible = False
        Me.Lov_Pur.Width = CType(238, Long)
        '
        'Lov_Tran
        '
        Me.Lov_Tran.Allow_Ctrl_Enter = False
        Me.Lov_Tran.Allow_Delete = False
        Me.Lov_Tran.BackColor = System.Drawing.SystemColors.Control
        Me.Lov_Tran.ChildLOV_AlignLeft = False
        Me.Lov_Tran.Column_Caption = Nothing
        Me.Lov_Tran.Column_MultiSelect = Nothing
        Me.Lov_Tran.Column_Sort = Nothing
        Me.Lov_Tran.Column_Sort_Order = Nothing
        Me.Lov_Tran.Column_Width = Nothing
        Me.Lov_Tran.DataTableName = Nothing
        Me.Lov_Tran.Default_Filter = Nothing
        Me.Lov_Tran.Display_SearchFilter = False
        Me.Lov_Tran.DisplayFormat = True
        Me.Lov_Tran.Height = CType(35, Long)
        Me.Lov_Tran.Location = New System.Drawing.Point(3, 195)
        Me.Lov_Tran.Name = "Lov_Tran"
        Me.Lov_Tran.Show_Data_not_Found = False
        Me.Lov_Tran.Show_SortingColumn = True
        Me.Lov_Tran.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Tran.Sql_DataView = Nothing
        Me.Lov_Tran.Sql_Query = Nothing
        Me.Lov_Tran.TabIndex = 10
        Me.Lov_Tran.Visible = False
        Me.Lov_Tran.Width = CType(238, Long)
        '
        'Lov_Batch
        '
        Me.Lov_Batch.Allow_Ctrl_Enter = False
        Me.Lov_Batch.Allow_Delete = False
        Me.Lov_Batch.BackColor = System.Drawing.SystemColors.Control
        Me.Lov_Batch.ChildLOV_AlignLeft = False
        Me.Lov_Batch.Column_Caption = Nothing
        Me.Lov_Batch.Column_MultiSelect = Nothing
        Me.Lov_Batch.Column_Sort = Nothing
        Me.Lov_Batch.Column_Sort_Order = Nothing
        Me.Lov_Batch.Column_Width = Nothing
        Me.Lov_Batch.DataTableName = Nothing
        Me.Lov_Batch.Default_Filter = Nothing
        Me.Lov_Batch.Display_SearchFilter = False
        Me.Lov_Batch.DisplayFormat = True
        Me.Lov_Batch.Height = CType(35, Long)
        Me.Lov_Batch.Location = New System.Drawing.Point(3, 167)
        Me.Lov_Batch.Name = "Lov_Batch"
        Me.Lov_Batch.Show_Data_not_Found = False
        Me.Lov_Batch.Show_SortingColumn = True
        Me.Lov_Batch.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Batch.Sql_DataView = Nothing
        Me.Lov_Batch.Sql_Query = Nothing
        Me.Lov_Batch.TabIndex = 7
        Me.Lov_Batch.Visible = False
        Me.Lov_Batch.Width = CType(238, Long)
        '
        'Lov_Reprint
        '
        Me.Lov_Reprint.Allow_Ctrl_Enter = False
        Me.Lov_Reprint.Allow_Delete = False
        Me.Lov_Reprint.BackColor = System.Drawing.SystemColors.Control
        Me.Lov_Reprint.ChildLOV_AlignLeft = False
        Me.Lov_Reprint.Column_Caption = Nothing
        Me.Lov_Reprint.Column_MultiSelect = Nothing
        Me.Lov_Reprint.Column_Sort = Nothing
        Me.Lov_Reprint.Column_Sort_Order = Nothing
        Me.Lov_Reprint.Column_Width = Nothing
        Me.Lov_Reprint.DataTableName = Nothing
        Me.Lov_Reprint.Default_Filter = Nothing
        Me.Lov_Reprint.Display_SearchFilter = False
        Me.Lov_Reprint.DisplayFormat = True
        Me.Lov_Reprint.Height = CType(35, Long)
        Me.Lov_Reprint.Location = New System.Drawing.Point(3, 126)
        Me.Lov_Reprint.Name = "Lov_Reprint"
        Me.Lov_Reprint.Show_Data_not_Found = False
        Me.Lov_Reprint.Show_SortingColumn = True
        Me.Lov_Reprint.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Reprint.Sql_DataView = Nothing
        Me.Lov_Reprint.Sql_Query = Nothing
        Me.Lov_Reprint.TabIndex = 6
        Me.Lov_Reprint.Visible = False
        Me.Lov_Reprint.Width = CType(238, Long)
        '
        'ChkOtherCtr_Hold
        '
        Me.ChkOtherCtr_Hold.AutoSize = True
        Me.ChkOtherCtr_Hold.Location = New System.Drawing.Point(246, 130)
        Me.ChkOtherCtr_Hold.Name = "ChkOtherCtr_Hold"
        Me.ChkOtherCtr_Hold.Size = New System.Drawing.Size(143, 17)
        Me.ChkOtherCtr_Hold.TabIndex = 5
        Me.ChkOtherCtr_Hold.Text = "&Show other counter data"
        Me.ChkOtherCtr_Hold.UseVisualStyleBackColor = True
        '
        'Lov_HoldTran_Dtl
        '
        Me.Lov_HoldTran_Dtl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Lov_HoldTran_Dtl.Location = New System.Drawing.Point(247, 3)
        Me.Lov_HoldTran_Dtl.Name = "Lov_HoldTran_Dtl"
        Me.Lov_HoldTran_Dtl.Size = New System.Drawing.Size(85, 78)
        Me.Lov_HoldTran_Dtl.TabIndex = 4
        '
        'Lov_HoldTran
        '
        Me.Lov_HoldTran.Allow_Ctrl_Enter = False
        Me.Lov_HoldTran.Allow_Delete = False
        Me.Lov_HoldTran.BackColor = System.Drawing.SystemColors.Control
        Me.Lov_HoldTran.ChildLOV_AlignLeft = False
        Me.Lov_HoldTran.Column_Caption = Nothing
        Me.Lov_HoldTran.Column_MultiSelect = Nothing
        Me.Lov_HoldTran.Column_Sort = Nothing
        Me.Lov_HoldTran.Column_Sort_Order = Nothing
        Me.Lov_HoldTran.Column_Width = Nothing
        Me.Lov_HoldTran.DataTableName = Nothing
        Me.Lov_HoldTran.Default_Filter = Nothing
        Me.Lov_HoldTran.Display_SearchFilter = False
        Me.Lov_HoldTran.DisplayFormat = True
        Me.Lov_HoldTran.Height = CType(35, Long)
        Me.Lov_HoldTran.Location = New System.Drawing.Point(3, 85)
        Me.Lov_HoldTran.Name = "Lov_HoldTran"
        Me.Lov_HoldTran.Show_Data_not_Found = False
        Me.Lov_HoldTran.Show_SortingColumn = True
        Me.Lov_HoldTran.Size = New System.Drawing.Size(238, 35)
        Me.Lov_HoldTran.Sql_DataView = Nothing
        Me.Lov_HoldTran.Sql_Query = Nothing
        Me.Lov_HoldTran.TabIndex = 3
        Me.Lov_HoldTran.Visible = False
        Me.Lov_HoldTran.Width = CType(238, Long)
        '
        'Lov_Item
        '
        Me.Lov_Item.Allow_Ctrl_Enter = False
        Me.Lov_Item.Allow_Delete = False
        Me.Lov_Item.BackColor = System.Drawing.SystemColors.Control
        Me.Lov_Item.ChildLOV_AlignLeft = False
        Me.Lov_Item.Column_Caption = Nothing
        Me.Lov_Item.Column_MultiSelect = Nothing
        Me.Lov_Item.Column_Sort = Nothing
        Me.Lov_Item.Column_Sort_Order = Nothing
        Me.Lov_Item.Column_Width = Nothing
        Me.Lov_Item.DataTableName = Nothing
        Me.Lov_Item.Default_Filter = Nothing
        Me.Lov_Item.Display_SearchFilter = False
        Me.Lov_Item.DisplayFormat = True
        Me.Lov_Item.Height = CType(35, Long)
        Me.Lov_Item.Location = New System.Drawing.Point(3, 44)
        Me.Lov_Item.Name = "Lov_Item"
        Me.Lov_Item.Show_Data_not_Found = False
        Me.Lov_Item.Show_SortingColumn = True
        Me.Lov_Item.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Item.Sql_DataView = Nothing
        Me.Lov_Item.Sql_Query = Nothing
        Me.Lov_Item.TabIndex = 2
        Me.Lov_Item.Visible = False
        Me.Lov_Item.Width = CType(238, Long)
        '
        'Lov_Branch
        '
        Me.Lov_Branch.Allow_Ctrl_Enter = False
        Me.Lov_Branch.Allow_Delete = False
        Me.Lov_Branch.BackColor = System.Drawing.SystemColors.Control
        Me.Lov_Branch.ChildLOV_AlignLeft = False
        Me.Lov_Branch.Column_Caption = Nothing
        Me.Lov_Branch.Column_MultiSelect = Nothing
        Me.Lov_Branch.Column_Sort = Nothing
        Me.Lov_Branch.Column_Sort_Order = Nothing
        Me.Lov_Branch.Column_Width = Nothing
        Me.Lov_Branch.DataTableName = Nothing
        Me.Lov_Branch.Default_Filter = Nothing
        Me.Lov_Branch.Display_SearchFilter = False
        Me.Lov_Branch.DisplayFormat = True
        Me.Lov_Branch.Height = CType(35, Long)
        Me.Lov_Branch.Location = New System.Drawing.Point(3, 3)
        Me.Lov_Branch.Name = "Lov_Branch"
        Me.Lov_Branch.Show_Data_not_Found = False
        Me.Lov_Branch.Show_SortingColumn = True
        Me.Lov_Branch.Size = New System.Drawing.Size(238, 35)
        Me.Lov_Branch.Sql_DataView = Nothing
        Me.Lov_Branch.Sql_Query = Nothing
        Me.Lov_Branch.TabIndex = 0
        Me.Lov_Branch.Visible = False
        Me.Lov_Branch.Width = CType(238, Long)
        '
        'Pan_Fill
        '
        Me.Pan_Fill.Controls.Add(Me.Bp_Item)
        Me.Pan_Fill.Location = New System.Drawing.Point(900, 26)
        Me.Pan_Fill.Name = "Pan_Fill"
        Me.Pan_Fill.Size = New System.Drawing.Size(255, 146)
        Me.Pan_Fill.TabIndex = 60
        '
        'Bp_Item
        '
        Me.Bp_Item.Allow_Delete_Line_Item = True
        Me.Bp_Item.Allow_Edit_Qty = True
        Me.Bp_Item.Allow_Empty_Qty = True
        Me.Bp_Item.Allow_Line_Item_Maximum_Qty = 0.0R
        Me.Bp_Item.Allow_Neg_Qty = False
        Me.Bp_Item.AllowUserToAddRows = False
        Me.Bp_Item.AllowUserToDeleteRows = False
        Me.Bp_Item.AllowUserToOrderColumns = True
        Me.Bp_Item.AllowUserToResizeRows = False
        Me.Bp_Item.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle182.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle182.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle182.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle182.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle182.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle182.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle182.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Bp_Item.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle182
        Me.Bp_Item.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Bp_Item.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn364, Me.DataGridViewTextBoxColumn357, Me.DataGridViewTextBoxColumn350, Me.DataGridViewTextBoxColumn343, Me.DataGridViewTextBoxColumn336, Me.DataGridViewTextBoxColumn329, Me.DataGridViewTextBoxColumn322, Me.DataGridViewTextBoxColumn315, Me.DataGridViewTextBoxColumn308, Me.DataGridViewTextBoxColumn301, Me.DataGridViewTextBoxColumn294, Me.DataGridViewTextBoxColumn284, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn269, Me.DataGridViewTextBoxColumn262, Me.DataGridViewTextBoxColumn255, Me.DataGridViewTextBoxColumn248, Me.DataGridViewTextBoxColumn241, Me.DataGridViewTextBoxColumn234, Me.DataGridViewTextBoxColumn227, Me.DataGridViewTextBoxColumn220, Me.DataGridViewTextBoxColumn213, Me.DataGridViewTextBoxColumn206, Me.DataGridViewTextBoxColumn281, Me.DataGridViewTextBoxColumn199, Me.DataGridViewTextBoxColumn192, Me.DataGridViewTextBoxColumn185, Me.DataGridViewTextBoxColumn178, Me.DataGridViewTextBoxColumn171, Me.DataGridViewTextBoxColumn164, Me.DataGridViewTextBoxColumn157, Me.DataGridViewTextBoxColumn150, Me.DataGridViewTextBoxColumn143, Me.DataGridViewTextBoxColumn136, Me.DataGridViewTextBoxColumn129, Me.DataGridViewTextBoxColumn122, Me.DataGridViewTextBoxColumn115, Me.DataGridViewTextBoxColumn108, Me.DataGridViewTextBoxColumn101, Me.DataGridViewTextBoxColumn94, Me.DataGridViewTextBoxColumn87, Me.DataGridViewTextBoxColumn80, Me.DataGridViewTextBoxColumn73, Me.DataGridViewTextBoxColumn65, Me.DataGridViewTextBoxColumn57, Me.DataGridViewTextBoxColumn50, Me.DataGridViewTextBoxColumn68, Me.DataGridViewTextBoxColumn61, Me.DataGridViewTextBoxColumn44, Me.DataGridViewTextBoxColumn41, Me.DataGridViewTextBoxColumn38, Me.DataGridViewTextBoxColumn35, Me.DataGridViewTextBoxColumn34, Me.DataGridViewTextBoxColumn29, Me.DataGridViewTextBoxColumn28, Me.DataGridViewTextBoxColumn27, Me.DataGridViewTextBoxColumn26, Me.DataGridViewTextBoxColumn25, Me.DataGridViewTextBoxColumn24, Me.DataGridViewTextBoxColumn23, Me.DataGridViewTextBoxColumn22, Me.DataGridViewTextBoxColumn21, Me.DataGridViewTextBoxColumn20, Me.DataGridViewTextBoxColumn19, Me.DataGridViewTextBoxColumn18, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn11, Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn33})
        Me.Bp_Item.Define_RowCount = 200
        Me.Bp_Item.EnableHeadersVisualStyles = False
        Me.Bp_Item.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Bp_Item.Location = New System.Drawing.Point(3, 3)
        Me.Bp_Item.Name = "Bp_Item"
        Me.Bp_Item.Purchase_Type = 0
        Me.Bp_Item.Redraw = True
        Me.Bp_Item.Repack_PkdDt_Format = 0
        Me.Bp_Item.RowHeadersVisible = False
        Me.Bp_Item.Set_CurrentCellPosition = Nothing
        Me.Bp_Item.Size = New System.Drawing.Size(45, 77)
        Me.Bp_Item.StandardTab = True
        Me.Bp_Item.SwapRows = False
        Me.Bp_Item.TabIndex = 8
        Me.Bp_Item.Track_Current_Row = False
        Me.Bp_Item.Transaction_type = ClsTransaction.Transaction.Nt_None
        '
        'DataGridViewTextBoxColumn364
        '
        Me.DataGridViewTextBoxColumn364.Name = "DataGridViewTextBoxColumn364"
        '
        'DataGridViewTextBoxColumn357
        '
        Me.DataGridViewTextBoxColumn357.Name = "DataGridViewTextBoxColumn357"
        '
        'DataGridViewTextBoxColumn350
        '
        Me.DataGridViewTextBoxColumn350.Name = "DataGridViewTextBoxColumn350"
        '
        'DataGridViewTextBoxColumn343
        '
        Me.DataGridViewTextBoxColumn343.Name = "DataGridViewTextBoxColumn343"
        '
        'DataGridViewTextBoxColumn336
        '
        Me.DataGridViewTextBoxColumn336.Name = "DataGridViewTextBoxColumn336"
        '
        'DataGridViewTextBoxColumn329
        '
        Me.DataGridViewTextBoxColumn329.Name = "DataGridViewTextBoxColumn329"
        '
        'DataGridViewTextBoxColumn322
        '
        Me.DataGridViewTextBoxColumn322.Name = "DataGridViewTextBoxColumn322"
        '
        'DataGridViewTextBoxColumn315
        '
        Me.DataGridViewTextBoxColumn315.Name = "DataGridViewTextBoxColumn315"
        '
        'DataGridViewTextBoxColumn308
        '
        Me.DataGridViewTextBoxColumn308.Name = "DataGridViewTextBoxColumn308"
        '
        'DataGridViewTextBoxColumn301
        '
        Me.DataGridViewTextBoxColumn301.Name = "DataGridViewTextBoxColumn301"
        '
        'DataGridViewTextBoxColumn294
        '
        Me.DataGridViewTextBoxColumn294.Name = "DataGridViewTextBoxColumn294"
        '
        'DataGridViewTextBoxColumn284
        '
        Me.DataGridViewTextBoxColumn284.Name = "DataGridViewTextBoxColumn284"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn269
        '
        Me.DataGridViewTextBoxColumn269.Name = "DataGridViewTextBoxColumn269"
        '
        'DataGridViewTextBoxColumn262
        '
        Me.DataGridViewTextBoxColumn262.Name = "DataGridViewTextBoxColumn262"
        '
        'DataGridViewTextBoxColumn255
        '
        Me.DataGridViewTextBoxColumn255.Name = "DataGridViewTextBoxColumn255"
        '
        'DataGridViewTextBoxColumn248
        '
        Me.DataGridViewTextBoxColumn248.Name = "DataGridViewTextBoxColumn248"
        '
        'DataGridViewTextBoxColumn241
        '
        Me.DataGridViewTextBoxColumn241.Name = "DataGridViewTextBoxColumn241"
        '
        'DataGridViewTextBoxColumn234
        '
        Me.DataGridViewTextBoxColumn234.Name = "DataGridViewTextBoxColumn234"
        '
        'DataGridViewTextBoxColumn227
        '
        Me.DataGridViewTextBoxColumn227.Name = "DataGridViewTextBoxColumn227"
        '
        'DataGridViewTextBoxColumn220
        '
        Me.DataGridViewTextBoxColumn220.Name = "DataGridViewTextBoxColumn220"
        '
        'DataGridViewTextBoxColumn213
        '
        Me.DataGridViewTextBoxColumn213.Name = "DataGridViewTextBoxColumn213"
        '
        'DataGridViewTextBoxColumn206
        '
        Me.DataGridViewTextBoxColumn206.Name = "DataGridViewTextBoxColumn206"
        '
        'DataGridViewTextBoxColumn281
        '
        Me.DataGridViewTextBoxColumn281.Name = "DataGridViewTextBoxColumn281"
        '
        'DataGridViewTextBoxColumn199
        '
        Me.DataGridViewTextBoxColumn199.Name = "DataGridViewTextBoxColumn199"
        '
        'DataGridViewTextBoxColumn192
        '
        Me.DataGridViewTextBoxColumn192.Name = "DataGridViewTextBoxColumn192"
        '
        'DataGridViewTextBoxColumn185
        '
        Me.DataGridViewTextBoxColumn185.Name = "DataGridViewTextBoxColumn185"
        '
        'DataGridViewTextBoxColumn178
        '
        Me.DataGridViewTextBoxColumn178.Name = "DataGridViewTextBoxColumn178"
        '
        'DataGridViewTextBoxColumn171
        '
        Me.DataGridViewTextBoxColumn171.Name = "DataGridViewTextBoxColumn171"
        '
        'DataGridViewTextBoxColumn164
        '
        Me.DataGridViewTextBoxColumn164.Name = "DataGridViewTextBoxColumn164"
        '
        'DataGridViewTextBoxColumn157
        '
        Me.DataGridViewTextBoxColumn157.Name = "DataGridViewTextBoxColumn157"
        '
        'DataGridViewTextBoxColumn150
        '
        Me.DataGridViewTextBoxColumn150.Name = "DataGridViewTextBoxColumn150"
        '
        'DataGridViewTextBoxColumn143
        '
        Me.DataGridViewTextBoxColumn143.Name = "DataGridViewTextBoxColumn143"
        '
        'DataGridViewTextBoxColumn136
        '
        Me.DataGridViewTextBoxColumn136.Name = "DataGridViewTextBoxColumn136"
        '
        'DataGridViewTextBoxColumn129
        '
        Me.DataGridViewTextBoxColumn129.Name = "DataGridViewTextBoxColumn129"
        '
        'DataGridViewTextBoxColumn122
        '
        Me.DataGridViewTextBoxColumn122.Name = "DataGridViewTextBoxColumn122"
        '
        'DataGridViewTextBoxColumn115
        '
        Me.DataGridViewTextBoxColumn115.Name = "DataGridViewTextBoxColumn115"
        '
        'DataGridViewTextBoxColumn108
        '
        Me.DataGridViewTextBoxColumn108.Name = "DataGridViewTextBoxColumn108"
        '
        'DataGridViewTextBoxColumn101
        '
        Me.DataGridViewTextBoxColumn101.Name = "DataGridViewTextBoxColumn101"
        '
        'DataGridViewTextBoxColumn94
        '
        Me.DataGridViewTextBoxColumn94.Name = "DataGridViewTextBoxColumn94"
        '
        'DataGridViewTextBoxColumn87
        '
        Me.DataGridViewTextBoxColumn87.Name = "DataGridViewTextBoxColumn87"
        '
        'DataGridViewTextBoxColumn80
        '
        Me.DataGridViewTextBoxColumn80.Name = "DataGridViewTextBoxColumn80"
        '
        'DataGridViewTextBoxColumn73
        '
        Me.DataGridViewTextBoxColumn73.Name = "DataGridViewTextBoxColumn73"
        '
        'DataGridViewTextBoxColumn65
        '
        Me.DataGridViewTextBoxColumn65.Name = "DataGridViewTextBoxColumn65"
        '
        'DataGridViewTextBoxColumn57
        '
        Me.DataGridViewTextBoxColumn57.Name = "DataGridViewTextBoxColumn57"
        '
        'DataGridViewTextBoxColumn50
        '
        Me.DataGridViewTextBoxColumn50.Name = "DataGridViewTextBoxColumn50"
        '
        'DataGridViewTextBoxColumn68
        '
        Me.DataGridViewTextBoxColumn68.Name = "DataGridViewTextBoxColumn68"
        '
        'DataGridViewTextBoxColumn61
        '
        Me.DataGridViewTextBoxColumn61.Name = "DataGridViewTextBoxColumn61"
        '
        'DataGridViewTextBoxColumn44
        '
        Me.DataGridViewTextBoxColumn44.Name = "DataGridViewTextBoxColumn44"
        '
        'DataGridViewTextBoxColumn41
        '
        Me.DataGridViewTextBoxColumn41.Name = "DataGridViewTextBoxColumn41"
        '
        'DataGridViewTextBoxColumn38
        '
        Me.DataGridViewTextBoxColumn38.Name = "DataGridViewTextBoxColumn38"
        '
        'DataGridViewTextBoxColumn35
        '
        Me.DataGridViewTextBoxColumn35.Name = "DataGridViewTextBoxColumn35"
        '
        'DataGridViewTextBoxColumn34
        '
        Me.DataGridViewTextBoxColumn34.Name = "DataGridViewTextBoxColumn34"
        '
        'DataGridViewTextBoxColumn29
        '
        Me.DataGridViewTextBoxColumn29.Name = "DataGridViewTextBoxColumn29"
        '
        'DataGridViewTextBoxColumn28
        '
        Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
        '
        'DataGridViewTextBoxColumn27
        '
        Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
        '
        'DataGridViewTextBoxColumn26
        '
        Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
        '
        'DataGridViewTextBoxColumn25
        '
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        '
        'DataGridViewTextBoxColumn24
        '
        Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
        '
        'DataGridViewTextBoxColumn23
        '
        Me.DataGridViewTextBoxColumn23.Name = "DataGridViewTextBoxColumn23"
        '
        'DataGridViewTextBoxColumn22
        '
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        '
        'DataGridViewTextBoxColumn21
        '
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        '
        'DataGridViewTextBoxColumn20
        '
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        '
        'DataGridViewTextBoxColumn2
        '
        DataGridViewCellStyle183.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle183.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle183
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        '
        'DataGridViewTextBoxColumn3
        '
        DataGridViewCellStyle184.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle184.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle184
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle185.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle185.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle185
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        '
        'DataGridViewTextBoxColumn33
        '
        Me.DataGridViewTextBoxColumn33.Name = "DataGridViewTextBoxColumn33"
        '
        'Lblformhead
        '
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker3
        cBlendItems4.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems4.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = cBlendItems4
        Me.Lblformhead.Dock = System.Windows.Forms.DockStyle.Top
        Me.Lblformhead.Enabled = False
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker4
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.ImageIndex = 0
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(0, 0)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(1287, 20)
        Me.Lblformhead.TabIndex = 57
        Me.Lblformhead.Text = "CButton1"
        '
        'Pan_Bot
        '
        Me.Pan_Bot.BackColor = System.Drawing.Color.Transparent
        Me.Pan_Bot.Controls.Add(Me.Pan_Total)
        Me.Pan_Bot.Controls.Add(Me.Bp_InvTotal)
        Me.Pan_Bot.Controls.Add(Me.Bp_Total)
        Me.Pan_Bot.Controls.Add(Me.Panel1)
        Me.Pan_Bot.Location = New System.Drawing.Point(5, 178)
        Me.Pan_Bot.Name = "Pan_Bot"
        Me.Pan_Bot.Size = New System.Drawing.Size(585, 153)
        Me.Pan_Bot.TabIndex = 59
        '
        'Pan_Total
        '
        Me.Pan_Total.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Total.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Total.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Total.Controls.Add(Me.Lbl_BillTotal)
        Me.Pan_Total.Dock = System.Windows.Forms.DockStyle.Right
        Me.Pan_Total.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Total.Location = New System.Drawing.Point(328, 0)
        Me.Pan_Total.Name = "Pan_Total"
        Me.Pan_Total.Size = New System.Drawing.Size(257, 153)
        Me.Pan_Total.TabIndex = 75
        '
        'Lbl_BillTotal
        '
        Me.Lbl_BillTotal.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_BillTotal.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Lbl_BillTotal.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_BillTotal.Location = New System.Drawing.Point(0, 132)
        Me.Lbl_BillTotal.Name = "Lbl_BillTotal"
        Me.Lbl_BillTotal.Size = New System.Drawing.Size(257, 21)
        Me.Lbl_BillTotal.TabIndex = 81
        Me.Lbl_BillTotal.Text = "0.00"
        Me.Lbl_BillTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Bp_InvTotal
        '
        Me.Bp_InvTotal.AllowUserToAddRows = False
        Me.Bp_InvTotal.AllowUserToDeleteRows = False
        Me.Bp_InvTotal.AllowUserToResizeColumns = False
        Me.Bp_InvTotal.AllowUserToResizeRows = False
        Me.Bp_InvTotal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Bp_InvTotal.ColumnHeadersVisible = False
        Me.Bp_InvTotal.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn365, Me.DataGridViewTextBoxColumn366, Me.DataGridViewTextBoxColumn367, Me.DataGridViewTextBoxColumn358, Me.DataGridViewTextBoxColumn359, Me.DataGridViewTextBoxColumn360, Me.DataGridViewTextBoxColumn351, Me.DataGridViewTextBoxColumn352, Me.DataGridViewTextBoxColumn353, Me.DataGridViewTextBoxColumn344, Me.DataGridViewTextBoxColumn345, Me.DataGridViewTextBoxColumn346, Me.DataGridViewTextBoxColumn337, Me.DataGridViewTextBoxColumn338, Me.DataGridViewTextBoxColumn339, Me.DataGridViewTextBoxColumn330, Me.DataGridViewTextBoxColumn331, Me.DataGridViewTextBoxColumn332, Me.DataGridViewTextBoxColumn323, Me.DataGridViewTextBoxColumn324, Me.DataGridViewTextBoxColumn325, Me.DataGridViewTextBoxColumn316, Me.DataGridViewTextBoxColumn317, Me.DataGridViewTextBoxColumn318, Me.DataGridViewTextBoxColumn309, Me.DataGridViewTextBoxColumn310, Me.DataGridViewTextBoxColumn311, Me.DataGridViewTextBoxColumn302, Me.DataGridViewTextBoxColumn303, Me.DataGridViewTextBoxColumn304, Me.DataGridViewTextBoxColumn295, Me.DataGridViewTextBoxColumn296, Me.DataGridViewTextBoxColumn297, Me.DataGridViewTextBoxColumn291, Me.DataGridViewTextBoxColumn292, Me.DataGridViewTextBoxColumn293})
        Me.Bp_InvTotal.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.Bp_InvTotal.Location = New System.Drawing.Point(195, 6)
        Me.Bp_InvTotal.Name = "Bp_InvTotal"
        Me.Bp_InvTotal.RowHeadersVisible = False
        Me.Bp_InvTotal.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Bp_InvTotal.Size = New System.Drawing.Size(90, 69)
        Me.Bp_InvTotal.StandardTab = True
        Me.Bp_InvTotal.TabIndex = 67
        '
        'DataGridViewTextBoxColumn365
        '
        DataGridViewCellStyle186.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle186.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn365.DefaultCellStyle = DataGridViewCellStyle186
        Me.DataGridViewTextBoxColumn365.Name = "DataGridViewTextBoxColumn365"
        Me.DataGridViewTextBoxColumn365.ReadOnly = True
        '
        'DataGridViewTextBoxColumn366
        '
        DataGridViewCellStyle187.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle187.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn366.DefaultCellStyle = DataGridViewCellStyle187
        Me.DataGridViewTextBoxColumn366.Name = "DataGridViewTextBoxColumn366"
        '
        'DataGridViewTextBoxColumn367
        '
        DataGridViewCellStyle188.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle188.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn367.DefaultCellStyle = DataGridViewCellStyle188
        Me.DataGridViewTextBoxColumn367.Name = "DataGridViewTextBoxColumn367"
        '
        'DataGridViewTextBoxColumn358
        '
        DataGridViewCellStyle189.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle189.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn358.DefaultCellStyle = DataGridViewCellStyle189
        Me.DataGridViewTextBoxColumn358.Name = "DataGridViewTextBoxColumn358"
        Me.DataGridViewTextBoxColumn358.ReadOnly = True
        '
        'DataGridViewTextBoxColumn359
        '
        DataGridViewCellStyle190.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle190.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn359.DefaultCellStyle = DataGridViewCellStyle190
        Me.DataGridViewTextBoxColumn359.Name = "DataGridViewTextBoxColumn359"
        '
        'DataGridViewTextBoxColumn360
        '
        DataGridViewCellStyle191.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle191.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn360.DefaultCellStyle = DataGridViewCellStyle191
        Me.DataGridViewTextBoxColumn360.Name = "DataGridViewTextBoxColumn360"
        '
        'DataGridViewTextBoxColumn351
        '
        DataGridViewCellStyle192.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle192.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn351.DefaultCellStyle = DataGridViewCellStyle192
        Me.DataGridViewTextBoxColumn351.Name = "DataGridViewTextBoxColumn351"
        Me.DataGridViewTextBoxColumn351.ReadOnly = True
        '
        'DataGridViewTextBoxColumn352
        '
        DataGridViewCellStyle193.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle193.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn352.DefaultCellStyle = DataGridViewCellStyle193
        Me.DataGridViewTextBoxColumn352.Name = "DataGridViewTextBoxColumn352"
        '
        'DataGridViewTextBoxColumn353
        '
        DataGridViewCellStyle194.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle194.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn353.DefaultCellStyle = DataGridViewCellStyle194
        Me.DataGridViewTextBoxColumn353.Name = "DataGridViewTextBoxColumn353"
        '
        'DataGridViewTextBoxColumn344
        '
        DataGridViewCellStyle195.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle195.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn344.DefaultCellStyle = DataGridViewCellStyle195
        Me.DataGridViewTextBoxColumn344.Name = "DataGridViewTextBoxColumn344"
        Me.DataGridViewTextBoxColumn344.ReadOnly = True
        '
        'DataGridViewTextBoxColumn345
        '
        DataGridViewCellStyle196.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle196.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn345.DefaultCellStyle = DataGridViewCellStyle196
        Me.DataGridViewTextBoxColumn345.Name = "DataGridViewTextBoxColumn345"
        '
        'DataGridViewTextBoxColumn346
        '
        DataGridViewCellStyle197.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle197.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn346.DefaultCellStyle = DataGridViewCellStyle197
        Me.DataGridViewTextBoxColumn346.Name = "DataGridViewTextBoxColumn346"
        '
        'DataGridViewTextBoxColumn337
        '
        DataGridViewCellStyle198.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle198.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn337.DefaultCellStyle = DataGridViewCellStyle198
        Me.DataGridViewTextBoxColumn337.Name = "DataGridViewTextBoxColumn337"
        Me.DataGridViewTextBoxColumn337.ReadOnly = True
        '
        'DataGridViewTextBoxColumn338
        '
        DataGridViewCellStyle199.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle199.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn338.DefaultCellStyle = DataGridViewCellStyle199
        Me.DataGridViewTextBoxColumn338.Name = "DataGridViewTextBoxColumn338"
        '
        'DataGridViewTextBoxColumn339
        '
        DataGridViewCellStyle200.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle200.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn339.DefaultCellStyle = DataGridViewCellStyle200
        Me.DataGridViewTextBoxColumn339.Name = "DataGridViewTextBoxColumn339"
        '
        'DataGridViewTextBoxColumn330
        '
        DataGridViewCellStyle201.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle201.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn330.DefaultCellStyle = DataGridViewCellStyle201
        Me.DataGridViewTextBoxColumn330.Name = "DataGridViewTextBoxColumn330"
        Me.DataGridViewTextBoxColumn330.ReadOnly = True
        '
        'DataGridViewTextBoxColumn331
        '
        DataGridViewCellStyle202.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle202.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn331.DefaultCellStyle = DataGridViewCellStyle202
        Me.DataGridViewTextBoxColumn331.Name = "DataGridViewTextBoxColumn331"
        '
        'DataGridViewTextBoxColumn332
        '
        DataGridViewCellStyle203.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle203.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn332.DefaultCellStyle = DataGridViewCellStyle203
        Me.DataGridViewTextBoxColumn332.Name = "DataGridViewTextBoxColumn332"
        '
        'DataGridViewTextBoxColumn323
        '
        DataGridViewCellStyle204.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle204.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn323.DefaultCellStyle = DataGridViewCellStyle204
        Me.DataGridViewTextBoxColumn323.Name = "DataGridViewTextBoxColumn323"
        Me.DataGridViewTextBoxColumn323.ReadOnly = True
        '
        'DataGridViewTextBoxColumn324
        '
        DataGridViewCellStyle205.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle205.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn324.DefaultCellStyle = DataGridViewCellStyle205
        Me.DataGridViewTextBoxColumn324.Name = "DataGridViewTextBoxColumn324"
        '
        'DataGridViewTextBoxColumn325
        '
        DataGridViewCellStyle206.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle206.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn325.DefaultCellStyle = DataGridViewCellStyle206
        Me.DataGridViewTextBoxColumn325.Name = "DataGridViewTextBoxColumn325"
        '
        'DataGridViewTextBoxColumn316
        '
        DataGridViewCellStyle207.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle207.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn316.DefaultCellStyle = DataGridViewCellStyle207
        Me.DataGridViewTextBoxColumn316.Name = "DataGridViewTextBoxColumn316"
        Me.DataGridViewTextBoxColumn316.ReadOnly = True
        '
        'DataGridViewTextBoxColumn317
        '
        DataGridViewCellStyle208.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle208.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn317.DefaultCellStyle = DataGridViewCellStyle208
        Me.DataGridViewTextBoxColumn317.Name = "DataGridViewTextBoxColumn317"
        '
        'DataGridViewTextBoxColumn318
        '
        DataGridViewCellStyle209.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle209.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn318.DefaultCellStyle = DataGridViewCellStyle209
        Me.DataGridViewTextBoxColumn318.Name = "DataGridViewTextBoxColumn318"
        '
        'DataGridViewTextBoxColumn309
        '
        DataGridViewCellStyle210.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle210.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn309.DefaultCellStyle = DataGridViewCellStyle210
        Me.DataGridViewTextBoxColumn309.Name = "DataGridViewTextBoxColumn309"
        Me.DataGridViewTextBoxColumn309.ReadOnly = True
        '
        'DataGridViewTextBoxColumn310
        '
        DataGridViewCellStyle211.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle211.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn310.DefaultCellStyle = DataGridViewCellStyle211
        Me.DataGridViewTextBoxColumn310.Name = "DataGridViewTextBoxColumn310"
        '
        'DataGridViewTextBoxColumn311
        '
        DataGridViewCellStyle212.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle212.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.DataGridViewTextBoxColumn311.DefaultCellStyle = DataGridViewCellStyle212
        Me.DataGridViewTextBoxColumn311.Name = "DataGridViewTextBoxColumn311"
        '
        'DataGridViewTextBoxColumn302
        '
        DataGridViewCellStyle213.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle213.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.DataGridViewTextBoxColumn302.DefaultCellStyle = DataGridViewCellStyle213
        Me.DataGridViewTextBoxColumn302.Name = "DataGridViewTextBoxColumn302"
        Me.DataGridViewTextBoxColumn302.ReadOnly = True

    End Sub

End Class
