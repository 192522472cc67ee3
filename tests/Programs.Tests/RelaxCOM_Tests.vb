Imports Relax_COM
Imports Xunit

''' <summary>
''' 012: the HQ reports, behind the login and its licence check: the globals as Get_App_Details sets
''' them from Register.ini, then a report of FrmReports over the branches' sales.
''' </summary>
Public Class RelaxCOM_Tests

    <Fact>
    Public Sub Daily_Summary_Sums_The_Sales_Of_The_Chosen_Days()
        Dim Branch As Long = 900000 + Date.Now.Ticks Mod 100000
        Dim Day As New Date(2001, 1, 1)
        Run_Sql("insert into MibeVan_HQ..Mast_Branch (Branch_Code, Branch_Id, Branch_Name, Branch_Status) values (@p0, @p1, 'Test Branch', 1)", Branch, "T" & Branch)
        Run_Sql("insert into MibeVan_HQ..Tran_Sales_Head (Bill_No, Bill_Outlet_Code, Bill_Date, Bill_Net_Amt, Bill_Cash_Amt, Bill_Book_Type, Bill_Status) values (1, @p0, @p1, 100.5, 100.5, 1, 1), (2, @p0, @p1, 20.25, 20.25, 1, 1)", Branch, Day)
        Try
            Write_Register_Ini()
            Get_App_Details()
            Using Closer As New Modal_Closer, Frm As New FrmReports With {.Report_Type = FrmReports.Reports_Type.Bill_Wise}
                Frm.Show()
                Frm.DtpFromDt.Value = Day
                Frm.DtpToDt.Value = Day
                Frm.CmdGo.PerformClick()
                GetType(FrmReports).GetMethod("Show_Report", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Frm, {"DailySum"})
                Assert.Empty(Closer.Texts)
                Dim Report As ZendeNo.Bp_Report = Frm.Pan_Rep.Controls.OfType(Of ZendeNo.Bp_Report).Single
                Dim Row As DataGridViewRow = Report.Dgv_Body.Rows.Cast(Of DataGridViewRow).Single(Function(R) CStr(R.Cells("Branch_Id").Value) = "T" & Branch)
                Assert.Equal(120.75, CDbl(Row.Cells("Bill_Net_Amt").Value))
                Assert.Equal(2, CInt(Row.Cells("Total_Bills").Value))
            End Using
        Finally
            Run_Sql("delete from MibeVan_HQ..Tran_Sales_Head where Bill_Outlet_Code = @p0", Branch)
            Run_Sql("delete from MibeVan_HQ..Mast_Branch where Branch_Code = @p0", Branch)
        End Try
    End Sub
End Class
