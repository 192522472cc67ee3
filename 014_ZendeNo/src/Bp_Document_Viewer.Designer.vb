Partial Class Bp_Document_Viewer
    Inherits System.Windows.Forms.Form

    Dim Pan_Viewer As New Panel
    Dim Pan_Viewer_Head As New Panel
    Dim Document_Viewer As New C1.Win.C1Preview.C1PreviewPane

    Private WithEvents C1PP_FileStrip As New ToolStrip
    Private WithEvents C1PP_btnFilePrint As New ToolStripButton
    Private WithEvents C1PP_btnFileSave As New ToolStripButton

    Private WithEvents C1PP_navigationStrip As New ToolStrip
    Private WithEvents C1PP_btnGoFirst As New ToolStripButton
    Private WithEvents C1PP_btnGoPrev As New ToolStripButton
    Private WithEvents C1PP_lblPage As New ToolStripLabel
    Private WithEvents C1PP_txtPageNo As New ToolStripTextBox
    Private WithEvents C1PP_lblOfPages As New ToolStripLabel
    Private WithEvents C1PP_btnGoNext As New ToolStripButton
    Private WithEvents C1PP_btnGoLast As New ToolStripButton

    Private WithEvents C1PP_zoomStrip As New ToolStrip
    Private WithEvents C1PP_btnZoomOut As New ToolStripButton
    Private WithEvents C1PP_txtZoomFactor As New ToolStripTextBox
    Private WithEvents C1PP_dropZoomFactor As New ToolStripDropDownButton
    Private WithEvents C1PP_dropZoomFactor_25 As New ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_50 As New ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_75 As New ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_100 As New ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_125 As New ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_150 As New ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_200 As New ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_400 As New ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_800 As New ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_1000 As New ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_Sep As New ToolStripSeparator
    Private WithEvents C1PP_dropZoomFactor_Actual As New ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_Page As New ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_Text As New ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_Whole As New ToolStripMenuItem
    Private WithEvents C1PP_btnZoomIn As New ToolStripButton

End Class
