Imports Relax_DB_Tool
Imports Xunit

''' <summary>013: the databases of the server and their check (Load_details).</summary>
Public Class RelaxDBTool_Tests

    <Fact>
    Public Sub Lists_The_Databases_And_Checks_The_Selected_One()
        Relax_DB_Tool.My.MySettings.Default("Server_DataSource") = Data_Source
        Relax_DB_Tool.My.MySettings.Default("Server_Password") = Sa_Password
        Using Closer As New Modal_Closer, Frm As New Load_details
            Frm.Show()
            Dim Names = Frm.dgvdb.Rows.Cast(Of DataGridViewRow).Select(Function(R) CStr(R.Cells(1).Value)).ToList
            Assert.Contains("master", Names)
            Frm.dgvdb.Rows(Names.IndexOf("master")).Cells(3).Value = True
            Frm.butcheckdb.PerformClick()
            Assert.Equal({"Check Database: Check Database Completed"}, Closer.Texts)
        End Using
    End Sub
End Class
