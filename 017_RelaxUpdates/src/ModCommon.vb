' Holds one program-wide colour scheme in public module fields and fills them in SetColor. Nothing
' here applies the colours to any control, so other code must call SetColor before reading the
' fields. Until then the String fields are Nothing and the Color fields are Color.Empty. Several
' grid fields are assigned twice inside SetColor, and only the second assignment survives.
Imports ZendeNo.GlobalModule
Imports ZendeNo
Imports Bp_Panel.App_Interface

Module ModCommon

    ''''' COLOR OPTIONS
    Public UserColourCode As String
    Public UserColourImage As String
    ''' <summary>
    ''' Each Color field is a structure, so until SetColor runs it holds Color.Empty rather than
    ''' Nothing; reading one early gives an empty colour, not an exception.
    ''' </summary>
    Public UserColourBackColor As System.Drawing.Color
    Public UserColourCommandBackColor As System.Drawing.Color
    Public UserColourTextBackColor As System.Drawing.Color
    Public UserColourTextForeColor As System.Drawing.Color
    Public UserColourTextFocusBackColor As System.Drawing.Color
    Public UserColourTextFocusForeColor As System.Drawing.Color
    Public UserColourCheckBoxBackColor As System.Drawing.Color
    Public UserColourCheckBoxForeColor As System.Drawing.Color
    Public UserColourOptionButtonBackColor As System.Drawing.Color
    Public UserColourOptionButtonForeColor As System.Drawing.Color
    Public UserColourListViewBackColor As System.Drawing.Color
    Public UserColourListViewForeColor As System.Drawing.Color
    Public UserColourLabelBackColor As System.Drawing.Color
    Public UserColourLabelForeColor As System.Drawing.Color
    Public UserColourBoldBackColor As System.Drawing.Color
    Public UserColourBoldForeColor As System.Drawing.Color
    Public UserColourListBackColor As System.Drawing.Color
    Public UserColourListForeColor As System.Drawing.Color
    Public UserColourGridBackColor As System.Drawing.Color
    Public UserColourGridBackGroundColor As System.Drawing.Color
    Public UserColourGridBackFixedColor As System.Drawing.Color
    Public UserColourGridBackSelectColor As System.Drawing.Color
    Public UserColourGridForeColor As System.Drawing.Color
    Public UserColourGridForeFixedColor As System.Drawing.Color
    Public UserColourGridForeSelectColor As System.Drawing.Color
    Public UserColourGridLineColor As System.Drawing.Color
    Public UserColourGridLineFixedColor As System.Drawing.Color
    Public UserColourGridAlternateRow1Color As System.Drawing.Color
    Public UserColourGridAlternateRow2Color As System.Drawing.Color
    ''' <summary>
    ''' These two grid fields and the two status bar fields below are not assigned in SetColor, so
    ''' they stay Color.Empty even after it runs.
    ''' </summary>
    Public UserColourGridInvBackFixedColor As System.Drawing.Color
    Public UserColourGridInvForeFixedColor As System.Drawing.Color
    Public UserColourStatusBarBackColor As System.Drawing.Color
    Public UserColourStatusBarForeColor As System.Drawing.Color

    ''' <summary>
    ''' Overwrites every field it touches on each call, so calling it again discards changes other
    ''' code made to those fields; where a field is set twice here, the later line wins.
    ''' </summary>
    Public Sub SetColor()

        ' Only a label for the scheme; nothing in this method picks colours based on it.
        UserColourCode = "Indian Blue"

        ''''''''' DEFAULT COLOR OPTIONS VALUES (WHEN ADDING NEW OBJECTS)
        ''''''''' DOUBLE CLICK ON ModCommon TO MODIFY COLORS IN ORDER TO APPLY CHANGES TO THE PROJECT

        UserColourImage = "Iblue.gif"
        ' The three-argument FromArgb sets alpha to 255, so this yields A=255, R=198, G=226,
        ' B=255; the inner CType to Byte makes an out-of-range channel constant a compile error
        ' instead of wrapping.
        UserColourBackColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourCommandBackColor = System.Drawing.Color.FromArgb(CType(CType(155, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(255, Byte), Integer))
        ' Text boxes get a white background and black text, and the focus pair below changes only
        ' the background, so focused text stays black.
        UserColourTextBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourTextForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        UserColourTextFocusBackColor = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourTextFocusForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        UserColourCheckBoxBackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourCheckBoxForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        UserColourOptionButtonBackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourOptionButtonForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        UserColourListViewBackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourListViewForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        UserColourLabelBackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourLabelForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        ' The bold pair reverses the usual pattern: white text (255,255,255) on a saturated blue
        ' (36,146,255) instead of black on pale blue.
        UserColourBoldBackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourBoldForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourListBackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourListForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        ' The back, background, fixed, select, fixed foreground, select foreground and line
        ' colours set in this block are all reassigned further down, so editing those lines here
        ' has no effect; only the plain grid foreground and the fixed line colour keep these
        ' values.
        UserColourGridBackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourGridBackGroundColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourGridBackFixedColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourGridBackSelectColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(49, Byte), Integer), CType(CType(98, Byte), Integer))
        UserColourGridForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        UserColourGridForeFixedColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        UserColourGridForeSelectColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourGridLineColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourGridLineFixedColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(255, Byte), Integer))
        ' FromWin32 reads the integer as a single Win32 colour value rather than as separate
        ' channels, so these replacements are written differently from the FromArgb lines above,
        ' though they target the same fields.
        UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(16709101)
        UserColourGridBackGroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(11501372)
        UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(8277795)
        UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(-2147483634)
        UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777215)
        ' The grid line colour ends equal to the general back colour (198,226,255) rather than the
        ' paler blue assigned to it earlier.
        UserColourGridLineColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(255, Byte), Integer))
        UserColourGridAlternateRow1Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        ' This value is overwritten two lines below, so the two alternate-row fields end as white
        ' and (223,240,255).
        UserColourGridAlternateRow2Color = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(213, Byte), Integer), CType(CType(255, Byte), Integer))

        UserColourGridAlternateRow2Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(255, Byte), Integer))
    End Sub

End Module
