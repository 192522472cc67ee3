Imports Relax_Tools
Imports Xunit

''' <summary>007: the tools of FrmTools' combo, run with its button.</summary>
Public Class RelaxTools_Tests

    Private Function Run_Tool(ByVal Tool As String) As List(Of String)
        Relax_Tools.My.MySettings.Default("ServerConnection") = "Data Source=" & Data_Source & ";Initial Catalog=Bpartner;User ID=sa;Password=" & Sa_Password
        Using Closer As New Modal_Closer, Frm As New FrmTools
            Frm.Show()
            Dim Tools As ComboBox = Frm.Controls("Cmb_Tools")
            Tools.SelectedIndex = Tools.FindStringExact(Tool)
            CType(Frm.Controls("Btn_Ok"), Button).PerformClick()
            Return Closer.Texts
        End Using
    End Function

    <Fact>
    Public Sub Closes_The_Sessions_Of_Earlier_Days()
        Dim Code As Long = 900000000 + Date.Now.Ticks Mod 100000000
        Run_Sql("insert into Tran_Session_Head (Sess_Code, Sess_Date, Sess_Status) values (@p0, @p1, 1), (@p2, @p3, 1)", Code, Date.Today.AddDays(-1), Code + 1, Date.Today)
        Try
            Assert.Contains(Run_Tool("Close Previous Session"), Function(T) T.EndsWith("Previous date session settlements closed"))
            Assert.Equal(2, CInt(Run_Sql("select Sess_Status from Tran_Session_Head where Sess_Code = @p0", Code)))
            Assert.Equal(1, CInt(Run_Sql("select Sess_Status from Tran_Session_Head where Sess_Code = @p0", Code + 1)))
        Finally
            Run_Sql("delete from Tran_Session_Head where Sess_Code in (@p0, @p1)", Code, Code + 1)
        End Try
    End Sub

    <Fact>
    Public Sub Exports_The_Item_Master_And_Imports_Its_Gst_Rates()
        Dim Code As Long = 900000000 + Date.Now.Ticks Mod 100000000
        Run_Sql("insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Gst_HSN, Item_Sal_TaxCode, Item_Pur_TaxCode) values (@p0, @p1, 'Test Item', '1234', 0, 0)", Code, "T" & Code)
        Run_Sql("insert into Mast_Distributor (Dist_Code, Dist_Name, Dist_Status) values (@p0, 'Test Distributor', 1)", Code)
        Run_Sql("insert into Mast_Tax (Tax_Code, Tax_Status, Tax_Type, Tax_Perc, Tax_Name) values (@p0, 1, 3, 77, 'GST 77%')", Code)
        Try
            Assert.Equal({"RelaxTools: Data Exported Successfully"}, Run_Tool("Export Master"))
            ' The GST rate is filled into the exported sheet, as a user does in Excel.
            Dim Exported As String = AppDomain.CurrentDomain.BaseDirectory & "Item_Master.xls"
            Dim Book = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(Exported)
            Dim Sheet As Microsoft.Office.Interop.Excel.Worksheet = Book.Worksheets(1)
            Dim Row As Integer = Enumerable.Range(2, Sheet.UsedRange.Rows.Count - 1).Single(Function(R) Sheet.Cells(R, 1).Value & "" = CStr(Code))
            Assert.Equal("Test Item", Sheet.Cells(Row, 3).Value & "")
            Sheet.Cells(Row, 8) = "77"
            ' Import reads it beside the program (the test host's BaseDirectory lacks the last "/").
            Book.SaveAs(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(FrmTools).Assembly.Location), "Item_Master.xls"))
            Book.Close()
            IO.File.Delete(Exported)
            Assert.Equal({"Data Importing: Data Imported Sucessfully"}, Run_Tool("Import Master"))
            Assert.Equal(Code, CLng(Run_Sql("select Item_Sal_TaxCode from Mast_Item where Item_Code = @p0", Code)))
            Assert.Equal(Code, CLng(Run_Sql("select Item_Pur_TaxCode from Mast_Item where Item_Code = @p0", Code)))
        Finally
            Run_Sql("delete from Mast_Item where Item_Code = @p0", Code)
            Run_Sql("delete from Mast_Tax where Tax_Code = @p0", Code)
            Run_Sql("delete from Mast_Distributor where Dist_Code = @p0", Code)
        End Try
    End Sub
End Class
