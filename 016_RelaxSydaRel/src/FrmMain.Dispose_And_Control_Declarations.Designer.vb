<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents Pic_ItemImg As System.Windows.Forms.PictureBox
    Friend WithEvents Btn_ItemPasteImg As System.Windows.Forms.Button
    Friend WithEvents WebBrow_Search As System.Windows.Forms.WebBrowser
    Friend WithEvents MenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStrip_SaveImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents Sb_PrgBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Sb_UploadStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Tab As System.Windows.Forms.TabControl
    Friend WithEvents TabItem As System.Windows.Forms.TabPage
    Friend WithEvents Lbl_Name As System.Windows.Forms.Label
    Friend WithEvents Txt_Name As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Eancode As System.Windows.Forms.TextBox
    Friend WithEvents TabMajor As System.Windows.Forms.TabPage
    Friend WithEvents TabMinor As System.Windows.Forms.TabPage
    Friend WithEvents Txt_Uom As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Uom As System.Windows.Forms.Label
    Friend WithEvents Txt_Weight As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Weight As System.Windows.Forms.Label
    Friend WithEvents Txt_DisplayName As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_DisplayName As System.Windows.Forms.Label
    Friend WithEvents Lbl_EanCode As System.Windows.Forms.Label
    Friend WithEvents Cmb_Minor As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Cmb_Major As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Txt_Code As System.Windows.Forms.TextBox
    Friend WithEvents Txt_MajorCode As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Btn_MajorPasteImg As System.Windows.Forms.Button
    Friend WithEvents Pic_MajorImg As System.Windows.Forms.PictureBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Txt_MajorName As System.Windows.Forms.TextBox
    Friend WithEvents Txt_MinorCode As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Btn_MinorPasteImg As System.Windows.Forms.Button
    Friend WithEvents Pic_MinorImg As System.Windows.Forms.PictureBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Txt_MinorName As System.Windows.Forms.TextBox
    Friend WithEvents Btn_ItemSearch As System.Windows.Forms.Button
    Friend WithEvents Btn_MajorSearch As System.Windows.Forms.Button
    Friend WithEvents Btn_MinorSearch As System.Windows.Forms.Button
    Friend WithEvents Pic_ItemMinorImg As System.Windows.Forms.PictureBox
    Friend WithEvents Pic_ItemMajorImg As System.Windows.Forms.PictureBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents BtnUpload As System.Windows.Forms.Button
    Friend WithEvents Dgv As System.Windows.Forms.DataGridView
    Friend WithEvents BtnMajorUpload As System.Windows.Forms.Button
    Friend WithEvents BtnMinorUpload As System.Windows.Forms.Button
    Friend WithEvents Sb_RecordLbl As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Sb_RecordPosition As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Sb_Recordof As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Sb_RecordCount As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Btn_Expo_Webcart As System.Windows.Forms.Button
    Friend WithEvents Btn_MapImage As System.Windows.Forms.Button
    Friend WithEvents Cmb_Shop As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Btn_Expo_Customer As System.Windows.Forms.Button
    Friend WithEvents Cmb_Inter As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtFilter As System.Windows.Forms.TextBox
    Friend WithEvents CmbCondition As System.Windows.Forms.ComboBox
    Friend WithEvents CmbType As System.Windows.Forms.ComboBox
    Friend WithEvents BtnOfferUpload As System.Windows.Forms.Button
    Friend WithEvents BtnSliderUpload As System.Windows.Forms.Button
    Friend WithEvents Btn_OfferPasteImg As System.Windows.Forms.Button
    Friend WithEvents Btn_OfferSearch As System.Windows.Forms.Button
    Friend WithEvents Btn_SliderPasteImg As System.Windows.Forms.Button
    Friend WithEvents Btn_SliderSearch As System.Windows.Forms.Button
    Friend WithEvents Chk_SliderStatus As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Pic_OfferImg As System.Windows.Forms.PictureBox
    Friend WithEvents Pic_SliderImg As System.Windows.Forms.PictureBox
    Friend WithEvents TabOffer As System.Windows.Forms.TabPage
    Friend WithEvents TabSlider As System.Windows.Forms.TabPage
    Friend WithEvents Txt_OfferCode As System.Windows.Forms.TextBox
    Friend WithEvents Txt_SliderCode As System.Windows.Forms.TextBox
    Friend WithEvents Txt_SliderName As System.Windows.Forms.TextBox
End Class
