' Applies the program's colour theme to forms. SetColor builds a Cls_ColorTheme set to
' Def_MyColour and copies each of its colours into shared UserColour* variables. SetThemes walks a
' control tree and paints controls from those variables. SetColor must therefore run before
' SetThemes, or SetThemes paints with whatever the variables held before.
Imports ZendeNo.Cls_ColorTheme
Imports ZendeNo.ModCommon_Variables


Module Mod_ColourThemes
    Public Sub SetColor()

        Dim OColorTheme As New ZendeNo.Cls_ColorTheme

        'Use Blue as Default Colour for all other general Forms
        UserColourCode = "Indian Blue"
        UserColourImage = "Iblue.gif"
        OColorTheme.UserColourTheme = Def_MyColour

        ' Copying into shared variables lets SetThemes read the colours without its own
        ' Cls_ColorTheme instance.
        UserColourBackColor = OColorTheme.UserColourBackColor
        UserColourCommandBackColor = OColorTheme.UserColourCommandBackColor
        UserColourTextBackColor = OColorTheme.UserColourTextBackColor
        UserColourTextForeColor = OColorTheme.UserColourTextForeColor
        UserColourTextFocusBackColor = OColorTheme.UserColourTextFocusBackColor
        UserColourTextFocusForeColor = OColorTheme.UserColourTextFocusForeColor

        UserColourCheckBoxBackColor = OColorTheme.UserColourCheckBoxBackColor
        UserColourCheckBoxForeColor = OColorTheme.UserColourCheckBoxForeColor

        UserColourOptionButtonBackColor = OColorTheme.UserColourOptionButtonBackColor
        UserColourOptionButtonForeColor = OColorTheme.UserColourOptionButtonForeColor

        UserColourListViewBackColor = OColorTheme.UserColourListViewBackColor
        UserColourListViewForeColor = OColorTheme.UserColourListViewForeColor

        UserColourLabelBackColor = OColorTheme.UserColourLabelBackColor
        UserColourLabelForeColor = OColorTheme.UserColourLabelForeColor

        UserColourBoldBackColor = OColorTheme.UserColourBoldBackColor
        UserColourBoldForeColor = OColorTheme.UserColourBoldForeColor

        UserColourListBackColor = OColorTheme.UserColourListBackColor
        UserColourListForeColor = OColorTheme.UserColourListForeColor

        UserColourGridBackColor = OColorTheme.UserColourGridBackColor
        UserColourGridBackGroundColor = OColorTheme.UserColourGridBackGroundColor

        UserColourGridBackFixedColor = OColorTheme.UserColourGridBackFixedColor
        UserColourGridBackSelectColor = OColorTheme.UserColourGridBackSelectColor
        UserColourGridForeColor = OColorTheme.UserColourGridForeColor
        UserColourGridForeFixedColor = OColorTheme.UserColourGridForeFixedColor
        UserColourGridForeSelectColor = OColorTheme.UserColourGridForeSelectColor


        UserColourGridLineColor = OColorTheme.UserColourGridLineColor
        UserColourGridLineFixedColor = OColorTheme.UserColourGridLineFixedColor
        UserColourGridAlternateRow1Color = OColorTheme.UserColourGridAlternateRow1Color
        UserColourGridAlternateRow2Color = OColorTheme.UserColourGridAlternateRow2Color

        UserColourGridInvBackFixedColor = OColorTheme.UserColourGridInvBackFixedColor
        UserColourGridInvForeFixedColor = OColorTheme.UserColourGridInvForeFixedColor

        UserColourStatusBarBackColor = OColorTheme.UserColourStatusBarBackColor
        UserColourStatusBarForeColor = OColorTheme.UserColourStatusBarForeColor


    End Sub
    ''' <summary>
    ''' Sets the given control's background, then visits its direct children. Panels, GroupBoxes and
    ''' TabControls are themed recursively with the same flags, and a TabControl's pages are reached
    ''' because TabPage derives from Panel. Other containers are not descended into.
    ''' </summary>
    Public Sub SetThemes(ByVal MyFrm As Control, Optional ByVal Apply_TextBox As Boolean = True, Optional ByVal Apply_Button As Boolean = True)

        MyFrm.BackColor = UserColourBackColor

        Dim i As Control

        For Each i In MyFrm.Controls

            If TypeOf i Is Panel Then
                ' The recursive call sets the child container's own BackColor first, so nested
                ' panels take the form colour too.
                SetThemes(i, Apply_TextBox, Apply_Button)
            End If

            If TypeOf i Is GroupBox Then
                SetThemes(i, Apply_TextBox, Apply_Button)
            End If

            If TypeOf i Is TabControl Then
                SetThemes(i, Apply_TextBox, Apply_Button)
            End If

            ' With Apply_Button False, buttons keep their style and colour; only their parent
            ' container's colour changes.
            If Apply_Button = True Then
                If TypeOf i Is Button Then
                    DirectCast(i, Button).FlatStyle = FlatStyle.Flat
                    DirectCast(i, Button).ImageAlign = ContentAlignment.MiddleLeft
                    i.BackColor = UserColourCommandBackColor
                End If
            End If

            If Apply_TextBox = True Then
                ' TextBox and ComboBox share the text colours; with Apply_TextBox False, both are
                ' left untouched.
                If TypeOf i Is TextBox Or TypeOf i Is ComboBox Then
                    i.ForeColor = UserColourTextForeColor
                    i.BackColor = UserColourTextBackColor
                End If
            End If

            ' Grids are styled whatever the two flags are, and their child controls are not
            ' visited.
            If TypeOf i Is DataGridView Then

                Dim G As DataGridView

                G = DirectCast(i, DataGridView)

                ' These single borders replace whatever border styles the grid had before.
                G.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single

                G.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                G.CellBorderStyle = DataGridViewCellBorderStyle.Single

                G.ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
                G.ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor


                G.RowHeadersDefaultCellStyle.BackColor = UserColourLabelBackColor
                G.RowHeadersDefaultCellStyle.ForeColor = UserColourLabelForeColor

                ' Row headers use the label colours both normally and when selected, so selecting
                ' a row leaves its header unchanged.
                G.RowHeadersDefaultCellStyle.SelectionBackColor = UserColourLabelBackColor
                G.RowHeadersDefaultCellStyle.SelectionForeColor = UserColourLabelForeColor

                'Select Color to Display when Same Row is Selected
                G.RowsDefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
                G.RowsDefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor

                ' BackgroundColor fills the part of the grid not covered by rows, separately from
                ' the cell colours.
                G.BackgroundColor = UserColourGridBackGroundColor
                G.GridColor = UserColourGridLineColor

                ' This clears only the local reference; the grid itself is unchanged.
                G = Nothing

            End If

        Next
    End Sub

End Module
