Imports Relax_MsgBox
Imports Xunit

''' <summary>The message box library's colour themes (Cls_ColorTheme) painted on a form.</summary>
Public Class Cls_ColorTheme_Tests

    ''' <summary>
    ''' A theme chosen on a new instance, then SetThemes on a form with a grid: the form takes the theme's
    ''' back colour and the grid its background and line colours.
    ''' </summary>
    <Theory>
    <InlineData(Cls_ColorTheme.Color_Theme.pink)>
    <InlineData(Cls_ColorTheme.Color_Theme.Purple)>
    Public Sub Theme_Paints_A_Form_With_A_Grid(ByVal Theme As Cls_ColorTheme.Color_Theme)
        Using Frm As New Form, Grid As New DataGridView With {.Parent = Frm}
            Dim Colours As New Cls_ColorTheme With {.UserColourTheme = Theme}
            Colours.SetThemes(Frm)
            Assert.False(Colours.UserColourBackColor.IsEmpty)
            Assert.Equal(Colours.UserColourBackColor, Frm.BackColor)
            Assert.Equal(Color.FromArgb(255, 255, 255), Grid.BackgroundColor)
            Assert.False(Colours.UserColourGridLineColor.IsEmpty)
            Assert.Equal(Colours.UserColourGridLineColor, Grid.GridColor)
        End Using
    End Sub
End Class
