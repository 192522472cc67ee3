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
End Class
