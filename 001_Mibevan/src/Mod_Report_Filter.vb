''' <summary>
''' What the report screens (FrmRep_Sales, FrmRep_Purchase, FrmRep_Stock, FrmRep_Payment) share: the
''' variant flags, the work table check, the product filters of a filter panel, the screen's layout and showing a report.
''' </summary>
Public Module Mod_Report_Filter

#Region "Variant flags and work table"
    ''' <summary>
    ''' Sets each flag when its variant type stands in Mast_Variant_Type (brand 1, style 2, colour 3,
    ''' size 4, gender 5, material 6, design 7); Is_Var_Avail when any does.
    ''' </summary>
    Public Sub Check_Variant_Avail(ByRef Is_Var_Avail As Boolean, ByRef Is_Var_Brand As Boolean, ByRef Is_Var_Style As Boolean, ByRef Is_Var_Design As Boolean, ByRef Is_Var_Colour As Boolean, ByRef Is_Var_Size As Boolean, ByRef Is_Var_Gender As Boolean, ByRef Is_Var_Material As Boolean)
        Try
            Dim Types As New List(Of Integer)
            Con.Remove_DataTable("Variant_Type_Avail", False)
            Con.Fill_DataSet("Select VarType_Code From Mast_Variant_Type", "Variant_Type_Avail", False)
            For Each Row As DataRow In Con_DataSet.Tables("Variant_Type_Avail").Rows
                Types.Add(Val(Row("VarType_Code") & ""))
            Next
            Is_Var_Brand = Types.Contains(1) : Is_Var_Style = Types.Contains(2) : Is_Var_Colour = Types.Contains(3)
            Is_Var_Size = Types.Contains(4) : Is_Var_Gender = Types.Contains(5) : Is_Var_Material = Types.Contains(6)
            Is_Var_Design = Types.Contains(7)
            Is_Var_Avail = Types.Count > 0
        Catch ex As Exception
            ShowErrorMsg("Mod_Report_Filter", "Check_Variant_Avail", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A work table name whose table is gone is cleared, so the next Generate_Report_* names and
    ''' builds it again.
    ''' </summary>
    Public Sub Check_Report_Temp_Table_Avail(ByRef TmpSqlTable As String)
        Try
            If TmpSqlTable = "" Then Exit Sub
            If Con.GetValue_Params("Select OBJECT_ID(@P0)", "dbo." & TmpSqlTable) Is DBNull.Value Then TmpSqlTable = ""
        Catch ex As Exception
            ShowErrorMsg("Mod_Report_Filter", "Check_Report_Temp_Table_Avail", ex)
        End Try
    End Sub
#End Region

#Region "Filter panel"
    ''' <summary>
    ''' Docks one collapsed Cls_Report_Filter per type in Panel_Filter, top to bottom in the order given.
    ''' </summary>
    Public Sub Add_Report_Filters(ByVal Panel_Filter As Control, ByVal ParamArray Types() As Cls_Report_Filter.Report_Filter_Type)
        For Each Filter_Type As Cls_Report_Filter.Report_Filter_Type In Types
            Dim RepFilt As New Cls_Report_Filter
            RepFilt.Name = "RepFilt_" & Filter_Type.ToString
            RepFilt.Dock = DockStyle.Top
            RepFilt.BorderStyle = BorderStyle.FixedSingle
            RepFilt.Filter_Type = Filter_Type
            Panel_Filter.Controls.Add(RepFilt)
            Panel_Filter.Controls.SetChildIndex(RepFilt, 0)
        Next
        For Cnt As Integer = 0 To Panel_Filter.Controls.Count - 1
            Panel_Filter.Controls.Item(Cnt).TabIndex = Panel_Filter.Controls.Count - 1 - Cnt
            If TypeOf Panel_Filter.Controls.Item(Cnt) Is Cls_Report_Filter Then CType(Panel_Filter.Controls.Item(Cnt), Cls_Report_Filter).Expand_Mode = False
        Next
        ' A report bar filling the panel (Build_Report_Screen) docks last, in the room the filters leave, not under them.
        For Each Bar As Control In Panel_Filter.Controls.Cast(Of Control).Where(Function(C) C.Dock = DockStyle.Fill).ToList : Bar.BringToFront() : Next
    End Sub

    ''' <summary>
    ''' "( Item_Type in (...) and Brand_Code in (...))" for the product filters of Panel_Filter with
    ''' a selection, or for the one filter of Only_Type (Distributor, Branch); empty when none is selected.
    ''' </summary>
    Public Function Get_Report_Filter(ByVal Panel_Filter As Control, Optional ByVal Only_Type As Cls_Report_Filter.Report_Filter_Type = 0) As String
        Dim Str_Filter As String = String.Empty
        If Panel_Filter Is Nothing Then Return ""
        For Each Ctrl As Control In Panel_Filter.Controls
            Dim RepFilt As Cls_Report_Filter = TryCast(Ctrl, Cls_Report_Filter)
            If RepFilt Is Nothing OrElse RepFilt.Get_Selected = "" Then Continue For
            If Only_Type <> 0 AndAlso RepFilt.Filter_Type <> Only_Type Then Continue For
            Dim Column As String = ""
            Select Case RepFilt.Filter_Type
                Case Cls_Report_Filter.Report_Filter_Type.Product_Type : Column = "Item_Type"
                Case Cls_Report_Filter.Report_Filter_Type.Mfr : Column = "Item_Mfr"
                Case Cls_Report_Filter.Report_Filter_Type.Brand : Column = "Brand_Code"
                Case Cls_Report_Filter.Report_Filter_Type.Major : Column = "Maj_Code"
                Case Cls_Report_Filter.Report_Filter_Type.Minor : Column = "Min_Code"
                Case Cls_Report_Filter.Report_Filter_Type.Inter : Column = "Int_Code"
                Case Else
                    If Only_Type = 0 Then Continue For
                    Column = If(Only_Type = Cls_Report_Filter.Report_Filter_Type.Branch, "Outlet_Code", "Dist_Code")
            End Select
            If Str_Filter <> "" Then Str_Filter &= " and "
            Str_Filter &= " " & Column & " in (" & RepFilt.Get_Selected & ")"
        Next
        If Str_Filter <> "" Then Str_Filter = "(" & Str_Filter & ")"
        Return Str_Filter
    End Function
#End Region

#Region "Report screen"
    ''' <summary>
    ''' Lays out a report screen: the period (From_Dt, To_Dt, today), the Extra controls and Show on a panel on
    ''' top, the report bar (a tree, enabled by Show) filling Bar_Host or, with none, docked on the left, and
    ''' Pan_Rep, where a report shows, filling the rest. F5 shows, Escape closes the screen unless the screen
    ''' takes it itself, and an entry of the report bar (a node with no entries under it) shows its report.
    ''' </summary>
    Public Sub Build_Report_Screen(ByVal Frm As Form, ByRef Pan_Rep As Bp_Panel.Bp_Panel, ByRef Report_Bar As TreeView, ByRef From_Dt As DateTimePicker, ByRef To_Dt As DateTimePicker,
                                   ByRef Show As Button, ByVal Bar_Host As Control, ByVal Show_Report As Action(Of String), ByVal Escape_Closes As Boolean, ByVal ParamArray Extra() As Control)
        Pan_Rep = New Bp_Panel.Bp_Panel With {.Dock = DockStyle.Fill}
        Report_Bar = New TreeView With {.Dock = If(Bar_Host Is Nothing, DockStyle.Left, DockStyle.Fill), .Width = 240, .Enabled = False}
        From_Dt = New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy", .Width = 110, .Left = 10, .Top = 5, .Value = Today}
        To_Dt = New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy", .Width = 110, .Left = 125, .Top = 5, .Value = Today}
        Show = New Button With {.Text = "&Show", .Left = 245 + 95 * Extra.Length, .Top = 4}
        Dim Pan_Date As New Bp_Panel.Bp_Panel With {.Dock = DockStyle.Top, .Height = 32}
        Pan_Date.Controls.AddRange(New Control() {From_Dt, To_Dt}.Concat(Extra).Concat({Show}).ToArray)
        If Bar_Host IsNot Nothing Then Bar_Host.Controls.Add(Report_Bar)
        Frm.Controls.AddRange(New Control() {Pan_Rep, If(Bar_Host, Report_Bar), Pan_Date})
        Frm.KeyPreview = True
        Dim Show_Button As Button = Show, Bar As TreeView = Report_Bar
        AddHandler Frm.KeyDown, Sub(sender As Object, e As KeyEventArgs)
                                    If e.KeyCode = Keys.F5 Then Show_Button.PerformClick()
                                    If e.KeyCode = Keys.Escape AndAlso Escape_Closes Then Frm.Close()
                                End Sub
        AddHandler Bar.AfterSelect, Sub(sender As Object, e As TreeViewEventArgs)
                                        If e.Node.Nodes.Count = 0 Then Show_Report(e.Node.Name)
                                    End Sub
    End Sub
#End Region

#Region "Showing a report"
    ''' <summary>
    ''' Shows the rows of Sql_Query (kept in Con_DataSet as Table_Name) in a new report docked in Pan_Rep,
    ''' titled Title, with the columns Set_Columns adds, and returns it. The report shown before (Old_Rep)
    ''' goes, unless a drill-down (Drill_Down_Report_Query not empty) keeps it under the new one; the new
    ''' report's drill-down goes to Drill_Down. Values, when given, are Sql_Query's parameters @P0, @P1 ...
    ''' </summary>
    Public Function Show_Report_Rows(ByVal Pan_Rep As Control, ByVal Old_Rep As Bp_Report, ByVal Drill_Down_Report_Query As String, ByVal Table_Name As String,
                                     ByVal Sql_Query As String, ByVal Title As String, ByVal Set_Columns As Action(Of Bp_Report), ByVal Drill_Down As Bp_Report.Drill_DownEventHandler, ByVal ParamArray Values() As Object) As Bp_Report
        Con.Remove_DataTable(Table_Name, False)
        If Values.Length = 0 Then Con.Fill_DataSet(Sql_Query, Table_Name) Else Con.Fill_DataSet_Params(Sql_Query, Table_Name, Values)
        If Drill_Down_Report_Query = String.Empty And Not Old_Rep Is Nothing Then Old_Rep.Dispose()
        Dim MyRep As New Bp_Report With {.Parent = Pan_Rep, .Dock = DockStyle.Fill}
        MyRep.Report_View = New DataView(Con_DataSet.Tables(Table_Name), "", "", DataViewRowState.CurrentRows)
        MyRep.Report_Show_AlternateColor = False
        MyRep.Report_Title = Title
        Set_Columns(MyRep)
        MyRep.Execute()
        MyRep.BringToFront() : MyRep.Focus()
        AddHandler MyRep.Drill_Down, Drill_Down
        Return MyRep
    End Function
#End Region

End Module
