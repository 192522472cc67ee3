' Builds the report's output from the current view: a chart series per flagged field, a JSON
' description of the column settings, and a filled Excel sheet. Show_Chart and ExportTo_Excel both
' read rows through Prop_Report_View. The JSON export uses its own column arrays indexed up to
' ArrayCount. Errors in the chart and Excel paths are caught and shown through Show_Msg rather
' than thrown.
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports ModCommon.MyMsg

Partial Public Class Bp_Report
    Inherits Panel
    '********* Khai bao mang luu thuoc tinh cot
    Public Sub Show_Chart()
        Try
            Dim temp1, temp2 As String
            With Chart_Report
                ' A chart without its area (Mono's chart control adds none) has nothing to draw on:
                ' the report keeps its figures in the grids.
                If .ChartAreas.Count = 0 Then Exit Sub
                ' Clearing first makes each call rebuild from the current view, and each new
                ' series starts empty, so point index i below matches view row i.
                .Series.Clear()
                .ChartAreas("ChartArea1").RecalculateAxesScale()
                For j = 0 To UBound(FieldIsChart)
                    ' Each field whose stored flag converts to True gets one series named after
                    ' that field, with one point per view row.
                    If CBool(FieldIsChart(j)) = True Then
                        .Series.Add(Field_Name(j))
                        temp1 = Field_DisplayFormat(Prop_Graph_Field) ' Dinh dang cua truong truc X
                        temp2 = Field_DisplayFormat(Field_Name(j)) ' Dinh dang cua truong truc ghi du lieu
                        For i = 0 To Prop_Report_View.Count - 1
                            ' Both values go through Format with the field's display format, so
                            ' the X value and the Y value are added as formatted strings.
                            .Series.Item(Field_Name(j)).Points.AddXY(Format(Prop_Report_View(i).Item(Prop_Graph_Field), temp1), Format(Prop_Report_View(i).Item(Field_Name(j)), temp2))
                            'Add Point label
                            If Prop_Graph_ShowLabel = True Then
                                ' The "#0" format rounds to a whole number, so a value of 12.6 is
                                ' labelled "13".
                                .Series.Item(Field_Name(j)).Points(i).Label = Format(Prop_Report_View(i).Item(Field_Name(j)), "#0")
                                .Series.Item(Field_Name(j)).Points(i).LabelBackColor = Color.FromArgb(255, 255, 255)
                                .Series.Item(Field_Name(j)).Points(i).LabelForeColor = Color.Black
                                .Series.Item(Field_Name(j)).Points(i).Font = New Font("Verdana", 7, FontStyle.Regular)
                            End If
                        Next

                    End If
                Next
            End With
        Catch ex As Exception
            ' Any error, such as no area named "ChartArea1" or a missing column, is shown here,
            ' and the chart keeps the series added so far.
            Show_Msg(ex.Message, Me.Name & " - Show_Chart")
        End Try
    End Sub
    Public Function Export_Columns_2_Json() As String
        Dim Json_Header As String = ""
        Dim Json_Body As String = ""
        Dim Json_Row As String = ""
        For i = 0 To ArrayCount - 1
            ' Appending "" turns Nothing into an empty string before JsonConvert.ToString quotes
            ' and escapes it; the other properties are wrapped in quotes directly, so every
            ' property is written as a JSON string.
            Json_Row = "{" & """name"":" & Newtonsoft.Json.JsonConvert.ToString(FieldName(i) & "")
            Json_Row = Json_Row & "," & """caption"":" & Newtonsoft.Json.JsonConvert.ToString(FieldCaption(i) & "")
            Json_Row = Json_Row & "," & """width"":" & """" & FieldWidth(i) & """"
            Json_Row = Json_Row & "," & """hide"":" & """" & FieldHide(i) & """"
            Json_Row = Json_Row & "," & """isshow"":" & """" & FieldIsShow(i) & """"
            Json_Row = Json_Row & "," & """isprint"":" & """" & FieldIsPrint(i) & """"
            Json_Row = Json_Row & "," & """displayformat"":" & Newtonsoft.Json.JsonConvert.ToString(FieldDisplayFormat(i) & "")
            Json_Row = Json_Row & "," & """aggregate"":" & """" & FieldAggregate(i) & """"
            Json_Row = Json_Row & "," & """allign"":" & """" & FieldAllign(i) & """"
            Json_Row = Json_Row & "," & """frozen"":" & """" & FieldFrozen(i) & """"
            Json_Row = Json_Row & "," & """ischart"":" & """" & FieldIsChart(i) & """"
            Json_Row = Json_Row & "," & """fontname"":" & """" & FieldFontName(i) & """"
            Json_Row = Json_Row & "," & """fontsize"":" & """" & FieldFontSize(i) & """"
            Json_Row = Json_Row & "," & """isgroupby"":" & """" & FieldIsGroupBy(i) & """"
            Json_Row = Json_Row & "," & """isgroubbyname"":" & """" & FieldIsGroupByName(i) & """"
            Json_Row = Json_Row & "," & """autofitsize"":" & """" & FieldAutoFitSize(i) & """"
            Json_Row = Json_Row & "," & """cellchart"":" & """" & FieldIsCellChart(i) & """"
            Json_Row = Json_Row & "," & """cellchartcolumn"":" & """" & FieldCellChart_Column(i) & """"
            Json_Row = Json_Row & "," & """cellchartmaxvalue"":" & """" & FieldCellChart_MaxValue(i) & """"
            Json_Row = Json_Row & "," & """charprintlabel"":" & """" & FieldisCellChartPrintLabel(i) & """"
            Json_Row = Json_Row & "}"
            ' A comma goes only between row objects, so the first row gets none.
            If Json_Body <> "" Then Json_Body = Json_Body & ","
            Json_Body = Json_Body & Json_Row
        Next
        ' Two columns give {"header":[{...},{...}]}, and zero columns give {"header":[]}.
        Json_Header = "{"
        Json_Header = Json_Header & """header"":" & "[" & Json_Body & "]"
        Json_Header = Json_Header & "}"
        Return Json_Header
    End Function
    Private Sub ExportTo_Excel()
        Dim objExcel = New Microsoft.Office.Interop.Excel.Application
        Try
            objExcel.Workbooks.Add()
            objExcel.ActiveSheet.Name = "Testing"
            objExcel.Visible = True
            objExcel.Range("A1").Value = "Loading please wait ..."
            objExcel.ScreenUpdating = False
            Dim i, r, j As Integer
            ' DataView.Table is the view's source table, so all its rows are written, in table
            ' order.
            Dt = Prop_Report_View.Table
            Dim Dc As DataColumn
            j = 0
            ' r counts sheet rows; after this line it is 1, for the header row.
            r = r + 1
            For Each Dc In Dt.Columns
                objExcel.Range("A1").Offset(0, j).Value = Dc.ColumnName
                j = j + 1
            Next
            For i = 0 To Dt.Rows.Count - 1
                r = r + 1
                ' Each row goes in as one block whose width j was counted in the header loop.
                objExcel.Range("A2").Offset(i, 0).Resize(1, j).Value = Dt.Rows(i).ItemArray
            Next
            With Dgv_Total
                j = 0
                ' The totals row lands just below the data: with 5 data rows (sheet rows 2 to 6),
                ' r reaches 7.
                r = r + 1
                For c = 0 To .ColumnCount - 1
                    ' Only the first row of Dgv_Total is copied.
                    objExcel.Range("A" & r).Offset(0, j).Value = .Item(c, 0).Value
                    j = j + 1
                Next
                objExcel.Range("A" & r, "Z" & r).Font.Bold = True
            End With
        Catch ex As Exception
            Show_Msg(ex.Message, Me.Name & " - ExportTo_Excel")
            Exit Sub
        Finally
            ' The Finally block restores screen updating even after an error, because the Exit Sub
            ' above still runs it.
            objExcel.ScreenUpdating = True
        End Try
        objExcel = Nothing

    End Sub

End Class
