Imports Xunit
Imports Mibevan

''' <summary>
''' Master screens of the back office opened from FrmMain's menu against the SQL Server stand-in:
''' a row typed in and saved with the screen's function key, found again in its list, edited, and
''' the one mistake the screen checks. Rows a test adds are removed again.
''' </summary>
Public Class Masters_Tests

    Shared Sub New()
        Back_Office.Main_Form()
        Set_Role_Rights()
    End Sub

    ''' <summary>Opens menu id Menu_Id through FrmMain.Call_Menu; these screens carry no menu tag.</summary>
    Private Shared Function Open(Of T As Form)(ByVal Menu_Id As Integer) As T
        Back_Office.Main_Form().Call_Menu(Menu_Id)
        Return Back_Office.Main_Form().MdiChildren.OfType(Of T).Last
    End Function

    ''' <summary>Picks the row whose sort column starts with Text in a screen's list, as typing and Enter do.</summary>
    Private Shared Sub Pick(ByVal Lov As ZendeNo.Bp_Lov, ByVal Text As String)
        Lov.TxtSearch.Text = Text
        Back_Office.Type_Key(Lov.TxtSearch, Nothing)
    End Sub

    <Fact>
    Public Sub Distributor_Is_Added_Found_And_Edited()
        Dim Name As String = "Test supplier " & (Now.Ticks Mod 100000)
        Dim Frm As FrmDistributor = Nothing
        Try
            Frm = Open(Of FrmDistributor)(1008)
            Assert.Equal("x", Frm.FuncKey_2.Tag & "|" & Frm.FuncKey_2.Text & "|" & Frm.CmbPurcType.Items.Count & "|" & Con_DataSet.Tables.Contains("Function_Key"))
            Using Closer As New Modal_Closer
                Frm.FuncKey_2.PerformClick()
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Distributor Name cannot be empty"))
            End Using
            Frm.TxtDistName.Text = Name
            Frm.TxtDistCity.Text = "Kochi"
            Frm.FuncKey_2.PerformClick()
            Assert.Equal("Kochi", Con.GetValue_Params("Select Dist_City from Mast_Distributor where Dist_Name = @P0", Name) & "")
            Frm.FuncKey_1.PerformClick()
            Pick(Frm.Dist_Lov, Name)
            Assert.Equal(Name, Frm.TxtDistName.Text)
            Frm.TxtDistCity.Text = "Chennai"
            Frm.FuncKey_2.PerformClick()
            Assert.Equal("Chennai", Con.GetValue_Params("Select Dist_City from Mast_Distributor where Dist_Name = @P0", Name) & "")
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Mast_Distributor where Dist_Name = @P0", Name)
        End Try
    End Sub
End Class
