Imports Relax_COM
Imports Xunit

''' <summary>
''' 012: the HQ dashboard and reports, behind the login and its licence check: the globals as
''' Get_App_Details sets them from Register.ini, then the forms over a test branch's sales.
''' </summary>
Public Class RelaxCOM_Tests

    ''' <summary>Runs Check with a branch of two bills (100.50 and 20.25) on Day in MibeVan_HQ.</summary>
    Private Sub With_Branch_Sales(ByVal Day As Date, ByVal Check As Action(Of String))
        Dim Branch As Long = 900000 + Date.Now.Ticks Mod 100000
        Run_Sql("insert into MibeVan_HQ..Mast_Branch (Branch_Code, Branch_Id, Branch_Name, Branch_Status) values (@p0, @p1, @p1, 1)", Branch, "T" & Branch)
        Run_Sql("insert into MibeVan_HQ..Tran_Sales_Head (Bill_No, Bill_Outlet_Code, Bill_Date, Bill_Net_Amt, Bill_Cash_Amt, Bill_Book_Type, Bill_Status) values (1, @p0, @p1, 100.5, 100.5, 1, 1), (2, @p0, @p1, 20.25, 20.25, 1, 1)", Branch, Day)
        Try
            Write_Register_Ini()
            Get_App_Details()
            Check("T" & Branch)
        Finally
            Run_Sql("delete from MibeVan_HQ..Tran_Sales_Head where Bill_Outlet_Code = @p0", Branch)
            Run_Sql("delete from MibeVan_HQ..Mast_Branch where Branch_Code = @p0", Branch)
        End Try
    End Sub

    Private Function Report_Row(ByVal Report As ZendeNo.Bp_Report, ByVal Column As String, ByVal Value As String) As DataGridViewRow
        Return Report.Dgv_Body.Rows.Cast(Of DataGridViewRow).Single(Function(R) CStr(R.Cells(Column).Value) = Value)
    End Function

    <Fact>
    Public Sub Dashboard_Shows_Todays_Sales_Per_Branch()
        With_Branch_Sales(Date.Today,
            Sub(Branch)
                ' The branch's 12-month chart is left out: Mono's chart control adds no chart areas.
                Using Closer As New Modal_Closer, Frm As New Frm_DashBoard
                    Frm.Show()
                    For Each Grid In {"Rep_Sales_Data", "Rep_Sales_CellChart"}
                        Dim Sales As ZendeNo.Bp_Report = Frm.Controls.Find(Grid, True).Single
                        Assert.Equal(120.75, CDbl(Report_Row(Sales, "Branch_Name", Branch).Cells("Today_TY").Value))
                    Next
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Daily_Summary_Sums_The_Sales_Of_The_Chosen_Days()
        With_Branch_Sales(New Date(2001, 1, 1),
            Sub(Branch)
                Using Closer As New Modal_Closer, Frm As New FrmReports With {.Report_Type = FrmReports.Reports_Type.Bill_Wise}
                    Frm.Show()
                    Frm.DtpFromDt.Value = New Date(2001, 1, 1)
                    Frm.DtpToDt.Value = New Date(2001, 1, 1)
                    Frm.CmdGo.PerformClick()
                    GetType(FrmReports).GetMethod("Show_Report", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Frm, {"DailySum"})
                    Assert.Empty(Closer.Texts)
                    Dim Row = Report_Row(Frm.Pan_Rep.Controls.OfType(Of ZendeNo.Bp_Report).Single, "Branch_Id", Branch)
                    Assert.Equal(120.75, CDbl(Row.Cells("Bill_Net_Amt").Value))
                    Assert.Equal(2, CInt(Row.Cells("Total_Bills").Value))
                End Using
            End Sub)
    End Sub
End Class
