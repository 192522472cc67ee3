Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Math
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Interop = System.Runtime.InteropServices


Partial Public Class Bp_Report
    Inherits Panel

    Dim Dv As Data.DataView
    Dim Dt As Data.DataTable

    Dim Doc_Height As Int64
    Dim Doc_Width As Int64
    Dim Page_No As Int64
    Dim More_Page_CurRow As Integer

#Region "Property"

    Dim Prop_Report_Query As String
    Dim Prop_Report_Book_Type_Column As String
    Dim Prop_Report_View As DataView
    Dim Prop_Report_Title As String
    Dim Prop_Report_Period As String
    Dim Prop_Report_Current_DateTime As Boolean
    Dim Prop_Show_Current_PageNumber As Boolean
    Dim Prop_Show_AlternateColor As Boolean
    Dim Prop_Left_Margin As Integer
    Dim Prop_Right_Margin As Integer
    Dim Prop_Top_Margin As Integer
    Dim Prop_Bottom_Margin As Integer
    Dim Prop_Report_Width As Integer
    Dim Prop_Report_Height As Integer


    Dim Prop_Graph_Field As String
    Dim Prop_Graph_3D As Boolean
    Dim Prop_Graph_ShowLabel As Boolean

    Dim Prop_Export_FileName As String
    Dim Prop_Excel_SheetName As String
    Dim Prop_Serial_Number_Caption As String


    ''DrillDownPrams
    Dim Prop_Drill_Down_Query As String
    Dim Prop_Drill_Down_Param As String
    Dim Prop_Drill_Down_Report_Type As String
    Dim Prop_Drill_Down_Report_Name As String


    Dim Prop_Disable_Export As Boolean
    Dim Prop_Document_Viewer As Boolean
    Dim Prop_Graph_Viewer As Boolean
    Dim Prop_isExport As Boolean
    Dim Prop_isAutofit As Boolean
    Dim Prop_Alternate_Row_Colour As Boolean



#End Region

#Region "Control Declaration"

#End Region

#Region "Web Control Declaration"
    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new object moves any Handles-bound handlers
    ''' onto it, and the old object stops reaching them.
    ''' </summary>
    Private WithEvents C1PP_FileStrip As ToolStrip
    Private WithEvents C1PP_btnFilePrint As ToolStripButton
    Private WithEvents C1PP_btnFileSave As ToolStripButton
    Private WithEvents C1PP_navigationStrip As ToolStrip
    Private WithEvents C1PP_btnGoFirst As ToolStripButton
    Private WithEvents C1PP_btnGoPrev As ToolStripButton
    Private WithEvents C1PP_lblPage As ToolStripLabel
    Private WithEvents C1PP_txtPageNo As ToolStripTextBox
    Private WithEvents C1PP_lblOfPages As ToolStripLabel
    Private WithEvents C1PP_btnGoNext As ToolStripButton
    Private WithEvents C1PP_btnGoLast As ToolStripButton
    Private WithEvents C1PP_zoomStrip As ToolStrip
    Private WithEvents C1PP_btnZoomOut As ToolStripButton
    Private WithEvents C1PP_txtZoomFactor As ToolStripTextBox
    Private WithEvents C1PP_dropZoomFactor As ToolStripDropDownButton
    Private WithEvents C1PP_dropZoomFactor_25 As ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_50 As ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_75 As ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_100 As ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_125 As ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_150 As ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_200 As ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_400 As ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_800 As ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_1000 As ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_Sep As ToolStripSeparator
    Private WithEvents C1PP_dropZoomFactor_Actual As ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_Page As ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_Text As ToolStripMenuItem
    Private WithEvents C1PP_dropZoomFactor_Whole As ToolStripMenuItem
    Private WithEvents C1PP_btnZoomIn As ToolStripButton

#End Region



    ''' <summary>
    ''' RaiseEvent on this event does nothing when no handler is attached.
    ''' </summary>
    Public Event Drill_Down As Drill_DownEventHandler
End Class
