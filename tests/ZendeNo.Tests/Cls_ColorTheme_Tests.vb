Imports Xunit
Imports ZendeNo

''' <summary>The colour themes as the library's controls take them: the program's theme (DllVar_Set_Def_MyColour), then the control's SetTheme.</summary>
Public Class Cls_ColorTheme_Tests

    ''' <summary>
    ''' Pink as the program's theme: a list of values (Bp_Lov, with a theme instance of its own) takes it
    ''' on its grid with no error shown, its background and grid lines in pink's colours.
    ''' </summary>
    <Fact>
    Public Sub Pink_Theme_Paints_A_List_Of_Values_With_Its_Grid()
        Dim Shown As New List(Of String)
        Using Frm As New Form, Tick As New Timer With {.Interval = 200}
            ' A message the theme's error shows is kept and closed.
            AddHandler Tick.Tick, Sub()
                                      For Each Dlg As Form In Application.OpenForms.Cast(Of Form).Where(Function(F) F.Modal).ToList
                                          Shown.Add(Dlg.Text)
                                          Dlg.Close()
                                      Next
                                  End Sub
            Tick.Start()
            Try
                DllVar_Set_Def_MyColour(Cls_ColorTheme.Color_Theme.pink)
                Dim Lov As New Bp_Lov With {.Parent = Frm}
                Frm.Show()
                Lov.SetTheme()
                Assert.Empty(Shown)
                Dim Pink As New Cls_ColorTheme With {.UserColourTheme = Cls_ColorTheme.Color_Theme.pink}
                Dim Grid As DataGridView = Lov.Controls.Find("Mast_Lov", True)(0)
                Assert.False(Pink.UserColourBackColor.IsEmpty)
                Assert.Equal(Pink.UserColourBackColor, Lov.BackColor)
                Assert.Equal(Pink.UserColourGridBackGroundColor, Grid.BackgroundColor)
                Assert.Equal(Pink.UserColourGridLineColor, Grid.GridColor)
            Finally
                DllVar_Set_Def_MyColour(Cls_ColorTheme.Color_Theme.Normal)
            End Try
        End Using
    End Sub
End Class
