''' <summary>
''' The shape the new report screens share (FrmRep_Repack, FrmVatReturns, FrmFlashCard,
''' FrmRep_Master, FrmRep_Jobcard), as FrmRep_Payment shows its reports: a period, a Show button
''' and a ZendeNo.Bp_Report in Pan_Rep filled from a view that each screen builds in Fill_Report.
''' </summary>
Public Class FrmRepBase

#Region "Declarations"
    ''' <summary>The report now shown in Pan_Rep; each Show replaces it.</summary>
    Protected MyRep As Bp_Report
#End Region

#Region "Report"
    ''' <summary>Each screen fills MyRep here: its columns, title and Report_View.</summary>
    Protected Overridable Sub Fill_Report()
    End Sub

    ''' <summary>The screen's caption, the report title before a report is shown.</summary>
    Protected Overridable ReadOnly Property Report_Caption As String
        Get
            Return Me.Text
        End Get
    End Property

    ''' <summary>Rows of a query whose values go as parameters @P0, @P1 ..., as a view.</summary>
    Protected Function Get_View(ByVal Query As String, ByVal Table_Name As String, ByVal ParamArray Values() As Object) As DataView
        Con.Remove_DataTable(Table_Name, False)
        Con.Fill_DataSet_Params(Query, Table_Name, Values)
        Return New DataView(Con.Con_DataSet.Tables(Table_Name), "", "", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>Builds the report of the chosen period in Pan_Rep.</summary>
    Public Sub Show_Report()
        Try
            If MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report()
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = Report_Caption
            MyRep.Report_Period = Format(DtpFromDt.Value, "dd/MM/yyyy") & " - " & Format(DtpToDt.Value, "dd/MM/yyyy")
            Fill_Report()
            MyRep.Execute()
            MyRep.BringToFront()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>The report shown (for the callers that read its rows).</summary>
    Public ReadOnly Property Report As Bp_Report
        Get
            Return MyRep
        End Get
    End Property
#End Region

#Region "Events"
    Private Sub FrmRepBase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LblHead.Text = "  " & Report_Caption
        DtpFromDt.Value = Today
        DtpToDt.Value = Today
    End Sub

    Private Sub Obj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnShow.Click, BtnExit.Click
        If sender Is BtnShow Then Show_Report() Else Me.Close()
    End Sub

    Private Sub FrmRepBase_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then BtnShow.PerformClick()
        If e.KeyCode = Keys.Escape Then BtnExit.PerformClick()
    End Sub
#End Region

End Class
