' Holds one set of colour values for many groups of screen elements, refills that set from a fixed
' palette whenever a theme number is assigned, and paints Windows Forms controls from it on
' request. Assigning UserColourTheme stores the number and runs SetColor at once, and SetColor
' overwrites only the groups that the matching branch assigns. SetThemes later reads the stored
' values at call time and walks a control tree to apply some of them to containers, buttons, text
' inputs and grids. The required order is to set the theme first and call SetThemes after it, then
' call SetThemes again after any later theme change, because nothing repaints on its own. Groups
' that a branch skips carry their values over from earlier themes or from field initializers, so
' the colours on screen depend on the order in which themes were applied.
Imports System.Drawing
Imports System.Windows.Forms
''' <summary>
''' Every field and method here is an instance member, so two instances can hold different themes at
''' once. SetThemes paints only from the instance it is called on, so each caller must use the
''' instance whose theme it actually set.
''' </summary>
Public Class Cls_ColorTheme
    ''' <summary>
    ''' Members carry explicit, non-sequential numbers, and the declaration order is not numeric
    ''' order. Any stored or compared numeric theme value depends on these exact numbers. A new
    ''' member needs an unused number and its own branch in SetColor; without a branch,
    ''' selecting it changes no colour.
    ''' </summary>
    Public Enum Color_Theme
        ''' <summary>
        ''' Because Normal is 10 rather than 0, a theme left at its default never reaches this
        ''' branch. Code that wants these colours must assign Normal or Default_Theme, which also
        ''' stores 10.
        ''' </summary>
        Normal = 10
        ''' <summary>
        ''' Worked example: a stored 7 turns back into Blue_Green through CType(7, Color_Theme), and
        ''' SetColor handles it in the branch that follows Purple. Its number sits between
        ''' Baggy_Green at 6 and Yellow_Green at 8, so its place in this list says nothing about its
        ''' value.
        ''' </summary>
        Blue_Green = 7
        Purple = 11
        Green_N_Orange = 9
        ''' <summary>
        ''' Purple_N_Orange is 17 although it is declared fifth. Code that loops over or sorts these
        ''' numbers meets it just before Black_N_White at 18, not near Purple at 11.
        ''' </summary>
        Purple_N_Orange = 17

        ''' <summary>
        ''' Blue_Purple at 16 and Red_Purple at 15 run in descending order down this block. A number
        ''' saved from one of them must be read back as that number, not as a position in the list.
        ''' </summary>
        Blue_Purple = 16
        Red_Purple = 15
        Red_Orange = 14
        Yellow_Orange = 13
        Yellow_Green = 8
        pink = 12
        ''' <summary>
        ''' Black_N_White at 18 is the highest number below Misc, and Premium_Theme below reuses it.
        ''' Any number added between 19 and 98 must also get its own branch in SetColor before it
        ''' shows any colour.
        ''' </summary>
        Black_N_White = 18

        Dove_Grey = 4
        Baggy_Green = 6
        ''' <summary>
        ''' Setting Misc at 99 leaves 19 to 98 unassigned. A number from that range converts to
        ''' Color_Theme without error and the setter accepts it, but SetColor matches no branch, so
        ''' every colour keeps its current value.
        ''' </summary>
        Misc = 99

        ''' <summary>
        ''' Zero is also the default for any Color_Theme field or variable that was never assigned.
        ''' Such a value therefore compares equal to Indian_Blue and to its aliases Blue and
        ''' BLACK_BLUE.
        ''' </summary>
        Indian_Blue = 0
        Green = 1
        Yellow = 2
        Orange = 3
        Red = 5

        ' Names the programs give their default themes.
        Default_Theme = Normal
        ''' <summary>
        ''' An alias shares its number with an earlier member, so once it is stored it cannot be
        ''' told apart from that member. Premium_Theme and Black_N_White are both 18 and both take
        ''' the Black_N_White branch.
        ''' </summary>
        Premium_Theme = Black_N_White
        ''' <summary>
        ''' BLACK_BLUE is 0, the same value as Indian_Blue and Blue, so SetColor gives it the
        ''' Indian_Blue palette; its name carries no separate colours.
        ''' </summary>
        BLACK_BLUE = Indian_Blue
        Leather = Dove_Grey
        ' The names the back office's theme menu (FrmMain) and Cls_Channel_Partner give them.
        Blue = Indian_Blue
        Gray = Dove_Grey
        ''' <summary>
        ''' Gray and Lighter_Gray both resolve to 4, so the two menu entries give identical colours.
        ''' Making them differ would need a new unused number plus a new SetColor branch, not just a
        ''' change of alias.
        ''' </summary>
        Lighter_Gray = Dove_Grey
        BaggyGreen = Baggy_Green
        ''' <summary>
        ''' Enum.Parse accepts each alias name and returns the shared number. Parsing "BluishGreen"
        ''' gives 7, the same as parsing "Blue_Green", so text saved under either name loads the
        ''' same theme.
        ''' </summary>
        BluishGreen = Blue_Green
        YellowishGreen = Yellow_Green
        GreenAndOrange = Green_N_Orange
        YellowishOrange = Yellow_Orange
        ReddishOrange = Red_Orange
        ReddishPurple = Red_Purple
        BluishPurple = Blue_Purple
        ''' <summary>
        ''' PurpleAndOrange is the last alias, 17. Every alias here points at a member declared
        ''' above it, and none of them adds a number that SetColor has to handle.
        ''' </summary>
        PurpleAndOrange = Purple_N_Orange
    End Enum


    ''' <summary>
    ''' Defaults to 0, which is Indian_Blue. SetColor runs only from the setter, so until
    ''' UserColourTheme is assigned, the colour properties hold their field initializers or
    ''' Color.Empty, not the Indian_Blue palette.
    ''' </summary>
    Private Prop_UserColourTheme As Color_Theme
    ''' <summary>
    ''' Reading returns the last number assigned, even one that matches no branch, so the value read
    ''' back does not prove which palette the colour properties hold. Reading never changes any
    ''' colour.
    ''' </summary>
    Public Property UserColourTheme As Color_Theme
        Get
            Return Prop_UserColourTheme
        End Get
        Set(ByVal value As Color_Theme)
            ' The field must be written before SetColor runs, because SetColor reads the theme
            ' back from this field or through the getter. If the two lines were swapped, each
            ' assignment would apply the previous theme's palette.
            Prop_UserColourTheme = value

            ' SetColor runs on every assignment, even when the value is unchanged. Setting the
            ' theme therefore overwrites any colour property changed by hand since the last
            ' set, but only for the groups that the chosen branch assigns.
            SetColor()
        End Set
    End Property


    ''' <summary>
    ''' Fills the colour properties for Prop_UserColourTheme. Branches assign different subsets.
    ''' Any group a branch does not assign keeps the value left by the previously applied theme,
    ''' or by its field initializer. The same theme can therefore show different colours
    ''' depending on which theme came before it. A theme number matching no branch changes
    ''' nothing.
    ''' </summary>
    Private Sub SetColor()
        ' Normal is the only branch that assigns the Denom, Tender, KeyNum, Stew, Menu,
        ' SubMenu, TableAvail, TableOcu, TablePaym and KitchenNote groups. After Normal has
        ' run once, later themes keep Normal's values for those groups. Before that, these
        ' groups keep their field initializers.
        If Prop_UserColourTheme = Color_Theme.Normal Then

            ' Category tiles use a pair of back colours plus a fore colour, and the button,
            ' function, denom, tender and other tile groups repeat that three-value pattern.
            ' SetThemes reads none of these tile groups, so they take effect only where their
            ' properties are read elsewhere.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(255, 189, 50)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(245, 165, 0)
            ' Color.Black is a named known colour, so the = operator finds it unequal to
            ' Color.FromArgb(0, 0, 0), although both draw the same. Since this branch mixes the
            ' two forms, compare colours with ToArgb when only the drawn value matters.
            Prop_UserColourCategoryForeColor = Color.Black

            Prop_UserColourButtonBackColor1 = Color.FromArgb(17, 121, 24)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(24, 173, 36)
            Prop_UserColourButtonForeColor = Color.White
            ' In Normal the page category back colour repeats category BackColor1 (255,189,50),
            ' and the page item back colour below repeats button BackColor2 (24,173,36). Changing
            ' one of each pair without the other makes them drift apart.
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 189, 50)
            Prop_UserColourPageCategoryForeColor = Color.Black

            Prop_UserColourFunctionBackColor1 = Color.FromArgb(185, 50, 185)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(135, 40, 135)
            Prop_UserColourFunctionForeColor = Color.White

            ' Worked trace: on a new instance, set Purple, then Normal, then Purple again. Denom
            ' BackColor1 starts at its initializer (205,205,205), becomes Normal's (210,105,30),
            ' and stays there after the second Purple, because the Purple branch never writes
            ' Denom.
            Prop_UserColourDenomBackColor1 = Color.FromArgb(210, 105, 30)
            Prop_UserColourDenomBackColor2 = Color.FromArgb(165, 42, 42)
            Prop_UserColourDenomForeColor = Color.White

            Prop_UserColourTenderBackColor1 = Color.FromArgb(255, 153, 0)
            Prop_UserColourTenderBackColor2 = Color.FromArgb(205, 103, 0)
            Prop_UserColourTenderForeColor = Color.White

            ' Normal puts grey first and black second in the KeyNum pair, while the initializers
            ' put black first and grey second. Switching to Normal therefore swaps which end of
            ' the pair is dark.
            Prop_UserColourKeyNumBackColor1 = Color.FromArgb(135, 135, 135)
            Prop_UserColourKeyNumBackColor2 = Color.FromArgb(0, 0, 0)
            Prop_UserColourKeyNumForeColor = Color.White

            ' Stew BackColor1 (185,83,0) is the same value as TableAvail BackColor2 below. The two
            ' are separate lines, so editing one leaves the other unchanged.
            Prop_UserColourStewBackColor1 = Color.FromArgb(185, 83, 0)
            Prop_UserColourStewBackColor2 = Color.FromArgb(145, 43, 0)
            Prop_UserColourStewForeColor = Color.White

            Prop_UserColourMenuBackColor1 = Color.FromArgb(208, 84, 62)
            Prop_UserColourMenuBackColor2 = Color.FromArgb(138, 24, 12)
            Prop_UserColourMenuForeColor = Color.White

            Prop_UserColourSubMenuBackColor1 = Color.FromArgb(167, 53, 124)
            Prop_UserColourSubMenuBackColor2 = Color.FromArgb(90, 39, 55)
            Prop_UserColourSubMenuForeColor = Color.White

            Prop_UserColourPageItemBackColor = Color.FromArgb(24, 173, 36)
            Prop_UserColourPageItemForeColor = Color.White


            ' Normal's ticket top pair is identical to the one written by Indian_Blue, Green,
            ' Yellow, Orange and Red. Switching among those six themes never changes ticket tops;
            ' only the Purple family, pink and Black_N_White turn them green.
            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(0, 49, 98)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(88, 154, 225)
            Prop_UserColourTicketTopForeColor = Color.White

            ' Only this branch gives the available, occupied and payment table states their own
            ' hues. In every other theme these groups keep Normal's values if Normal ran earlier,
            ' or else the one shared initializer pair.
            Prop_UserColourTableAvailBackColor1 = Color.FromArgb(235, 123, 0)
            Prop_UserColourTableAvailBackColor2 = Color.FromArgb(185, 83, 0)
            Prop_UserColourTableAvailForeColor = Color.White

            Prop_UserColourTableOcuBackColor1 = Color.FromArgb(0, 155, 53)
            Prop_UserColourTableOcuBackColor2 = Color.FromArgb(0, 105, 33)
            Prop_UserColourTableOcuForeColor = Color.White

            Prop_UserColourTablePaymBackColor1 = Color.FromArgb(255, 23, 0)
            Prop_UserColourTablePaymBackColor2 = Color.FromArgb(205, 3, 0)
            Prop_UserColourTablePaymForeColor = Color.White

            ' Kitchen notes get blue here, unlike the orange and red table states. No other branch
            ' writes this group, so the blue persists through every later theme change.
            Prop_UserColourKitchenNoteBackColor1 = Color.FromArgb(53, 184, 237)
            Prop_UserColourKitchenNoteBackColor2 = Color.FromArgb(39, 135, 180)
            Prop_UserColourKitchenNoteForeColor = Color.White

            ' Normal and Indian_Blue share this form back colour (198,226,255) but differ in
            ' command colour. Switching between the two themes and calling SetThemes again changes
            ' buttons but not container surfaces.
            Prop_UserColourBackColor = Color.FromArgb(198, 226, 255)
            ' The public setter only stores the value, so assigning through the property here
            ' has the same effect as assigning Prop_UserColourCommandBackColor.
            UserColourCommandBackColor = Color.FromArgb(155, 205, 255)

            ' Every FromArgb theme sets text boxes to white with black text. Only the focus pair,
            ' which reaches Bp_TextBox controls alone, varies from theme to theme.
            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(136, 196, 255)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourOptionButtonBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourListViewBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourLabelBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            ' Normal's bold back (36,146,255) differs from its command colour (155,205,255). Most
            ' later branches reuse the command colour for bold back, so Normal is the exception
            ' when comparing themes.
            Prop_UserColourBoldBackColor = Color.FromArgb(36, 146, 255)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourListBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            ' These grid assignments are followed by a second set below. Where a property is
            ' assigned in both places, the later value is the one kept. GridForeColor and
            ' GridLineFixedColor are assigned only in this first set.
            Prop_UserColourGridBackColor = Color.FromArgb(170, 213, 255)
            ' The first-set values for grid back, background, back fixed, back select, fore fixed,
            ' fore select and line colour are all replaced in the second set before SetColor
            ' returns. Editing them here has no visible effect.
            Prop_UserColourGridBackGroundColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourGridBackFixedColor = Color.FromArgb(85, 170, 255)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(0, 49, 98)
            ' GridForeColor keeps this first-set value, since the second set does not assign it.
            ' SetThemes never reads it, so it affects only code that reads the property directly.
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(170, 213, 255)
            ' GridLineFixedColor also survives from the first set. SetThemes applies only
            ' GridLineColor to DataGridView.GridColor, so this value does not reach grids themed
            ' there.
            Prop_UserColourGridLineFixedColor = Color.FromArgb(170, 213, 255)

            ' ColorTranslator.FromWin32 reads the integer as a Windows COLORREF: red in the
            ' lowest byte, then green, then blue. So 0x0000FF gives pure red and 0xFF0000 pure
            ' blue, the reverse of the usual hex RGB notation. The result always has alpha
            ' 255.
            Prop_UserColourGridBackColor = ColorTranslator.FromWin32(16709101)
            ' A white grid background means the empty area below the last row draws white, not in
            ' the light blue form back colour around the grid.
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridBackFixedColor = ColorTranslator.FromWin32(11501372)
            Prop_UserColourGridBackSelectColor = ColorTranslator.FromWin32(8277795)
            ' A negative value here has its top bit set. FromWin32 reads such a value as a
            ' Windows system-colour index, not as RGB, so this fixed-header text follows the
            ' user's Windows colour scheme.
            Prop_UserColourGridForeFixedColor = ColorTranslator.FromWin32(-2147483634)
            Prop_UserColourGridForeSelectColor = ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridLineColor = Color.FromArgb(198, 226, 255)
            ' SetThemes does not apply either alternate row colour; it sets only selection colours
            ' on RowsDefaultCellStyle. These values matter only where another reader of the
            ' properties uses them.
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(170, 213, 255)
            ' This replaces the AlternateRow2 value assigned on the line above, so only this
            ' later value is kept.
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(223, 240, 255)
        ElseIf UserColourTheme = Color_Theme.Indian_Blue Then
            ' Indian_Blue, Green, Yellow, Orange and Red share one set of category, button,
            ' function, page and ticket colours. They differ only in the back, command, text
            ' and grid groups below.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(160, 180, 255)
            ' Category BackColor2 here (108,126,225) is darker than BackColor1 (160,180,255),
            ' whereas Normal's pair also runs light to dark with (255,189,50) then (245,165,0).
            ' Every branch that writes the category group keeps that light-first order except the
            ' Purple family, which puts the lighter pink second.
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(108, 126, 225)
            Prop_UserColourCategoryForeColor = Color.Black

            ' This family's buttons are dark blue, while Normal's are green. Page items below
            ' still use Normal's green (24,173,36), so in these themes page items and buttons no
            ' longer match.
            Prop_UserColourButtonBackColor1 = Color.FromArgb(0, 39, 78)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(10, 69, 128)
            Prop_UserColourButtonForeColor = Color.White
            ' This grey pair (205,205,205) and (155,155,155) equals the function field
            ' initializers. Every branch that writes the function group uses it except Normal, so
            ' leaving Normal restores the initializer look for function tiles.
            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White

            ' Page category keeps Normal's orange and black text in this family even though
            ' category tiles turn blue. Only the Purple family, pink and Black_N_White change the
            ' page category colours.
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 189, 50)
            Prop_UserColourPageCategoryForeColor = Color.Black
            Prop_UserColourPageItemBackColor = Color.FromArgb(24, 173, 36)
            Prop_UserColourPageItemForeColor = Color.White

            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(0, 49, 98)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(88, 154, 225)
            Prop_UserColourTicketTopForeColor = Color.White

            ' The surface pair for this theme: UserColourBackColor paints forms and containers
            ' in SetThemes, and UserColourCommandBackColor paints buttons.
            Prop_UserColourBackColor = Color.FromArgb(198, 226, 255)
            ' The command colour (5,101,178) is repeated as bold back below. Changing only one of
            ' the two lines makes buttons and bold labels differ.
            UserColourCommandBackColor = Color.FromArgb(5, 101, 178)


            ' The text focus back colour (136,196,255) matches Normal's exactly, so a Bp_TextBox
            ' looks the same on focus under Normal and Indian_Blue.
            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(136, 196, 255)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourOptionButtonBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourListViewBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourLabelBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourBoldBackColor = Color.FromArgb(5, 101, 178)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourListBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            ' Grid group for Indian_Blue. GridBackGroundColor and GridLineColor feed
            ' DataGridView.BackgroundColor and GridColor in SetThemes, so they must stay
            ' opaque and non-empty.
            Prop_UserColourGridBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Column headers get this mid blue with white text from GridForeFixedColor two lines
            ' below. SetThemes pairs the two on ColumnHeadersDefaultCellStyle, so changing one
            ' without the other can leave header text unreadable.
            Prop_UserColourGridBackFixedColor = Color.FromArgb(60, 127, 175)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(35, 79, 126)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            ' Grid lines use the form back colour (198,226,255), and alternate row 2 below uses
            ' (223,240,255), the same value Normal ends with.
            Prop_UserColourGridLineColor = Color.FromArgb(198, 226, 255)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(198, 226, 255)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(223, 240, 255)
        ElseIf UserColourTheme = Color_Theme.Green Then

            ' Green writes the whole shared tile block again, so switching from a Purple-family
            ' theme to Green brings back the blue category tiles and blue buttons. A branch that
            ' skipped this block would leave the pink tiles and red buttons in place.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(160, 180, 255)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(108, 126, 225)
            Prop_UserColourCategoryForeColor = Color.Black

            Prop_UserColourButtonBackColor1 = Color.FromArgb(0, 39, 78)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(10, 69, 128)
            Prop_UserColourButtonForeColor = Color.White
            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White

            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 189, 50)
            Prop_UserColourPageCategoryForeColor = Color.Black
            Prop_UserColourPageItemBackColor = Color.FromArgb(24, 173, 36)
            Prop_UserColourPageItemForeColor = Color.White

            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(0, 49, 98)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(88, 154, 225)
            Prop_UserColourTicketTopForeColor = Color.White

            ' The light back colour reappears as the grid line colour and as alternate row 2,
            ' so grid lines blend into the form background.
            Prop_UserColourBackColor = Color.FromArgb(192, 223, 208)
            ' The command colour (4,164,94) is also Green's bold back. Green_N_Orange does not
            ' reuse it, since that theme takes its command colour from Orange.
            UserColourCommandBackColor = Color.FromArgb(4, 164, 94)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            ' Green's mid tone (100,193,149) fills text focus, check box, option button, list
            ' view, label, list and grid back. Each use is a separate line, so one edit here does
            ' not recolour the others.
            Prop_UserColourTextFocusBackColor = Color.FromArgb(100, 193, 149)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(100, 193, 149)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourOptionButtonBackColor = Color.FromArgb(100, 193, 149)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourListViewBackColor = Color.FromArgb(100, 193, 149)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourLabelBackColor = Color.FromArgb(100, 193, 149)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourBoldBackColor = Color.FromArgb(4, 164, 94)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourListBackColor = Color.FromArgb(100, 193, 149)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourGridBackColor = Color.FromArgb(100, 193, 149)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Green's fixed header (2,134,74) and selection (0,108,59) are copied as literals into
            ' Green_N_Orange's grid. Editing them here does not change that theme.
            Prop_UserColourGridBackFixedColor = Color.FromArgb(2, 134, 74)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(0, 108, 59)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(192, 223, 208)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(192, 223, 208)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            ' Alternate row 2 reuses the back colour (192,223,208), which is also the grid line
            ' colour above.
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(192, 223, 208)
        ElseIf Prop_UserColourTheme = Color_Theme.Yellow Then

            ' Yellow writes the same tile block as Indian_Blue, so its tiles, buttons and ticket
            ' tops are blue whatever the previous theme was.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(160, 180, 255)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(108, 126, 225)
            Prop_UserColourCategoryForeColor = Color.Black

            Prop_UserColourButtonBackColor1 = Color.FromArgb(0, 39, 78)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(10, 69, 128)
            Prop_UserColourButtonForeColor = Color.White
            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White

            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 189, 50)
            Prop_UserColourPageCategoryForeColor = Color.Black
            Prop_UserColourPageItemBackColor = Color.FromArgb(24, 173, 36)
            Prop_UserColourPageItemForeColor = Color.White

            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(0, 49, 98)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(88, 154, 225)
            Prop_UserColourTicketTopForeColor = Color.White

            ' Yellow keeps white bold text on a yellow bold background, unlike the black text
            ' used on the lighter yellow fields.
            Prop_UserColourBackColor = Color.FromArgb(250, 250, 192)
            ' The command colour (255,241,52) is repeated as bold back, where the bold fore colour
            ' is white.
            UserColourCommandBackColor = Color.FromArgb(255, 241, 52)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            ' Yellow's mid tone (252,245,131) serves text focus and the check box, option button,
            ' list view, label, list and grid back colours alike.
            Prop_UserColourTextFocusBackColor = Color.FromArgb(252, 245, 131)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(252, 245, 131)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourOptionButtonBackColor = Color.FromArgb(252, 245, 131)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourListViewBackColor = Color.FromArgb(252, 245, 131)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourLabelBackColor = Color.FromArgb(252, 245, 131)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourBoldBackColor = Color.FromArgb(255, 241, 52)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourListBackColor = Color.FromArgb(252, 245, 131)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourGridBackColor = Color.FromArgb(252, 245, 131)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridBackFixedColor = Color.FromArgb(147, 138, 28)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(91, 86, 17)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            ' Yellow's grid line colour (254,254,240) is not its form back colour (250,250,192).
            ' In Green, Orange and Red the two are equal, while Yellow's alternate row 2 still
            ' uses the back colour.
            Prop_UserColourGridLineColor = Color.FromArgb(254, 254, 240)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(254, 254, 240)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(250, 250, 192)

        ElseIf Prop_UserColourTheme = Color_Theme.Orange Then

            ' Orange's tile block is the Indian_Blue one, unlike Green_N_Orange and
            ' Purple_N_Orange, which share Orange's surfaces but use the Purple family's tiles.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(160, 180, 255)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(108, 126, 225)
            Prop_UserColourCategoryForeColor = Color.Black

            Prop_UserColourButtonBackColor1 = Color.FromArgb(0, 39, 78)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(10, 69, 128)
            Prop_UserColourButtonForeColor = Color.White
            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White

            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 189, 50)
            Prop_UserColourPageCategoryForeColor = Color.Black
            Prop_UserColourPageItemBackColor = Color.FromArgb(24, 173, 36)
            Prop_UserColourPageItemForeColor = Color.White

            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(0, 49, 98)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(88, 154, 225)
            Prop_UserColourTicketTopForeColor = Color.White

            ' Orange's back (251,220,200), command (245,130,37) and mid tone (245,168,113) are
            ' repeated exactly in Green_N_Orange and Purple_N_Orange. Those two differ from Orange
            ' only in the tile block and in the grid back, fixed and select colours.
            Prop_UserColourBackColor = Color.FromArgb(251, 220, 200)
            UserColourCommandBackColor = Color.FromArgb(245, 130, 37)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourOptionButtonBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourListViewBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourLabelBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourBoldBackColor = Color.FromArgb(245, 130, 37)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourListBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourGridBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Fixed headers (193,105,24) sit darker than the mid tone and lighter than the
            ' selection (152,79,16). The same light, mid, fixed, select order runs through the
            ' Indian_Blue family and the two-colour themes.
            Prop_UserColourGridBackFixedColor = Color.FromArgb(193, 105, 24)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(152, 79, 16)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(251, 220, 200)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(251, 220, 200)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(251, 220, 200)

        ElseIf Prop_UserColourTheme = Color_Theme.Red Then

            ' Red shares the Indian_Blue tile block, so a red theme still shows blue category
            ' tiles and dark blue buttons.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(160, 180, 255)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(108, 126, 225)
            Prop_UserColourCategoryForeColor = Color.Black

            Prop_UserColourButtonBackColor1 = Color.FromArgb(0, 39, 78)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(10, 69, 128)
            Prop_UserColourButtonForeColor = Color.White
            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White

            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 189, 50)
            Prop_UserColourPageCategoryForeColor = Color.Black
            Prop_UserColourPageItemBackColor = Color.FromArgb(24, 173, 36)
            Prop_UserColourPageItemForeColor = Color.White

            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(0, 49, 98)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(88, 154, 225)
            Prop_UserColourTicketTopForeColor = Color.White

            ' Red's back (251,210,208) and command (238,27,37) follow the same pattern as Orange.
            ' The command colour is reused as bold back, and the back colour as grid line and
            ' alternate row 2.
            Prop_UserColourBackColor = Color.FromArgb(251, 210, 208)
            UserColourCommandBackColor = Color.FromArgb(238, 27, 37)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(245, 121, 109)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(245, 121, 109)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourOptionButtonBackColor = Color.FromArgb(245, 121, 109)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourListViewBackColor = Color.FromArgb(245, 121, 109)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourLabelBackColor = Color.FromArgb(245, 121, 109)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourBoldBackColor = Color.FromArgb(238, 27, 37)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourListBackColor = Color.FromArgb(245, 121, 109)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourGridBackColor = Color.FromArgb(245, 121, 109)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' The fixed header (184,17,23) is close to the command colour (238,27,37), so header
            ' cells and buttons read as one family.
            Prop_UserColourGridBackFixedColor = Color.FromArgb(184, 17, 23)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(142, 4, 8)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(251, 210, 208)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(251, 210, 208)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(251, 210, 208)

        ElseIf Prop_UserColourTheme = Color_Theme.Purple Then

            ' Purple and every later FromArgb-based two-colour theme through Purple_N_Orange,
            ' plus Black_N_White, share this category, button, page, function and ticket set.
            ' They differ only in the back, command, text and grid groups.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(219, 119, 191)
            ' Category BackColor2 (255,140,220) is the same as the page category back colour
            ' below. This pink pair, red buttons and green ticket tops mark the Purple family, and
            ' switching back to any Indian_Blue-family theme reverts all three.
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(255, 140, 220)
            Prop_UserColourCategoryForeColor = Color.Black

            ' Buttons turn red here, and page items below take button BackColor2 (252,62,65). That
            ' pairing is the same in every Purple-family branch.
            Prop_UserColourButtonBackColor1 = Color.FromArgb(202, 42, 42)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(252, 62, 65)
            Prop_UserColourButtonForeColor = Color.White
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 140, 220)
            ' Page category text is white here but black in Normal and the Indian_Blue family,
            ' while category tile text stays black in every branch that writes it.
            Prop_UserColourPageCategoryForeColor = Color.White

            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White
            Prop_UserColourPageItemBackColor = Color.FromArgb(252, 62, 65)
            Prop_UserColourPageItemForeColor = Color.White

            ' Ticket top BackColor1 (24,173,36) equals Normal's button BackColor2 and the page
            ' item green used by Normal and the Indian_Blue family.
            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(24, 173, 36)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(31, 223, 48)
            Prop_UserColourTicketTopForeColor = Color.White

            Prop_UserColourBackColor = Color.FromArgb(183, 173, 213)
            ' Purple's command colour (89,47,147) is repeated as bold back below, assigned through
            ' the property like the rest of this branch's text group.
            UserColourCommandBackColor = Color.FromArgb(89, 47, 147)

            ' These assign through the public properties instead of the Prop_ fields. The
            ' setters only store, so the result matches the other branches.
            UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            ' Purple's mid tone (126,106,176) fills text focus, check box, option button, list
            ' view, label, list and grid back.
            UserColourTextFocusBackColor = Color.FromArgb(126, 106, 176)
            UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            UserColourCheckBoxBackColor = Color.FromArgb(126, 106, 176)
            UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            UserColourOptionButtonBackColor = Color.FromArgb(126, 106, 176)
            UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            UserColourListViewBackColor = Color.FromArgb(126, 106, 176)
            UserColourListViewForeColor = Color.FromArgb(0, 0, 0)
            UserColourLabelBackColor = Color.FromArgb(126, 106, 176)
            UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            UserColourBoldBackColor = Color.FromArgb(89, 47, 147)
            UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            UserColourListBackColor = Color.FromArgb(126, 106, 176)
            UserColourListForeColor = Color.FromArgb(0, 0, 0)

            ' The Purple grid group is also assigned through properties. These feed the same
            ' fields that SetThemes reads.
            UserColourGridBackColor = Color.FromArgb(126, 106, 176)
            UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Here the selection (128,100,128) is lighter than the fixed header (100,0,100). In
            ' the two-colour themes that follow, selection is the darker of the two.
            UserColourGridBackFixedColor = Color.FromArgb(100, 0, 100)
            UserColourGridBackSelectColor = Color.FromArgb(128, 100, 128)
            UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            UserColourGridLineColor = Color.FromArgb(183, 173, 213)
            UserColourGridLineFixedColor = Color.FromArgb(183, 173, 213)
            UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            UserColourGridAlternateRow2Color = Color.FromArgb(183, 173, 213)
        ElseIf Prop_UserColourTheme = Color_Theme.Blue_Green Then

            ' Blue_Green repeats Purple's tile block line for line, so its tiles and buttons are
            ' pink and red whatever theme came before.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(219, 119, 191)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(255, 140, 220)
            Prop_UserColourCategoryForeColor = Color.Black

            Prop_UserColourButtonBackColor1 = Color.FromArgb(202, 42, 42)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(252, 62, 65)
            Prop_UserColourButtonForeColor = Color.White
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 140, 220)
            Prop_UserColourPageCategoryForeColor = Color.White

            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White
            Prop_UserColourPageItemBackColor = Color.FromArgb(252, 62, 65)
            Prop_UserColourPageItemForeColor = Color.White

            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(24, 173, 36)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(31, 223, 48)
            Prop_UserColourTicketTopForeColor = Color.White

            ' From here on each two-colour theme follows one pattern: a light back colour
            ' reused for grid lines and alternate row 2, a mid tone for labels, lists and text
            ' focus, and a strong command colour reused as the bold back colour.
            Prop_UserColourBackColor = Color.FromArgb(188, 228, 230)
            ' The command colour (2,172,172) becomes the bold back colour, following the pattern
            ' described above.
            UserColourCommandBackColor = Color.FromArgb(2, 172, 172)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            ' The mid tone (86,196,197) fills text focus and the check box, option button, list
            ' view, label, list and grid back colours.
            Prop_UserColourTextFocusBackColor = Color.FromArgb(86, 196, 197)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(86, 196, 197)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourOptionButtonBackColor = Color.FromArgb(86, 196, 197)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourListViewBackColor = Color.FromArgb(86, 196, 197)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourLabelBackColor = Color.FromArgb(86, 196, 197)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourBoldBackColor = Color.FromArgb(2, 172, 172)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourListBackColor = Color.FromArgb(86, 196, 197)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourGridBackColor = Color.FromArgb(86, 196, 197)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Fixed header (2,137,136) and selection (1,110,111) are two darker steps of the
            ' command colour. Selection is the darkest, so selected rows stand out from headers.
            Prop_UserColourGridBackFixedColor = Color.FromArgb(2, 137, 136)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(1, 110, 111)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(188, 228, 230)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(188, 228, 230)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(188, 228, 230)
        ElseIf Prop_UserColourTheme = Color_Theme.Yellow_Green Then

            ' Yellow_Green carries the Purple-family tile block. Its own colours begin at the back
            ' colour.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(219, 119, 191)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(255, 140, 220)
            Prop_UserColourCategoryForeColor = Color.Black

            Prop_UserColourButtonBackColor1 = Color.FromArgb(202, 42, 42)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(252, 62, 65)
            Prop_UserColourButtonForeColor = Color.White
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 140, 220)
            Prop_UserColourPageCategoryForeColor = Color.White

            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White
            Prop_UserColourPageItemBackColor = Color.FromArgb(252, 62, 65)
            Prop_UserColourPageItemForeColor = Color.White

            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(24, 173, 36)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(31, 223, 48)
            Prop_UserColourTicketTopForeColor = Color.White

            Prop_UserColourBackColor = Color.FromArgb(225, 237, 215)
            ' Back (225,237,215), command (111,190,67) and the mid tone below follow the light,
            ' strong, mid pattern. The command colour is repeated as bold back.
            UserColourCommandBackColor = Color.FromArgb(111, 190, 67)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(172, 214, 138)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(172, 214, 138)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourOptionButtonBackColor = Color.FromArgb(172, 214, 138)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourListViewBackColor = Color.FromArgb(172, 214, 138)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourLabelBackColor = Color.FromArgb(172, 214, 138)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourBoldBackColor = Color.FromArgb(111, 190, 67)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourListBackColor = Color.FromArgb(172, 214, 138)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourGridBackColor = Color.FromArgb(172, 214, 138)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Fixed header (85,152,52) and selection (63,120,41) are darker greens, again with
            ' selection darkest.
            Prop_UserColourGridBackFixedColor = Color.FromArgb(85, 152, 52)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(63, 120, 41)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(225, 237, 215)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(225, 237, 215)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(225, 237, 215)
        ElseIf Prop_UserColourTheme = Color_Theme.Yellow_Orange Then

            ' Yellow_Orange shares the Purple-family tile block, so category tiles are pink and
            ' buttons red in this theme too.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(219, 119, 191)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(255, 140, 220)
            Prop_UserColourCategoryForeColor = Color.Black

            Prop_UserColourButtonBackColor1 = Color.FromArgb(202, 42, 42)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(252, 62, 65)
            Prop_UserColourButtonForeColor = Color.White
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 140, 220)
            Prop_UserColourPageCategoryForeColor = Color.White

            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White
            Prop_UserColourPageItemBackColor = Color.FromArgb(252, 62, 65)
            Prop_UserColourPageItemForeColor = Color.White

            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(24, 173, 36)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(31, 223, 48)
            Prop_UserColourTicketTopForeColor = Color.White

            ' Back (255,227,203) and command (248,165,38) follow the same pattern. The back colour
            ' returns as grid line and alternate row 2.
            Prop_UserColourBackColor = Color.FromArgb(255, 227, 203)
            UserColourCommandBackColor = Color.FromArgb(248, 165, 38)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(252, 199, 119)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(252, 199, 119)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourOptionButtonBackColor = Color.FromArgb(252, 199, 119)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourListViewBackColor = Color.FromArgb(252, 199, 119)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourLabelBackColor = Color.FromArgb(252, 199, 119)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourBoldBackColor = Color.FromArgb(248, 165, 38)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourListBackColor = Color.FromArgb(252, 199, 119)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourGridBackColor = Color.FromArgb(252, 199, 119)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Fixed header (193,130,27) and selection (154,103,19) darken the command colour in
            ' two steps.
            Prop_UserColourGridBackFixedColor = Color.FromArgb(193, 130, 27)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(154, 103, 19)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(255, 227, 203)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(255, 227, 203)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(255, 227, 203)
        ElseIf Prop_UserColourTheme = Color_Theme.Red_Orange Then

            ' Red_Orange shares the Purple-family tile block, so its distinct colours start at the
            ' back colour.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(219, 119, 191)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(255, 140, 220)
            Prop_UserColourCategoryForeColor = Color.Black

            Prop_UserColourButtonBackColor1 = Color.FromArgb(202, 42, 42)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(252, 62, 65)
            Prop_UserColourButtonForeColor = Color.White
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 140, 220)
            Prop_UserColourPageCategoryForeColor = Color.White

            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White
            Prop_UserColourPageItemBackColor = Color.FromArgb(252, 62, 65)
            Prop_UserColourPageItemForeColor = Color.White

            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(24, 173, 36)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(31, 223, 48)
            Prop_UserColourTicketTopForeColor = Color.White

            ' Back (253,207,192) and command (237,64,60). The command colour is reused as bold
            ' back below.
            Prop_UserColourBackColor = Color.FromArgb(253, 207, 192)
            UserColourCommandBackColor = Color.FromArgb(237, 64, 60)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(243, 141, 116)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(243, 141, 116)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourOptionButtonBackColor = Color.FromArgb(243, 141, 116)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourListViewBackColor = Color.FromArgb(243, 141, 116)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourLabelBackColor = Color.FromArgb(243, 141, 116)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourBoldBackColor = Color.FromArgb(237, 64, 60)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourListBackColor = Color.FromArgb(243, 141, 116)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourGridBackColor = Color.FromArgb(243, 141, 116)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Fixed header (187,48,45) and selection (151,45,29) continue the two-step darkening
            ' used in the other two-colour themes.
            Prop_UserColourGridBackFixedColor = Color.FromArgb(187, 48, 45)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(151, 45, 29)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(253, 207, 192)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(253, 207, 192)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(253, 207, 192)
        ElseIf Prop_UserColourTheme = Color_Theme.Red_Purple Then

            ' Red_Purple shares the Purple-family tile block, so its distinct colours start at the
            ' back colour.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(219, 119, 191)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(255, 140, 220)
            Prop_UserColourCategoryForeColor = Color.Black

            Prop_UserColourButtonBackColor1 = Color.FromArgb(202, 42, 42)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(252, 62, 65)
            Prop_UserColourButtonForeColor = Color.White
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 140, 220)
            Prop_UserColourPageCategoryForeColor = Color.White

            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White
            Prop_UserColourPageItemBackColor = Color.FromArgb(252, 62, 65)
            Prop_UserColourPageItemForeColor = Color.White

            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(24, 173, 36)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(31, 223, 48)
            Prop_UserColourTicketTopForeColor = Color.White

            ' Back (224,205,227) and command (163,33,141). The back colour returns as grid line
            ' and alternate row 2.
            Prop_UserColourBackColor = Color.FromArgb(224, 205, 227)
            UserColourCommandBackColor = Color.FromArgb(163, 33, 141)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            ' The focus back (188,124,180) is also the check box, list and grid back colour. Only
            ' the focus fore colour on the next line differs from the usual black.
            Prop_UserColourTextFocusBackColor = Color.FromArgb(188, 124, 180)
            ' Red_Purple and Blue_Purple give focused text white on a dark focus colour. The
            ' other themes keep focused text black.
            Prop_UserColourTextFocusForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(188, 124, 180)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourOptionButtonBackColor = Color.FromArgb(188, 124, 180)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourListViewBackColor = Color.FromArgb(188, 124, 180)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourLabelBackColor = Color.FromArgb(188, 124, 180)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourBoldBackColor = Color.FromArgb(163, 33, 141)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourListBackColor = Color.FromArgb(188, 124, 180)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourGridBackColor = Color.FromArgb(188, 124, 180)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Fixed header (129,13,112) and selection (104,1,90) are the two darker purples, with
            ' selection darkest.
            Prop_UserColourGridBackFixedColor = Color.FromArgb(129, 13, 112)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(104, 1, 90)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(224, 205, 227)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(224, 205, 227)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(224, 205, 227)
        ElseIf Prop_UserColourTheme = Color_Theme.Blue_Purple Then

            ' Blue_Purple shares the Purple-family tile block, so its distinct colours start at
            ' the back colour.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(219, 119, 191)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(255, 140, 220)
            Prop_UserColourCategoryForeColor = Color.Black

            Prop_UserColourButtonBackColor1 = Color.FromArgb(202, 42, 42)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(252, 62, 65)
            Prop_UserColourButtonForeColor = Color.White
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 140, 220)
            Prop_UserColourPageCategoryForeColor = Color.White

            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White
            Prop_UserColourPageItemBackColor = Color.FromArgb(252, 62, 65)
            Prop_UserColourPageItemForeColor = Color.White

            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(24, 173, 36)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(31, 223, 48)
            Prop_UserColourTicketTopForeColor = Color.White

            ' Blue_Purple's back colour (138,146,198) is darker than that of any other two-colour
            ' theme. It also serves as grid line and alternate row 2 colour, so those draw darker
            ' than in the other themes.
            Prop_UserColourBackColor = Color.FromArgb(138, 146, 198)
            UserColourCommandBackColor = Color.FromArgb(33, 64, 154)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(86, 99, 175)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(86, 99, 175)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourOptionButtonBackColor = Color.FromArgb(86, 99, 175)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourListViewBackColor = Color.FromArgb(86, 99, 175)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourLabelBackColor = Color.FromArgb(86, 99, 175)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourBoldBackColor = Color.FromArgb(33, 64, 154)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourListBackColor = Color.FromArgb(86, 99, 175)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourGridBackColor = Color.FromArgb(86, 99, 175)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Fixed header (23,46,124) and selection (8,28,99) darken the command colour
            ' (33,64,154).
            Prop_UserColourGridBackFixedColor = Color.FromArgb(23, 46, 124)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(8, 28, 99)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(138, 146, 198)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(138, 146, 198)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(138, 146, 198)
        ElseIf Prop_UserColourTheme = Color_Theme.Green_N_Orange Then

            ' Green_N_Orange uses the Purple-family tile block, unlike Orange, whose surface
            ' colours it otherwise copies.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(219, 119, 191)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(255, 140, 220)
            Prop_UserColourCategoryForeColor = Color.Black

            Prop_UserColourButtonBackColor1 = Color.FromArgb(202, 42, 42)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(252, 62, 65)
            Prop_UserColourButtonForeColor = Color.White
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 140, 220)
            Prop_UserColourPageCategoryForeColor = Color.White

            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White
            Prop_UserColourPageItemBackColor = Color.FromArgb(252, 62, 65)
            Prop_UserColourPageItemForeColor = Color.White

            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(24, 173, 36)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(31, 223, 48)
            Prop_UserColourTicketTopForeColor = Color.White

            ' These back and command values are Orange's exactly. Editing Orange's lines does not
            ' change them, because each branch holds its own literals.
            Prop_UserColourBackColor = Color.FromArgb(251, 220, 200)
            UserColourCommandBackColor = Color.FromArgb(245, 130, 37)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourOptionButtonBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourListViewBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourLabelBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourBoldBackColor = Color.FromArgb(245, 130, 37)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourListBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            ' Green_N_Orange takes its grid back, fixed and select colours from the green set,
            ' while lines and alternate rows use the orange back colour.
            Prop_UserColourGridBackColor = Color.FromArgb(192, 223, 209)
            ' The grid background is white, as in every FromArgb theme, which keeps
            ' DataGridView.BackgroundColor opaque.
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Fixed (2,134,74) and selection (0,108,59) are the same literals as Green's grid,
            ' while the lines below use Orange's back colour.
            Prop_UserColourGridBackFixedColor = Color.FromArgb(2, 134, 74)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(0, 108, 59)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(251, 220, 200)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(251, 220, 200)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(251, 220, 200)
        ElseIf Prop_UserColourTheme = Color_Theme.Purple_N_Orange Then

            ' Purple_N_Orange shares the Purple-family tile block and, below, Orange's surface and
            ' text colours.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(219, 119, 191)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(255, 140, 220)
            Prop_UserColourCategoryForeColor = Color.Black

            Prop_UserColourButtonBackColor1 = Color.FromArgb(202, 42, 42)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(252, 62, 65)
            Prop_UserColourButtonForeColor = Color.White
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 140, 220)
            Prop_UserColourPageCategoryForeColor = Color.White

            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White
            Prop_UserColourPageItemBackColor = Color.FromArgb(252, 62, 65)
            Prop_UserColourPageItemForeColor = Color.White

            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(24, 173, 36)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(31, 223, 48)
            Prop_UserColourTicketTopForeColor = Color.White

            ' As in Green_N_Orange, back and command are Orange's values, held as separate
            ' literals.
            Prop_UserColourBackColor = Color.FromArgb(251, 220, 200)
            UserColourCommandBackColor = Color.FromArgb(245, 130, 37)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourOptionButtonBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourListViewBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourLabelBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourBoldBackColor = Color.FromArgb(245, 130, 37)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourListBackColor = Color.FromArgb(245, 168, 113)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            ' Purple_N_Orange does the same with purple grid colours over the orange back,
            ' line and alternate-row colours.
            Prop_UserColourGridBackColor = Color.FromArgb(183, 173, 213)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Fixed header (73,29,118) and selection (56,8,91) are this theme's own purples, not
            ' Purple's (100,0,100) and (128,100,128). The grid back above (183,173,213) does match
            ' Purple's back colour.
            Prop_UserColourGridBackFixedColor = Color.FromArgb(73, 29, 118)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(56, 8, 91)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(251, 220, 200)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(251, 220, 200)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(251, 220, 200)
        ElseIf Prop_UserColourTheme = Color_Theme.pink Then

            ' Pink's back, command, text and grid groups take its own category pinks: the light
            ' one for labels, lists and grid back, the deep one for commands and bold labels.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(254, 121, 122)
            ' Category BackColor2 (254,167,175) reappears as pink's page category back, text
            ' focus, label, list and grid back. Category BackColor1 reappears as command and bold
            ' back.
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(254, 167, 175)
            Prop_UserColourCategoryForeColor = Color.Black

            ' Pink is the only branch with teal buttons. Page items below use button BackColor2
            ' (47,208,177), the same pairing as in the Purple family.
            Prop_UserColourButtonBackColor1 = Color.FromArgb(32, 158, 157)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(47, 208, 177)
            ' Pink's button text is black, while every other branch that writes the button group
            ' uses white.
            Prop_UserColourButtonForeColor = Color.Black
            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White
            ' Page category text is white on the lighter pink, while category tile text on the
            ' same pinks is black.
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(254, 167, 175)
            Prop_UserColourPageCategoryForeColor = Color.White

            Prop_UserColourPageItemBackColor = Color.FromArgb(47, 208, 177)
            Prop_UserColourPageItemForeColor = Color.White

            ' Ticket tops stay the Purple family's green pair, so pink differs from that family
            ' only in tiles, buttons, page colours and the surface groups.
            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(24, 173, 36)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(31, 223, 48)
            Prop_UserColourTicketTopForeColor = Color.White

            Prop_UserColourBackColor = Color.FromArgb(255, 221, 225)
            UserColourCommandBackColor = Color.FromArgb(254, 121, 122)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(254, 167, 175)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(254, 167, 175)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourOptionButtonBackColor = Color.FromArgb(254, 167, 175)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourListViewBackColor = Color.FromArgb(254, 167, 175)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourLabelBackColor = Color.FromArgb(254, 167, 175)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourBoldBackColor = Color.FromArgb(254, 121, 122)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourListBackColor = Color.FromArgb(254, 167, 175)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourGridBackColor = Color.FromArgb(254, 167, 175)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Fixed header (214,61,92) and selection (178,31,66) are deeper pinks than the command
            ' colour, so header and selection cells stand apart from buttons.
            Prop_UserColourGridBackFixedColor = Color.FromArgb(214, 61, 92)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(178, 31, 66)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(255, 221, 225)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(255, 221, 225)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(255, 221, 225)
        ElseIf Prop_UserColourTheme = Color_Theme.Dove_Grey Then
            ' Dove_Grey, Baggy_Green and Misc assign only the back, command, text, label, list
            ' and grid groups, using COLORREF integers. Category, button, page and ticket
            ' colours keep whatever an earlier theme set.
            Prop_UserColourBackColor = ColorTranslator.FromWin32(15789545)
            ' The field is assigned directly here, whereas other branches go through the
            ' property. The result is identical.
            Prop_UserColourCommandBackColor = ColorTranslator.FromWin32(14209223)

            ' Neither integer here has its top bit set, so FromWin32 reads both as RGB values, not
            ' as system-colour indices.
            Prop_UserColourTextBackColor = ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = ColorTranslator.FromWin32(0)
            ' Focus colours in this branch are plain RGB, unlike the COLORREF values around
            ' them.
            Prop_UserColourTextFocusBackColor = Color.FromArgb(163, 180, 192)
            ' Text focus fore is black, as in every branch except Red_Purple and Blue_Purple.
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            ' This integer is also the form back colour, and it is reused for option buttons, list
            ' views, labels, lists, grid back, grid lines and alternate row 2. Changing the
            ' surface look means editing each of those lines.
            Prop_UserColourCheckBoxBackColor = ColorTranslator.FromWin32(15789545)
            Prop_UserColourCheckBoxForeColor = ColorTranslator.FromWin32(0)
            Prop_UserColourOptionButtonBackColor = ColorTranslator.FromWin32(15789545)
            Prop_UserColourOptionButtonForeColor = ColorTranslator.FromWin32(0)
            Prop_UserColourListViewBackColor = ColorTranslator.FromWin32(15789545)
            Prop_UserColourListViewForeColor = ColorTranslator.FromWin32(0)
            Prop_UserColourLabelBackColor = ColorTranslator.FromWin32(15789545)
            Prop_UserColourLabelForeColor = ColorTranslator.FromWin32(0)
            ' Bold back and grid selection share one integer, so bold labels and selected grid
            ' cells draw the same colour.
            Prop_UserColourBoldBackColor = ColorTranslator.FromWin32(9073241)
            Prop_UserColourBoldForeColor = ColorTranslator.FromWin32(16777215)
            Prop_UserColourListBackColor = ColorTranslator.FromWin32(15789545)
            Prop_UserColourListForeColor = ColorTranslator.FromWin32(0)

            Prop_UserColourGridBackColor = ColorTranslator.FromWin32(15789545)
            Prop_UserColourGridBackGroundColor = ColorTranslator.FromWin32(16777215)
            ' The fixed header value differs from both the back and the selection integers. It is
            ' the only grid colour in this branch used nowhere else.
            Prop_UserColourGridBackFixedColor = ColorTranslator.FromWin32(11706769)
            Prop_UserColourGridBackSelectColor = ColorTranslator.FromWin32(9073241)
            Prop_UserColourGridForeColor = ColorTranslator.FromWin32(0)
            Prop_UserColourGridForeFixedColor = ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridForeSelectColor = ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridLineColor = ColorTranslator.FromWin32(15789545)
            Prop_UserColourGridLineFixedColor = ColorTranslator.FromWin32(15789545)
            Prop_UserColourGridAlternateRow1Color = ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridAlternateRow2Color = ColorTranslator.FromWin32(15789545)
        ElseIf Prop_UserColourTheme = Color_Theme.Baggy_Green Then
            ' Baggy_Green follows the Dove_Grey layout: one light value is reused for labels,
            ' lists, check boxes, grid lines and alternate row 2, and one darker value serves
            ' as both bold back and grid selection.
            Prop_UserColourBackColor = ColorTranslator.FromWin32(13817292)
            ' Baggy_Green writes the command field directly, as Dove_Grey does, and the setter
            ' would store the same value anyway.
            Prop_UserColourCommandBackColor = ColorTranslator.FromWin32(10922907)

            Prop_UserColourTextBackColor = ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = ColorTranslator.FromWin32(0)
            ' Like Dove_Grey, the focus pair here uses FromArgb, while the colours around it use
            ' COLORREF integers.
            Prop_UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourCheckBoxBackColor = ColorTranslator.FromWin32(13817292)
            Prop_UserColourCheckBoxForeColor = ColorTranslator.FromWin32(0)
            Prop_UserColourOptionButtonBackColor = ColorTranslator.FromWin32(13817292)
            Prop_UserColourOptionButtonForeColor = ColorTranslator.FromWin32(0)
            Prop_UserColourListViewBackColor = ColorTranslator.FromWin32(13817292)
            Prop_UserColourListViewForeColor = ColorTranslator.FromWin32(0)
            Prop_UserColourLabelBackColor = ColorTranslator.FromWin32(13817292)
            Prop_UserColourLabelForeColor = ColorTranslator.FromWin32(0)
            ' Bold back reappears as grid selection below, and its white fore colour matches the
            ' grid's fixed and selected text.
            Prop_UserColourBoldBackColor = ColorTranslator.FromWin32(4937269)
            Prop_UserColourBoldForeColor = ColorTranslator.FromWin32(16777215)
            Prop_UserColourListBackColor = ColorTranslator.FromWin32(13817292)
            Prop_UserColourListForeColor = ColorTranslator.FromWin32(0)

            Prop_UserColourGridBackColor = ColorTranslator.FromWin32(13817292)
            Prop_UserColourGridBackGroundColor = ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridBackFixedColor = ColorTranslator.FromWin32(7897448)
            Prop_UserColourGridBackSelectColor = ColorTranslator.FromWin32(4937269)
            Prop_UserColourGridForeColor = ColorTranslator.FromWin32(0)
            Prop_UserColourGridForeFixedColor = ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridForeSelectColor = ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridLineColor = ColorTranslator.FromWin32(13817292)
            Prop_UserColourGridLineFixedColor = ColorTranslator.FromWin32(13817292)
            Prop_UserColourGridAlternateRow1Color = ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridAlternateRow2Color = ColorTranslator.FromWin32(13817292)
        ElseIf Prop_UserColourTheme = Color_Theme.Misc Then

            ' Misc's back integer is reused for check boxes, option buttons, list views, labels,
            ' lists and the grid background. Its command integer reappears as GridLineFixedColor.
            Prop_UserColourBackColor = ColorTranslator.FromWin32(14737632)
            Prop_UserColourCommandBackColor = ColorTranslator.FromWin32(12632256)

            ' Both text values here are system-colour indices (top bit set), so Misc text
            ' boxes follow the Windows colour scheme instead of fixed RGB.
            Prop_UserColourTextBackColor = ColorTranslator.FromWin32(-2147483634)
            ' The grid fore colour below uses this same index, so grid text and text-box text
            ' follow the same Windows setting.
            Prop_UserColourTextForeColor = ColorTranslator.FromWin32(-2147483640)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(211, 180, 180)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourCheckBoxBackColor = ColorTranslator.FromWin32(14737632)
            Prop_UserColourCheckBoxForeColor = ColorTranslator.FromWin32(0)
            Prop_UserColourOptionButtonBackColor = ColorTranslator.FromWin32(14737632)
            Prop_UserColourOptionButtonForeColor = ColorTranslator.FromWin32(0)
            Prop_UserColourListViewBackColor = ColorTranslator.FromWin32(14737632)
            Prop_UserColourListViewForeColor = ColorTranslator.FromWin32(0)
            Prop_UserColourLabelBackColor = ColorTranslator.FromWin32(14737632)
            Prop_UserColourLabelForeColor = ColorTranslator.FromWin32(0)
            Prop_UserColourBoldBackColor = ColorTranslator.FromWin32(128)
            Prop_UserColourBoldForeColor = ColorTranslator.FromWin32(16777215)
            Prop_UserColourListBackColor = ColorTranslator.FromWin32(14737632)
            Prop_UserColourListForeColor = ColorTranslator.FromWin32(0)

            ' Grid back and alternate row 1 use the same system-colour index as the text back
            ' colour above, so grid cells match text boxes under any Windows scheme.
            Prop_UserColourGridBackColor = ColorTranslator.FromWin32(-2147483634)
            Prop_UserColourGridBackGroundColor = ColorTranslator.FromWin32(14737632)
            Prop_UserColourGridBackFixedColor = ColorTranslator.FromWin32(49344)
            Prop_UserColourGridBackSelectColor = ColorTranslator.FromWin32(100)
            Prop_UserColourGridForeColor = ColorTranslator.FromWin32(-2147483640)
            Prop_UserColourGridForeFixedColor = ColorTranslator.FromWin32(0)
            Prop_UserColourGridForeSelectColor = ColorTranslator.FromWin32(16777210)
            Prop_UserColourGridLineColor = ColorTranslator.FromWin32(-1)
            Prop_UserColourGridLineFixedColor = ColorTranslator.FromWin32(12632256)
            Prop_UserColourGridAlternateRow1Color = ColorTranslator.FromWin32(-2147483634)
            Prop_UserColourGridAlternateRow2Color = ColorTranslator.FromWin32(15465215)

        ElseIf Prop_UserColourTheme = Color_Theme.Black_N_White Then

            ' Black_N_White keeps the Purple family's coloured tiles, buttons and ticket tops.
            ' Only the surface, text and grid groups are grey.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(219, 119, 191)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(255, 140, 220)
            Prop_UserColourCategoryForeColor = Color.Black

            Prop_UserColourButtonBackColor1 = Color.FromArgb(202, 42, 42)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(252, 62, 65)
            Prop_UserColourButtonForeColor = Color.White
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 140, 220)
            Prop_UserColourPageCategoryForeColor = Color.White

            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White
            Prop_UserColourPageItemBackColor = Color.FromArgb(252, 62, 65)
            Prop_UserColourPageItemForeColor = Color.White

            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(24, 173, 36)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(31, 223, 48)
            Prop_UserColourTicketTopForeColor = Color.White

            ' Black_N_White paints forms pure white. Grid lines are also white, so the cell
            ' grid shows mainly through the alternate row colour.
            Prop_UserColourBackColor = Color.FromArgb(255, 255, 255)
            ' The command grey (164,173,179) differs from the bold back (179,179,179), unlike most
            ' FromArgb themes, where the two are equal.
            UserColourCommandBackColor = Color.FromArgb(164, 173, 179)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            ' The focus back (249,252,255) is nearly white, so a focused Bp_TextBox barely changes
            ' from its white unfocused state.
            Prop_UserColourTextFocusBackColor = Color.FromArgb(249, 252, 255)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(242, 242, 242)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourOptionButtonBackColor = Color.FromArgb(242, 242, 242)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourListViewBackColor = Color.FromArgb(242, 242, 242)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourLabelBackColor = Color.FromArgb(242, 242, 242)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourBoldBackColor = Color.FromArgb(179, 179, 179)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourListBackColor = Color.FromArgb(242, 242, 242)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            ' The grid back (228,225,228) is the only slightly tinted grey in this branch.
            ' Alternate row 2 below is a neutral (240,240,240).
            Prop_UserColourGridBackColor = Color.FromArgb(228, 225, 228)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Dark headers (75,75,75) and selection (90,90,90) carry white text from the fore
            ' fixed and fore select colours below.
            Prop_UserColourGridBackFixedColor = Color.FromArgb(75, 75, 75)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(90, 90, 90)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(240, 240, 240)
        End If
    End Sub
#Region "COLORS"
    'UserColour
    '------------------------------------------------------------------------------------------------------------------------

    Private Prop_UserColourBackColor As Color
    ''' <summary>
    ''' Every colour property below is a plain stored value. A setter repaints nothing and does
    ''' not touch UserColourTheme; the change shows only on the next SetThemes call or wherever
    ''' other code reads it.
    ''' </summary>
    Public Property UserColourBackColor As Color
        Get
            Return Prop_UserColourBackColor
        End Get
        Set(ByVal value As Color)
            ' Stores any Color as given. SetThemes assigns this value to every container it
            ' visits, and Control.BackColor throws ArgumentException for a colour with alpha below
            ' 255 on controls that do not support transparent backs, forms among them.
            Prop_UserColourBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes paints every Button with this colour when Apply_Button is True.
    ''' </summary>
    Private Prop_UserColourCommandBackColor As Color
    ''' <summary>
    ''' Assigning this inside SetColor goes through this setter, which only stores the value, so the
    ''' effect equals writing the field.
    ''' </summary>
    Public Property UserColourCommandBackColor As Color
        Get
            Return Prop_UserColourCommandBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourCommandBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes applies this text pair to both TextBox and ComboBox when Apply_TextBox is
    ''' True.
    ''' </summary>
    Private Prop_UserColourTextBackColor As Color
    ''' <summary>
    ''' In Misc this holds a system-colour index, so text boxes themed with it keep following the
    ''' Windows colour scheme.
    ''' </summary>
    Public Property UserColourTextBackColor As Color
        Get
            Return Prop_UserColourTextBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTextBackColor = value
        End Set
    End Property

    Private Prop_UserColourTextForeColor As Color
    ''' <summary>
    ''' Applied as ForeColor on TextBox and ComboBox and copied to Bp_TextBox.TextForeColor. It is
    ''' black in every FromArgb branch.
    ''' </summary>
    Public Property UserColourTextForeColor As Color
        Get
            Return Prop_UserColourTextForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTextForeColor = value
        End Set
    End Property
    ''' <summary>
    ''' The focus pair reaches only Bp_TextBox controls, through TextFocusbackColor and
    ''' TextFocusForeColor.
    ''' </summary>
    Private Prop_UserColourTextFocusBackColor As Color
    Public Property UserColourTextFocusBackColor As Color
        Get
            Return Prop_UserColourTextFocusBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTextFocusBackColor = value
        End Set
    End Property
    Private Prop_UserColourTextFocusForeColor As Color
    Public Property UserColourTextFocusForeColor As Color
        Get
            Return Prop_UserColourTextFocusForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTextFocusForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes never reads the check box, option button or list view pairs. Check boxes and
    ''' option buttons on a themed form take their back colour from the container's
    ''' UserColourBackColor through inheritance instead.
    ''' </summary>
    Private Prop_UserColourCheckBoxBackColor As Color
    Public Property UserColourCheckBoxBackColor As Color
        Get
            Return Prop_UserColourCheckBoxBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourCheckBoxBackColor = value
        End Set
    End Property

    Private Prop_UserColourCheckBoxForeColor As Color
    Public Property UserColourCheckBoxForeColor As Color
        Get
            Return Prop_UserColourCheckBoxForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourCheckBoxForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Stored only; SetThemes does not apply it. In each branch that writes it, the value matches
    ''' the check box back colour.
    ''' </summary>
    Private Prop_UserColourOptionButtonBackColor As Color
    Public Property UserColourOptionButtonBackColor As Color
        Get
            Return Prop_UserColourOptionButtonBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourOptionButtonBackColor = value
        End Set
    End Property

    Private Prop_UserColourOptionButtonForeColor As Color
    Public Property UserColourOptionButtonForeColor As Color
        Get
            Return Prop_UserColourOptionButtonForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourOptionButtonForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Stored only; SetThemes does not apply it to ListView controls, which therefore keep their
    ''' designer colours.
    ''' </summary>
    Private Prop_UserColourListViewBackColor As Color
    Public Property UserColourListViewBackColor As Color
        Get
            Return Prop_UserColourListViewBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourListViewBackColor = value
        End Set
    End Property

    Private Prop_UserColourListViewForeColor As Color
    Public Property UserColourListViewForeColor As Color
        Get
            Return Prop_UserColourListViewForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourListViewForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Besides labels, SetThemes uses this pair for DataGridView row headers, in both normal
    ''' and selected state.
    ''' </summary>
    Private Prop_UserColourLabelBackColor As Color
    Public Property UserColourLabelBackColor As Color
        Get
            Return Prop_UserColourLabelBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourLabelBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Becomes the DataGridView row header text colour in SetThemes. It is black in every branch
    ''' that writes it.
    ''' </summary>
    Private Prop_UserColourLabelForeColor As Color
    Public Property UserColourLabelForeColor As Color
        Get
            Return Prop_UserColourLabelForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourLabelForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes reads neither bold colour. In most branches the bold back equals the command
    ''' colour; Normal, Black_N_White and Dove_Grey, Baggy_Green and Misc use a value of their own.
    ''' </summary>
    Private Prop_UserColourBoldBackColor As Color
    Public Property UserColourBoldBackColor As Color
        Get
            Return Prop_UserColourBoldBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourBoldBackColor = value
        End Set
    End Property

    Private Prop_UserColourBoldForeColor As Color
    Public Property UserColourBoldForeColor As Color
        Get
            Return Prop_UserColourBoldForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourBoldForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Stored only; SetThemes does not apply it. In each branch it holds the same value as the
    ''' label back colour.
    ''' </summary>
    Private Prop_UserColourListBackColor As Color
    Public Property UserColourListBackColor As Color
        Get
            Return Prop_UserColourListBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourListBackColor = value
        End Set
    End Property

    Private Prop_UserColourListForeColor As Color
    Public Property UserColourListForeColor As Color
        Get
            Return Prop_UserColourListForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourListForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes does not apply this to grid cells; unselected cells keep the back colours their
    ''' own styles hold.
    ''' </summary>
    Private Prop_UserColourGridBackColor As Color
    Public Property UserColourGridBackColor As Color
        Get
            Return Prop_UserColourGridBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Feeds DataGridView.BackgroundColor, which throws on Color.Empty or partial alpha.
    ''' </summary>
    Private Prop_UserColourGridBackGroundColor As Color
    Public Property UserColourGridBackGroundColor As Color
        Get
            Return Prop_UserColourGridBackGroundColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridBackGroundColor = value
        End Set
    End Property

    ''' <summary>
    ''' Feeds the column header back colour in SetThemes, paired with
    ''' UserColourGridForeFixedColor.
    ''' </summary>
    Private Prop_UserColourGridBackFixedColor As Color
    Public Property UserColourGridBackFixedColor As Color
        Get
            Return Prop_UserColourGridBackFixedColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridBackFixedColor = value
        End Set
    End Property

    ''' <summary>
    ''' Feeds RowsDefaultCellStyle.SelectionBackColor in SetThemes, paired with
    ''' UserColourGridForeSelectColor.
    ''' </summary>
    Private Prop_UserColourGridBackSelectColor As Color
    Public Property UserColourGridBackSelectColor As Color
        Get
            Return Prop_UserColourGridBackSelectColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridBackSelectColor = value
        End Set
    End Property

    ''' <summary>
    ''' Stored only. Grid text colour is left to each grid's own styles, since SetThemes does not
    ''' read this.
    ''' </summary>
    Private Prop_UserColourGridForeColor As Color
    Public Property UserColourGridForeColor As Color
        Get
            Return Prop_UserColourGridForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Column header text colour. It is white in every FromArgb branch, and in Normal it ends as a
    ''' system-colour index.
    ''' </summary>
    Private Prop_UserColourGridForeFixedColor As Color
    Public Property UserColourGridForeFixedColor As Color
        Get
            Return Prop_UserColourGridForeFixedColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridForeFixedColor = value
        End Set
    End Property

    ''' <summary>
    ''' Selected cell text colour, paired in SetThemes with GridBackSelectColor. It is white in
    ''' every branch except Misc.
    ''' </summary>
    Private Prop_UserColourGridForeSelectColor As Color
    Public Property UserColourGridForeSelectColor As Color
        Get
            Return Prop_UserColourGridForeSelectColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridForeSelectColor = value
        End Set
    End Property


    ''' <summary>
    ''' Feeds DataGridView.GridColor, which throws on Color.Empty.
    ''' </summary>
    Private Prop_UserColourGridLineColor As Color
    Public Property UserColourGridLineColor As Color
        Get
            Return Prop_UserColourGridLineColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridLineColor = value
        End Set
    End Property

    ''' <summary>
    ''' Stored only. SetThemes uses GridLineColor, not this, for DataGridView.GridColor.
    ''' </summary>
    Private Prop_UserColourGridLineFixedColor As Color
    Public Property UserColourGridLineFixedColor As Color
        Get
            Return Prop_UserColourGridLineFixedColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridLineFixedColor = value
        End Set
    End Property

    ''' <summary>
    ''' Neither alternate row colour is applied by SetThemes. Row 1 is white in every FromArgb
    ''' branch.
    ''' </summary>
    Private Prop_UserColourGridAlternateRow1Color As Color
    Public Property UserColourGridAlternateRow1Color As Color
        Get
            Return Prop_UserColourGridAlternateRow1Color
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridAlternateRow1Color = value
        End Set
    End Property

    Private Prop_UserColourGridAlternateRow2Color As Color
    Public Property UserColourGridAlternateRow2Color As Color
        Get
            Return Prop_UserColourGridAlternateRow2Color
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridAlternateRow2Color = value
        End Set
    End Property

    ''' <summary>
    ''' SetColor never assigns this or the next three (inverse fore fixed, status bar back and
    ''' status bar fore), and none has an initializer. They read as Color.Empty until a caller sets
    ''' them.
    ''' </summary>
    Private Prop_UserColourGridInvBackFixedColor As Color
    Public Property UserColourGridInvBackFixedColor As Color
        Get
            Return Prop_UserColourGridInvBackFixedColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridInvBackFixedColor = value
        End Set
    End Property

    ''' <summary>
    ''' Stays Color.Empty unless set directly, since no theme branch writes it.
    ''' </summary>
    Private Prop_UserColourGridInvForeFixedColor As Color
    Public Property UserColourGridInvForeFixedColor As Color
        Get
            Return Prop_UserColourGridInvForeFixedColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridInvForeFixedColor = value
        End Set
    End Property

    ''' <summary>
    ''' Stays Color.Empty unless set directly. SetThemes does not read the status bar pair.
    ''' </summary>
    Private Prop_UserColourStatusBarBackColor As Color
    Public Property UserColourStatusBarBackColor As Color
        Get
            Return Prop_UserColourStatusBarBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourStatusBarBackColor = value
        End Set
    End Property

    Private Prop_UserColourStatusBarForeColor As Color
    Public Property UserColourStatusBarForeColor As Color
        Get
            Return Prop_UserColourStatusBarForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourStatusBarForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Initializers like this one give the category, button, function, page, ticket, table and
    ''' kitchen groups a usable colour before any theme is set. Themes that skip a group leave
    ''' these values in place until another branch overwrites them.
    ''' </summary>
    Private Prop_UserColourCategoryBackColor1 As Color = Color.FromArgb(134, 38, 136)
    ''' <summary>
    ''' The category initializers (134,38,136) and (184,58,140) are the same values as the Stew
    ''' initializers, and (184,58,140) is also the page category initializer.
    ''' </summary>
    Public Property UserColourCategoryBackColor1 As Color
        Get
            Return Prop_UserColourCategoryBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourCategoryBackColor1 = value
        End Set
    End Property

    Private Prop_UserColourCategoryBackColor2 As Color = Color.FromArgb(184, 58, 140)
    Public Property UserColourCategoryBackColor2 As Color
        Get
            Return Prop_UserColourCategoryBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourCategoryBackColor2 = value
        End Set
    End Property

    ''' <summary>
    ''' The initializer is white, but every branch that writes the category group sets it to black.
    ''' Tiles show white text only before any such branch has run.
    ''' </summary>
    Private Prop_UserColourCategoryForeColor As Color = Color.White
    Public Property UserColourCategoryForeColor As Color
        Get
            Return Prop_UserColourCategoryForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourCategoryForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' The button initializers apply until a theme branch assigns the button group. Dove_Grey,
    ''' Baggy_Green and Misc never do.
    ''' </summary>
    Private Prop_UserColourButtonBackColor1 As Color = Color.FromArgb(152, 0, 1)
    ''' <summary>
    ''' Button colours come from these properties, not from UserColourCommandBackColor, which is
    ''' what SetThemes actually puts on Button controls.
    ''' </summary>
    Public Property UserColourButtonBackColor1 As Color
        Get
            Return Prop_UserColourButtonBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourButtonBackColor1 = value
        End Set
    End Property

    ''' <summary>
    ''' The initializer (202,20,15) is also the page item initializer, so before any theme buttons
    ''' and page items share a colour.
    ''' </summary>
    Private Prop_UserColourButtonBackColor2 As Color = Color.FromArgb(202, 20, 15)
    Public Property UserColourButtonBackColor2 As Color
        Get
            Return Prop_UserColourButtonBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourButtonBackColor2 = value
        End Set
    End Property

    Private Prop_UserColourButtonForeColor As Color = Color.White
    Public Property UserColourButtonForeColor As Color
        Get
            Return Prop_UserColourButtonForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourButtonForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' The grey function initializers match the pair written by every branch except Normal.
    ''' </summary>
    Private Prop_UserColourFunctionBackColor1 As Color = Color.FromArgb(205, 205, 205)
    Public Property UserColourFunctionBackColor1 As Color
        Get
            Return Prop_UserColourFunctionBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourFunctionBackColor1 = value
        End Set
    End Property

    Private Prop_UserColourFunctionBackColor2 As Color = Color.FromArgb(155, 155, 155)
    Public Property UserColourFunctionBackColor2 As Color
        Get
            Return Prop_UserColourFunctionBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourFunctionBackColor2 = value
        End Set
    End Property

    Private Prop_UserColourFunctionForeColor As Color = Color.White
    Public Property UserColourFunctionForeColor As Color
        Get
            Return Prop_UserColourFunctionForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourFunctionForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Denom, Tender, KeyNum, Stew, Menu and SubMenu start from these initializers, and only
    ''' the Normal branch replaces them.
    ''' </summary>
    Private Prop_UserColourDenomBackColor1 As Color = Color.FromArgb(205, 205, 205)
    ''' <summary>
    ''' Same grey pair as the function initializers. Until Normal runs, denom tiles look like
    ''' function tiles.
    ''' </summary>
    Public Property UserColourDenomBackColor1 As Color
        Get
            Return Prop_UserColourDenomBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourDenomBackColor1 = value
        End Set
    End Property

    Private Prop_UserColourDenomBackColor2 As Color = Color.FromArgb(155, 155, 155)
    Public Property UserColourDenomBackColor2 As Color
        Get
            Return Prop_UserColourDenomBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourDenomBackColor2 = value
        End Set
    End Property

    ''' <summary>
    ''' White is also Normal's value, so the denom text colour never changes across any theme
    ''' sequence.
    ''' </summary>
    Private Prop_UserColourDenomForeColor As Color = Color.White
    Public Property UserColourDenomForeColor As Color
        Get
            Return Prop_UserColourDenomForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourDenomForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' The tender initializers repeat the denom grey pair. Normal gives tender an orange pair
    ''' instead.
    ''' </summary>
    Private Prop_UserColourTenderBackColor1 As Color = Color.FromArgb(205, 205, 205)
    Public Property UserColourTenderBackColor1 As Color
        Get
            Return Prop_UserColourTenderBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTenderBackColor1 = value
        End Set
    End Property

    Private Prop_UserColourTenderBackColor2 As Color = Color.FromArgb(155, 155, 155)
    Public Property UserColourTenderBackColor2 As Color
        Get
            Return Prop_UserColourTenderBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTenderBackColor2 = value
        End Set
    End Property

    Private Prop_UserColourTenderForeColor As Color = Color.White
    Public Property UserColourTenderForeColor As Color
        Get
            Return Prop_UserColourTenderForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTenderForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' This initializer is black and KeyNum BackColor2 is grey. Normal reverses that order.
    ''' </summary>
    Private Prop_UserColourKeyNumBackColor1 As Color = Color.FromArgb(0, 0, 0)
    Public Property UserColourKeyNumBackColor1 As Color
        Get
            Return Prop_UserColourKeyNumBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourKeyNumBackColor1 = value
        End Set
    End Property

    Private Prop_UserColourKeyNumBackColor2 As Color = Color.FromArgb(155, 155, 155)
    Public Property UserColourKeyNumBackColor2 As Color
        Get
            Return Prop_UserColourKeyNumBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourKeyNumBackColor2 = value
        End Set
    End Property

    Private Prop_UserColourKeyNumForeColor As Color = Color.White
    Public Property UserColourKeyNumForeColor As Color
        Get
            Return Prop_UserColourKeyNumForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourKeyNumForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' The Stew initializers repeat the category initializers exactly.
    ''' </summary>
    Private Prop_UserColourStewBackColor1 As Color = Color.FromArgb(134, 38, 136)
    Public Property UserColourStewBackColor1 As Color
        Get
            Return Prop_UserColourStewBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourStewBackColor1 = value
        End Set
    End Property

    Private Prop_UserColourStewBackColor2 As Color = Color.FromArgb(184, 58, 140)
    Public Property UserColourStewBackColor2 As Color
        Get
            Return Prop_UserColourStewBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourStewBackColor2 = value
        End Set
    End Property

    Private Prop_UserColourStewForeColor As Color = Color.White
    Public Property UserColourStewForeColor As Color
        Get
            Return Prop_UserColourStewForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourStewForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' The Menu and SubMenu initializers are the same grey pair as the function tiles, until Normal
    ''' gives each a colour of its own.
    ''' </summary>
    Private Prop_UserColourMenuBackColor1 As Color = Color.FromArgb(205, 205, 205)
    Public Property UserColourMenuBackColor1 As Color
        Get
            Return Prop_UserColourMenuBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourMenuBackColor1 = value
        End Set
    End Property

    Private Prop_UserColourMenuBackColor2 As Color = Color.FromArgb(155, 155, 155)
    Public Property UserColourMenuBackColor2 As Color
        Get
            Return Prop_UserColourMenuBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourMenuBackColor2 = value
        End Set
    End Property

    Private Prop_UserColourMenuForeColor As Color = Color.White
    Public Property UserColourMenuForeColor As Color
        Get
            Return Prop_UserColourMenuForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourMenuForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Same grey pair as Menu. Normal gives submenus (167,53,124) and (90,39,55).
    ''' </summary>
    Private Prop_UserColourSubMenuBackColor1 As Color = Color.FromArgb(205, 205, 205)
    Public Property UserColourSubMenuBackColor1 As Color
        Get
            Return Prop_UserColourSubMenuBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourSubMenuBackColor1 = value
        End Set
    End Property

    Private Prop_UserColourSubMenuBackColor2 As Color = Color.FromArgb(155, 155, 155)
    Public Property UserColourSubMenuBackColor2 As Color
        Get
            Return Prop_UserColourSubMenuBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourSubMenuBackColor2 = value
        End Set
    End Property

    Private Prop_UserColourSubMenuForeColor As Color = Color.White
    Public Property UserColourSubMenuForeColor As Color
        Get
            Return Prop_UserColourSubMenuForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourSubMenuForeColor = value
        End Set
    End Property
    ''' <summary>
    ''' Matches category BackColor2's initializer. Every branch that writes page colours replaces
    ''' it.
    ''' </summary>
    Private Prop_UserColourPageCategoryBackColor As Color = Color.FromArgb(184, 58, 140)
    Public Property UserColourPageCategoryBackColor As Color
        Get
            Return Prop_UserColourPageCategoryBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourPageCategoryBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' The initializer is black. Later branches set black or white depending on the family.
    ''' </summary>
    Private Prop_UserColourPageCategoryForeColor As Color = Color.Black
    Public Property UserColourPageCategoryForeColor As Color
        Get
            Return Prop_UserColourPageCategoryForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourPageCategoryForeColor = value
        End Set
    End Property
    ''' <summary>
    ''' Matches button BackColor2's initializer (202,20,15).
    ''' </summary>
    Private Prop_UserColourPageItemBackColor As Color = Color.FromArgb(202, 20, 15)
    Public Property UserColourPageItemBackColor As Color
        Get
            Return Prop_UserColourPageItemBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourPageItemBackColor = value
        End Set
    End Property

    Private Prop_UserColourPageItemForeColor As Color = Color.White
    Public Property UserColourPageItemForeColor As Color
        Get
            Return Prop_UserColourPageItemForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourPageItemForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Ticket tops start light grey with black text until a theme branch assigns them.
    ''' Dove_Grey, Baggy_Green and Misc leave them as they are.
    ''' </summary>
    Private Prop_UserColourTicketTopBackColor1 As Color = Color.LightGray
    ''' <summary>
    ''' Color.LightGray is a named known colour. As with Color.Black, the = operator finds it
    ''' unequal to a FromArgb value with the same channels.
    ''' </summary>
    Public Property UserColourTicketTopBackColor1 As Color
        Get
            Return Prop_UserColourTicketTopBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTicketTopBackColor1 = value
        End Set
    End Property


    ''' <summary>
    ''' Both ticket top stops start as the same LightGray, so the pair shows no gradation until a
    ''' branch assigns two different colours.
    ''' </summary>
    Private Prop_UserColourTicketTopBackColor2 As Color = Color.LightGray
    Public Property UserColourTicketTopBackColor2 As Color
        Get
            Return Prop_UserColourTicketTopBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTicketTopBackColor2 = value
        End Set
    End Property

    ''' <summary>
    ''' Black until a branch writes ticket tops; every branch that does sets white.
    ''' </summary>
    Private Prop_UserColourTicketTopForeColor As Color = Color.Black
    Public Property UserColourTicketTopForeColor As Color
        Get
            Return Prop_UserColourTicketTopForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTicketTopForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' All three table states and kitchen notes start with the same pair of colours, so they
    ''' look alike until the Normal branch gives each its own.
    ''' </summary>
    Private Prop_UserColourTableAvailBackColor1 As Color = Color.FromArgb(255, 153, 0)
    ''' <summary>
    ''' Every table and kitchen note group starts from this pair, (255,153,0) and (205,103,0), the
    ''' same values Normal assigns to Tender.
    ''' </summary>
    Public Property UserColourTableAvailBackColor1 As Color
        Get
            Return Prop_UserColourTableAvailBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTableAvailBackColor1 = value
        End Set
    End Property

    Private Prop_UserColourTableAvailBackColor2 As Color = Color.FromArgb(205, 103, 0)
    Public Property UserColourTableAvailBackColor2 As Color
        Get
            Return Prop_UserColourTableAvailBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTableAvailBackColor2 = value
        End Set
    End Property

    Private Prop_UserColourTableAvailForeColor As Color = Color.White
    Public Property UserColourTableAvailForeColor As Color
        Get
            Return Prop_UserColourTableAvailForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTableAvailForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Occupied tables start identical to available ones. Normal gives them greens (0,155,53) and
    ''' (0,105,33).
    ''' </summary>
    Private Prop_UserColourTableOcuBackColor1 As Color = Color.FromArgb(255, 153, 0)
    Public Property UserColourTableOcuBackColor1 As Color
        Get
            Return Prop_UserColourTableOcuBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTableOcuBackColor1 = value
        End Set
    End Property

    Private Prop_UserColourTableOcuBackColor2 As Color = Color.FromArgb(205, 103, 0)
    Public Property UserColourTableOcuBackColor2 As Color
        Get
            Return Prop_UserColourTableOcuBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTableOcuBackColor2 = value
        End Set
    End Property

    Private Prop_UserColourTableOcuForeColor As Color = Color.White
    Public Property UserColourTableOcuForeColor As Color
        Get
            Return Prop_UserColourTableOcuForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTableOcuForeColor = value
        End Set
    End Property
    ''' <summary>
    ''' Payment tables start identical to the other states. Normal gives them reds (255,23,0) and
    ''' (205,3,0).
    ''' </summary>
    Private Prop_UserColourTablePaymBackColor1 As Color = Color.FromArgb(255, 153, 0)
    Public Property UserColourTablePaymBackColor1 As Color
        Get
            Return Prop_UserColourTablePaymBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTablePaymBackColor1 = value
        End Set
    End Property

    Private Prop_UserColourTablePaymBackColor2 As Color = Color.FromArgb(205, 103, 0)
    Public Property UserColourTablePaymBackColor2 As Color
        Get
            Return Prop_UserColourTablePaymBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTablePaymBackColor2 = value
        End Set
    End Property

    Private Prop_UserColourTablePaymForeColor As Color = Color.White
    Public Property UserColourTablePaymForeColor As Color
        Get
            Return Prop_UserColourTablePaymForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTablePaymForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Kitchen notes start with the table pair. Normal gives them blues (53,184,237) and
    ''' (39,135,180).
    ''' </summary>
    Private Prop_UserColourKitchenNoteBackColor1 As Color = Color.FromArgb(255, 153, 0)
    Public Property UserColourKitchenNoteBackColor1 As Color
        Get
            Return Prop_UserColourKitchenNoteBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourKitchenNoteBackColor1 = value
        End Set
    End Property

    Private Prop_UserColourKitchenNoteBackColor2 As Color = Color.FromArgb(205, 103, 0)
    Public Property UserColourKitchenNoteBackColor2 As Color
        Get
            Return Prop_UserColourKitchenNoteBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourKitchenNoteBackColor2 = value
        End Set
    End Property

    Private Prop_UserColourKitchenNoteForeColor As Color = Color.White
    Public Property UserColourKitchenNoteForeColor As Color
        Get
            Return Prop_UserColourKitchenNoteForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourKitchenNoteForeColor = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Paints a form or container and every control under it from this instance's current
    ''' colour properties. It reads the values at call time. Changing UserColourTheme later does
    ''' not repaint anything already themed, so call this again after a theme change.
    ''' Apply_TextBox and Apply_Button let a caller keep designer colours on text inputs or
    ''' buttons; both flags are passed down unchanged into every nested container. Passing
    ''' Nothing as MyFrm fails on the first line with a NullReferenceException.
    ''' </summary>
    Public Sub SetThemes(ByVal MyFrm As Control, Optional ByVal Apply_TextBox As Boolean = True, Optional Apply_Button As Boolean = True)
        ' The container gets its colour before its children are visited. Any child whose
        ' BackColor was never set explicitly inherits this ambient colour, and that is how
        ' labels, check boxes and option buttons end up coloured, since this method gives them
        ' no colour of their own. If no theme has been applied yet this is Color.Empty, which
        ' Windows Forms treats as "use the inherited or default colour".
        MyFrm.BackColor = Me.UserColourBackColor
        ' Only the direct children are listed here. Deeper levels are reached through the
        ' recursive calls below, never by looking into Controls of an unmatched type.
        For Each ctrl As Control In MyFrm.Controls
            ' TabPage derives from Panel, so the pages inside a TabControl are caught by this
            ' check once the TabControl itself is walked. FlowLayoutPanel and TableLayoutPanel
            ' are also Panels. SplitContainer and UserControl are not Panel, GroupBox or
            ' TabControl, so nothing inside them is visited.
            If TypeOf ctrl Is Panel Then SetThemes(ctrl, Apply_TextBox, Apply_Button)
            ' A GroupBox gets UserColourBackColor as well, on the first line of the nested
            ' call.
            If TypeOf ctrl Is GroupBox Then SetThemes(ctrl, Apply_TextBox, Apply_Button)
            ' The TabControl's own BackColor is set by the nested call. Its pages are then
            ' reached through the Panel check in that call.
            If TypeOf ctrl Is TabControl Then SetThemes(ctrl, Apply_TextBox, Apply_Button)

            ' VB's And does not short-circuit, so both sides are always evaluated. That is
            ' harmless only because both operands are plain flag and type tests.
            If Apply_Button And TypeOf ctrl Is Button Then
                ' Flat style makes the button face draw in BackColor. This also replaces
                ' whatever FlatStyle the designer chose, on every button reached.
                DirectCast(ctrl, Button).FlatStyle = FlatStyle.Flat
                ' Every themed button gets its image forced to the left, regardless of its
                ' designer setting.
                DirectCast(ctrl, Button).ImageAlign = ContentAlignment.MiddleLeft
                ' Buttons use UserColourCommandBackColor, not a ButtonBackColor property.
                ' Their ForeColor is left as it was.
                ctrl.BackColor = Me.UserColourCommandBackColor
            End If
            ' ComboBox shares the text colours with TextBox. Or evaluates both TypeOf tests
            ' every time. A control that is neither type skips the Bp_TextBox block too.
            If Apply_TextBox And ((TypeOf ctrl Is TextBox) Or (TypeOf ctrl Is ComboBox)) Then
                ' In Misc both text colours are system-colour indices, so controls themed under
                ' Misc keep following Windows colour changes after this call.
                ctrl.ForeColor = Me.UserColourTextForeColor
                ' Setting BackColor explicitly on a TextBox also overrides the grey a ReadOnly box
                ' would otherwise show. Read-only boxes on a themed form therefore take this
                ' colour like editable ones.
                ctrl.BackColor = Me.UserColourTextBackColor
                ' This check sits inside the TextBox/ComboBox test, so a Bp_TextBox gets these
                ' extra colours only if it derives from one of those two types.
                If TypeOf ctrl Is Bp_TextBox Then
                    ' DirectCast throws InvalidCastException on any other type, so the TypeOf test
                    ' above it must stay in front of this block.
                    With DirectCast(ctrl, Bp_TextBox)
                        ' These repeat the plain BackColor and ForeColor set just above. They
                        ' are stored on the Bp_TextBox itself, next to its focus colours.
                        .TextBackColor = Me.UserColourTextBackColor
                        ' These copies are taken at call time. After a theme change the Bp_TextBox
                        ' keeps the old values until SetThemes runs again.
                        .TextForeColor = Me.UserColourTextForeColor

                        ' Focus colours reach only Bp_TextBox. A plain TextBox or ComboBox has
                        ' nothing here that changes colour on focus.
                        .TextFocusbackColor = Me.UserColourTextFocusBackColor
                        ' Under Red_Purple and Blue_Purple, focused Bp_TextBox text turns white on
                        ' the darker focus back; under every other theme it stays black.
                        .TextFocusForeColor = Me.UserColourTextFocusForeColor

                    End With

                End If

            End If
            ' Grid styling is not gated by Apply_TextBox or Apply_Button, so every
            ' DataGridView reached is restyled. A grid is not walked into, because it is none
            ' of the container types above.
            If TypeOf ctrl Is DataGridView Then
                ' The TypeOf test above guarantees the type, so CType here acts like DirectCast
                ' and cannot fail.
                With CType(ctrl, DataGridView)
                    ' Single borders on headers and cells make the lines drawn in GridColor
                    ' visible between cells and headers.
                    .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                    ' Column header borders are forced to Single as well, which replaces any
                    ' raised or sunken style set in the designer.
                    .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                    ' Cell borders become Single on every grid reached, which replaces
                    ' horizontal-only or other designer choices.
                    .CellBorderStyle = DataGridViewCellBorderStyle.Single


                    ' Column header colours show only when the grid's
                    ' EnableHeadersVisualStyles is False or visual styles are off. Otherwise
                    ' the system header style draws over them.
                    .ColumnHeadersDefaultCellStyle.BackColor = Me.UserColourGridBackFixedColor
                    ' Under Normal this value ends as a system-colour index, so header text
                    ' follows the Windows scheme while the header back stays fixed.
                    .ColumnHeadersDefaultCellStyle.ForeColor = Me.UserColourGridForeFixedColor


                    ' Row headers borrow the label colours, not the fixed-grid colours that
                    ' the column headers use.
                    .RowHeadersDefaultCellStyle.BackColor = Me.UserColourLabelBackColor
                    ' In Dove_Grey, Baggy_Green and Misc the label back equals the form back
                    ' colour, so row headers blend into the surrounding surface.
                    .RowHeadersDefaultCellStyle.ForeColor = Me.UserColourLabelForeColor

                    ' Selection colours equal the normal ones, so a selected row's header cell
                    ' does not change colour.
                    .RowHeadersDefaultCellStyle.SelectionBackColor = Me.UserColourLabelBackColor
                    ' Setting the selection pair to the plain pair hides the usual highlight on a
                    ' selected row's header cell.
                    .RowHeadersDefaultCellStyle.SelectionForeColor = Me.UserColourLabelForeColor


                    ' Only selection colours are set on RowsDefaultCellStyle here. Unselected
                    ' cells keep whatever back and fore colours their own styles already had.
                    .RowsDefaultCellStyle.SelectionBackColor = Me.UserColourGridBackSelectColor
                    ' Worked example: under Indian_Blue a selected cell draws (255,255,255) text
                    ' on (35,79,126). Under Normal the pair comes from two FromWin32 integers.
                    .RowsDefaultCellStyle.SelectionForeColor = Me.UserColourGridForeSelectColor


                    ' BackgroundColor rejects Color.Empty and any colour with alpha below 255
                    ' by throwing ArgumentException. Colour fields without an initializer
                    ' start as Color.Empty, and SetColor fills UserColourGridBackGroundColor
                    ' only in the Normal, Indian_Blue, Green, Yellow, Orange, Red, Purple, the
                    ' two-colour themes, pink, Dove_Grey, Baggy_Green, Misc and Black_N_White
                    ' branches. So before this method reaches a form that holds a
                    ' DataGridView, UserColourTheme must have been set at least once to a
                    ' theme that fills the grid group. All FromArgb(r, g, b) and FromWin32
                    ' values used above have alpha 255.
                    .BackgroundColor = Me.UserColourGridBackGroundColor

                    ' GridColor also throws on Color.Empty, so the same rule applies to
                    ' UserColourGridLineColor.
                    .GridColor = Me.UserColourGridLineColor
                End With

            End If
        Next
    End Sub
End Class
