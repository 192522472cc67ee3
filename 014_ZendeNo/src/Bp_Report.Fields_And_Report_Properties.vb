' Holds the state of a report panel: parallel arrays of per-column settings, report settings
' exposed as public properties, and the child controls for the grid, chart, preview pane and the
' filter and show/hide forms. Most property setters only store a value in a backing field for
' other code to read later. A few also change the screen at once: the title label text, the grid's
' alternating row colour, and the visibility or text of the report and export buttons. Every child
' control is built by a field initializer, so it exists before the constructor body runs and
' before any of those setters can be called.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms.DataVisualization.Charting
Imports C1.C1Preview
Imports C1.Win.C1Preview

Partial Public Class Bp_Report
    Inherits Panel

    Dim DefleftMargin As Integer = 20
    Dim BodyGrid_Focus As Boolean = False
    ''' <summary>
    ''' Set only by the constructor; it stays False until then.
    ''' </summary>
    Dim isWebReport As Boolean = False

    ''' <summary>
    ''' Each of these holds text equal to its own name. They are ordinary mutable fields, so
    ''' reassigning one changes the name used wherever it is read.
    ''' </summary>
    Dim Rep_Code As String = "Rep_Code"
    Dim Rep_Field As String = "Rep_Field"
    Dim Rep_Display As String = "Rep_Display"
    Dim Rep_Show As String = "Rep_Show"
    Dim Rep_Print As String = "Rep_Print"

    ''' <summary>
    ''' A count of -1 means no column has been recorded yet. The arrays below are parallel, so the
    ''' same index describes the same column in each of them. Each starts with one slot, index 0,
    ''' because Dim X(0) gives length 1. With Option Strict Off, the Object elements can hold any
    ''' type and are late-bound when read.
    ''' </summary>
    Dim ArrayCount As Integer = -1
    Dim FieldName(0) As Object
    Dim FieldCaption(0) As Object
    Dim FieldWidth(0) As Object
    Dim FieldHide(0) As Object
    Dim FieldIsShow(0) As Object
    Dim FieldIsPrint(0) As Object
    Dim FieldDisplayFormat(0) As Object
    Dim FieldAggregate(0) As Object
    Dim FieldAllign(0) As Object
    Dim FieldFrozen(0) As Object
    Dim FieldIsChart(0) As Object
    Dim FieldFontName(0) As Object
    Dim FieldFontSize(0) As Object
    Dim FieldIsGroupBy(0) As Object
    Dim FieldIsGroupByName(0) As Object
    Dim FieldAutoFitSize(0) As Object
    Dim FieldIsCellChart(0) As Object
    Dim FieldCellChart_Column(0) As Object
    Dim FieldCellChart_MaxValue(0) As Object
    Dim FieldisCellChartPrintLabel(0) As Object

#Region "Properties"

    ''' <summary>
    ''' Defaults: code 0, book type 1, and both document widths 0.
    ''' </summary>
    Dim Prop_Report_Code As Integer = 0
    Dim Prop_Report_Book_Type As Integer = 1
    Dim Prop_Report_Document_Min_Width As Integer = 0
    Dim Prop_Report_Document_Max_Width As Integer = 0

#End Region

#Region "Event"

#End Region

#Region "Properties Set & Get"


    ''' <summary>
    ''' The getter returns the raw title. The setter also shows it in Lbl_Title wrapped in brackets,
    ''' so "Sales" displays as "[ Sales ]".
    ''' </summary>
    Public Property Report_Title() As String
        Get
            Report_Title = Prop_Report_Title
        End Get
        Set(ByVal Value As String)
            Prop_Report_Title = Value
            Lbl_Title.Text = "[ " & Prop_Report_Title & " ]"
        End Set
    End Property


    Public Property Report_Period() As String
        Get
            Report_Period = Prop_Report_Period
        End Get
        Set(ByVal Value As String)
            Prop_Report_Period = Value
        End Set
    End Property

    Public Property Report_Query() As String
        Get
            Report_Query = Prop_Report_Query
        End Get
        Set(ByVal Value As String)
            Prop_Report_Query = Value
        End Set
    End Property

    Public Property Report_Book_Type() As Integer
        Get
            Report_Book_Type = Prop_Report_Book_Type
        End Get
        Set(ByVal Value As Integer)
            Prop_Report_Book_Type = Value
        End Set
    End Property

    Public Property Report_Book_Type_Column() As String
        Get
            Report_Book_Type_Column = Prop_Report_Book_Type_Column
        End Get
        Set(ByVal Value As String)
            Prop_Report_Book_Type_Column = Value
        End Set
    End Property

    Public Property Report_View() As DataView
        Get
            Report_View = Prop_Report_View
        End Get
        Set(ByVal Value As DataView)
            Prop_Report_View = Value
        End Set
    End Property

    ''' <summary>
    ''' True gives alternating rows the user colour from MyColor. False assigns Nothing, which for a
    ''' Color is Color.Empty, so alternating rows fall back to the grid's default row style. This
    ''' setter, not Report_Alternate_Row_Colour, is the one that repaints the grid.
    ''' </summary>
    Public Property Report_Show_AlternateColor() As Boolean
        Get
            Report_Show_AlternateColor = Prop_Show_AlternateColor
        End Get
        Set(ByVal Value As Boolean)
            Prop_Show_AlternateColor = Value
            If Prop_Show_AlternateColor Then
                Dgv_Body.AlternatingRowsDefaultCellStyle.BackColor = MyColor.UserColourBackColor
            Else
                Dgv_Body.AlternatingRowsDefaultCellStyle.BackColor = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' A non-empty field name shows Btn_Report and an empty one hides it. VB string comparison
    ''' treats Nothing as equal to String.Empty, so Nothing also hides the button.
    ''' Report_GraphViewer also sets this button's visibility, so whichever of the two setters runs
    ''' last decides it.
    ''' </summary>
    Public Property Report_Graph_Field() As String
        Get
            Report_Graph_Field = Prop_Graph_Field
        End Get
        Set(ByVal Value As String)
            Prop_Graph_Field = Value
            If Prop_Graph_Field <> String.Empty Then
                Btn_Report.Visible = True
            Else
                Btn_Report.Visible = False
            End If
        End Set
    End Property

    Public Property Report_Graph_3D() As Boolean
        Get
            Report_Graph_3D = Prop_Graph_3D
        End Get
        Set(ByVal value As Boolean)
            Prop_Graph_3D = value
            ' The chart area "ChartArea1" is looked up by that name; a chart without it (Mono's
            ' chart control adds none, see the design of Chart_Report) keeps only the setting.
            If Chart_Report.ChartAreas.Count > 0 Then Chart_Report.ChartAreas("ChartArea1").Area3DStyle.Enable3D = Prop_Graph_3D
        End Set
    End Property

    ''' <summary>
    ''' Only stores the flag; nothing on screen changes when it is set.
    ''' </summary>
    Public Property Report_Graph_ShowLabel() As Boolean
        Get
            Report_Graph_ShowLabel = Prop_Graph_ShowLabel
        End Get
        Set(ByVal value As Boolean)
            Prop_Graph_ShowLabel = value
        End Set
    End Property


    ''' <summary>
    ''' Stored as given. Nothing checks that the minimum stays at or below the maximum, and both
    ''' default to 0.
    ''' </summary>
    Public Property Report_Document_Minimum_Width() As Integer
        Get
            Return Prop_Report_Document_Min_Width
        End Get
        Set(ByVal Value As Integer)
            Prop_Report_Document_Min_Width = Value
        End Set
    End Property

    Public Property Report_Document_Maximum_Width() As Integer
        Get
            Return Prop_Report_Document_Max_Width
        End Get
        Set(ByVal Value As Integer)
            Prop_Report_Document_Max_Width = Value
        End Set
    End Property

    Public Property Report_Export_FileName() As String
        Get
            Return Prop_Export_FileName
        End Get
        Set(value As String)
            Prop_Export_FileName = value
        End Set
    End Property

    Public Property Report_Excel_SheetName() As String
        Get
            Return Prop_Excel_SheetName
        End Get
        Set(value As String)
            Prop_Excel_SheetName = value
        End Set
    End Property

    ''' <summary>
    ''' Only stores the caption; no control is updated here.
    ''' </summary>
    Public Property Report_Serial_Number_Caption As String
        Get
            Return Prop_Serial_Number_Caption
        End Get
        Set(value As String)
            Prop_Serial_Number_Caption = value
        End Set
    End Property

    ''' <summary>
    ''' These four drill-down settings are plain stored strings with no side effects.
    ''' </summary>
    Public Property Report_Drill_Down_Report_Type() As String
        Get
            Return Prop_Drill_Down_Report_Type
        End Get
        Set(value As String)
            Prop_Drill_Down_Report_Type = value
        End Set
    End Property

    Public Property Report_Drill_Down_Report_Name() As String
        Get
            Return Prop_Drill_Down_Report_Name
        End Get
        Set(value As String)
            Prop_Drill_Down_Report_Name = value
        End Set
    End Property


    Public Property Report_Drill_Down_Query() As String
        Get
            Return Prop_Drill_Down_Query
        End Get
        Set(value As String)
            Prop_Drill_Down_Query = value
        End Set
    End Property

    Public Property Report_Drill_Down_Param() As String
        Get
            Return Prop_Drill_Down_Param
        End Get
        Set(value As String)
            Prop_Drill_Down_Param = value
        End Set
    End Property

    ''' <summary>
    ''' True hides Btn_Export and False shows it. Report_isExport sets the same button's visibility
    ''' with the opposite sense, so the last of the two setters called wins.
    ''' </summary>
    Public Property Report_Disable_Export() As Boolean
        Get
            Return Prop_Disable_Export
        End Get
        Set(value As Boolean)
            Prop_Disable_Export = value
            If Prop_Disable_Export Then
                Btn_Export.Visible = False
            Else
                Btn_Export.Visible = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only stores the flag. Compare Report_Show_AlternateColor, which also changes Dgv_Body.
    ''' </summary>
    Public Property Report_Alternate_Row_Colour() As Boolean
        Get
            Return Prop_Alternate_Row_Colour
        End Get
        Set(value As Boolean)
            Prop_Alternate_Row_Colour = value
        End Set
    End Property


    ''' <summary>
    ''' Btn_Export's caption becomes "Filter" whatever value is assigned, even False. Setting the
    ''' property back does not restore the old caption.
    ''' </summary>
    Public Property Report_DocumentViewer() As Boolean
        Get
            Return Prop_Document_Viewer
        End Get
        Set(value As Boolean)
            Prop_Document_Viewer = value
            Btn_Export.Text = "Filter"
        End Set
    End Property

    ''' <summary>
    ''' A graph viewer hides Btn_Report and any other value shows it, overriding whatever
    ''' Report_Graph_Field last set.
    ''' </summary>
    Public Property Report_GraphViewer() As Boolean
        Get
            Return Prop_Graph_Viewer
        End Get
        Set(value As Boolean)
            Prop_Graph_Viewer = value

            If Prop_Graph_Viewer Then
                Btn_Report.Visible = False

            Else
                Btn_Report.Visible = True
            End If

        End Set
    End Property

    ''' <summary>
    ''' The button's visibility follows the value directly, overriding Report_Disable_Export if that
    ''' ran earlier.
    ''' </summary>
    Public Property Report_isExport() As Boolean
        Get
            Return Prop_isExport
        End Get
        Set(value As Boolean)
            Prop_isExport = value
            Btn_Export.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Only stores the flag.
    ''' </summary>
    Public Property Report_isAutoFit() As Boolean
        Get
            Return Prop_isAutofit
        End Get
        Set(value As Boolean)
            Prop_isAutofit = value
        End Set
    End Property

#End Region

#Region "Declare"

    Dim MyLic As New Cls_License

#Region "Document Design"

    Dim Lbl_Title As New Label
    Dim Lbl_Status As New Label
    Dim CellBar As New Cls_CellChart
    ''' <summary>
    ''' Preview pane for the rendered document. The toolstrip items below are auto-implemented
    ''' private properties with New initializers, so each panel builds its own set once, at
    ''' construction.
    ''' </summary>
    Dim Document_Viewer As New C1PreviewPane

    Private Property C1PP_FileStrip As New ToolStrip
    Private Property C1PP_btnFilePrint As New ToolStripButton
    Private Property C1PP_btnFileSave As New ToolStripButton
    Private Property C1PP_navigationStrip As New ToolStrip
    Private Property C1PP_btnGoFirst As New ToolStripButton
    Private Property C1PP_btnGoPrev As New ToolStripButton
    Private Property C1PP_lblPage As New ToolStripLabel
    Private Property C1PP_txtPageNo As New ToolStripTextBox
    Private Property C1PP_lblOfPages As New ToolStripLabel
    Private Property C1PP_btnGoNext As New ToolStripButton
    Private Property C1PP_btnGoLast As New ToolStripButton
    Private Property C1PP_zoomStrip As New ToolStrip
    Private Property C1PP_btnZoomOut As New ToolStripButton
    Private Property C1PP_txtZoomFactor As New ToolStripTextBox
    Private Property C1PP_dropZoomFactor As New ToolStripDropDownButton
    Private Property C1PP_dropZoomFactor_25 As New ToolStripMenuItem
    Private Property C1PP_dropZoomFactor_50 As New ToolStripMenuItem
    Private Property C1PP_dropZoomFactor_75 As New ToolStripMenuItem
    Private Property C1PP_dropZoomFactor_100 As New ToolStripMenuItem
    Private Property C1PP_dropZoomFactor_125 As New ToolStripMenuItem
    Private Property C1PP_dropZoomFactor_150 As New ToolStripMenuItem
    Private Property C1PP_dropZoomFactor_200 As New ToolStripMenuItem
    Private Property C1PP_dropZoomFactor_400 As New ToolStripMenuItem
    Private Property C1PP_dropZoomFactor_800 As New ToolStripMenuItem
    Private Property C1PP_dropZoomFactor_1000 As New ToolStripMenuItem
    Private Property C1PP_dropZoomFactor_Sep As New ToolStripSeparator
    Private Property C1PP_dropZoomFactor_Actual As New ToolStripMenuItem
    Private Property C1PP_dropZoomFactor_Page As New ToolStripMenuItem
    Private Property C1PP_dropZoomFactor_Text As New ToolStripMenuItem
    Private Property C1PP_dropZoomFactor_Whole As New ToolStripMenuItem
    Private Property C1PP_btnZoomIn As New ToolStripButton

    ''' <summary>
    ''' WithEvents lets Handles clauses in the class attach to the header and body grids' events.
    ''' </summary>
    Public WithEvents Dgv_Head As New DataGridView
    ''' <summary>
    ''' Two context menus are kept: the older ContextMenu type and a ContextMenuStrip.
    ''' </summary>
    Dim MnuHead As New ContextMenu
    Dim menuitem As New ContextMenuStrip
    Public WithEvents Dgv_Body As New DataGridView
    Dim Dgv_Total As New DataGridView
    Dim Pan_Viewer As New Panel
    Dim Pan_Viewer_Head As New Panel
    Dim Pan_Head As New Panel
    Dim Pan_Body As New Panel
    Dim Pan_Total As New Panel
    Dim Pan_Chart As New Panel


    ''' <summary>
    ''' Chart_Report is the chart that Report_Graph_3D configures. Btn_Report and Btn_Export are the
    ''' buttons whose visibility the properties above switch.
    ''' </summary>
    Dim Chart_Report As New System.Windows.Forms.DataVisualization.Charting.Chart
    Dim Btn_Report As New System.Windows.Forms.Button
    Dim Btn_Export As New System.Windows.Forms.Button

    ''' <summary>
    ''' Controls of the filter form. Both From_Filter_TextBox and To_Filter_TextBox are declared as
    ''' ComboBox, not TextBox, despite their names.
    ''' </summary>
    Dim Frm_Filter As New Form
    Dim Pan_Filter_Head As New Bp_Panel.Bp_Panel
    Dim Lbl_Filter_Head As New Label
    Dim Pan_Filter As New Bp_Panel.Bp_Panel
    Dim Btn_FilterOk As New Button
    Dim Btn_FilterCancel As New Button
    Dim List_Filter_Combo As New ComboBox
    Dim Clb_Filter As New CheckedListBox
    Dim From_Filter_Combo As New ComboBox
    Dim To_Filter_Combo As New ComboBox
    Dim From_Filter_TextBox As New ComboBox
    Dim To_Filter_TextBox As New ComboBox
    Dim Opt_Filter_And As New RadioButton
    Dim Opt_Filter_or As New RadioButton

    ''' <summary>
    ''' Controls of the show/hide form, which lists columns in Dgv_ShowHide.
    ''' </summary>
    Dim Frm_ShowHide As New Form
    Dim Pan_ShowHide_Head As New Bp_Panel.Bp_Panel
    Dim Lbl_ShowHide_Head As New Label
    Dim Pan_ShowHide As New Bp_Panel.Bp_Panel
    Dim Btn_ShowHideOk As New Button
    Dim Btn_ShowHideCancel As New Button
    Dim Dgv_ShowHide As New DataGridView


#End Region

#End Region

    ''' <summary>
    ''' The field initializers run before this body, so every control above already exists. The body
    ''' itself only records whether the panel serves a web report.
    ''' </summary>
    Public Sub New(ByVal isWebReport_API As Boolean)
        isWebReport = isWebReport_API
    End Sub

End Class
