' Holds the application's shared look-and-feel state and a few small UI helpers. SetColor fills
' the public UserColour fields from the theme number in Mod_Build_Setup.UserColourTheme, and
' SetThemes and Set_FormHead_Label then read those fields to paint a form, its nested controls and
' a heading control. Because the colours live in module-level fields, SetColor must run before
' either painter. Calling SetColor again with another theme only affects controls painted after
' that call. The Show_ routines put text into status items on FrmMain, and MonitorLog_Write
' appends one line to a log file, opening and closing the file around every write.
Imports Bp_Panel.BpPanel
Imports CButtonLib.CButton
Imports System.Windows.Forms
Imports System.Drawing

Module ModCommon

    ''' <summary>
    ''' SetColor assigns both of these before it picks a theme branch. Only the Indian_Blue branch
    ''' changes the image name afterwards, so every other theme keeps the code and image set at the
    ''' top of SetColor.
    ''' </summary>
    Public UserColourCode As String
    Public UserColourImage As String
    ''' <summary>
    ''' Colour slots read by SetThemes and Set_FormHead_Label. They are written only by SetColor in
    ''' this module, and until it runs each holds Color.Empty, the default for a Color field. When
    ''' Color.Empty is assigned to a control's BackColor, WinForms falls back to the inherited or
    ''' default colour rather than painting a fixed one.
    ''' </summary>
    Public UserColourBackColor As Color
    Public UserColourCommandBackColor As Color
    Public UserColourTextBackColor As Color
    Public UserColourTextForeColor As Color
    Public UserColourTextFocusBackColor As Color
    Public UserColourTextFocusForeColor As Color
    Public UserColourCheckBoxBackColor As Color
    Public UserColourCheckBoxForeColor As Color
    Public UserColourOptionButtonBackColor As Color
    Public UserColourOptionButtonForeColor As Color
    Public UserColourListViewBackColor As Color
    Public UserColourListViewForeColor As Color
    Public UserColourLabelBackColor As Color
    Public UserColourLabelForeColor As Color
    Public UserColourBoldBackColor As Color
    Public UserColourBoldForeColor As Color
    Public UserColourListBackColor As Color
    Public UserColourListForeColor As Color
    Public UserColourGridBackColor As Color
    Public UserColourGridBackGroundColor As Color
    Public UserColourGridBackFixedColor As Color
    Public UserColourGridBackSelectColor As Color
    Public UserColourGridForeColor As Color
    Public UserColourGridForeFixedColor As Color
    Public UserColourGridForeSelectColor As Color
    Public UserColourGridLineColor As Color
    Public UserColourGridLineFixedColor As Color
    Public UserColourGridAlternateRow1Color As Color
    Public UserColourGridAlternateRow2Color As Color
    ''' <summary>
    ''' No branch of SetColor assigns the two inverted grid colours or the two status bar colours,
    ''' so they keep their previous values, which is Color.Empty unless other code sets them.
    ''' </summary>
    Public UserColourGridInvBackFixedColor As Color
    Public UserColourGridInvForeFixedColor As Color
    Public UserColourStatusBarBackColor As Color
    Public UserColourStatusBarForeColor As Color

    ''' <summary>
    ''' SetColor compares Mod_Build_Setup.UserColourTheme against these numeric values. Renumbering
    ''' or reordering members changes which palette a stored theme number selects, and a stored
    ''' number with no member here matches no branch.
    ''' </summary>
    Public Enum Color_Theme
        Indian_Blue = 0
        Greeny = 1
        Chockie = 2
        Chrome = 3
        Dove_Grey = 4
        Cherry = 5
        Baggy_Green = 6
        Khaki = 7
        Burgundy = 8
        Misc = 9
    End Enum

    ''' <summary>
    ''' Text labels for the two currency units. They are public fields rather than constants, so
    ''' other code can replace them at run time.
    ''' </summary>
    Public Currency_Symbol_Rs As String = "Rs."
    Public Currency_Symbol_Paise As String = "Paise"
    Public Default_Exit_Screen As Integer = 2

    ''' <summary>
    ''' Plain flags for logging. MonitorLog_Write does not test either of them and writes whenever
    ''' it is called, so a caller that wants logging to be optional has to check a flag before
    ''' calling it.
    ''' </summary>
    Public is_Monitor_Log As Boolean = False
    Public is_WebService_Call As Boolean = False

    ''' <summary>
    ''' Digit counts that line up with the formats below: two places match Format_AmtWithPaise and
    ''' four match Format_AmtWithCosting.
    ''' </summary>
    Public Const Decimal_Place_Paise As Integer = 2
    Public Const Decimal_Place_Paise_Cost As Integer = 4

    ''' <summary>
    ''' Rounds to a whole number with no decimal point, for example 12.6 formats as 13.
    ''' </summary>
    Public Const Format_AmtWithoutPaise As String = "#0"
    ''' <summary>
    ''' Always shows two decimals and at least one integer digit, for example 5 formats as 5.00 and
    ''' 0.5 as 0.50.
    ''' </summary>
    Public Const Format_AmtWithPaise As String = "#0.00"
    ''' <summary>
    ''' In .NET custom formats the commas only switch grouping on; group sizes come from the current
    ''' culture, not from where the commas sit here. Because the pattern has no 0 before the point,
    ''' 0.5 formats as .50 with no leading digit.
    ''' </summary>
    Public Const Format_AmtWithComma As String = "#,##,##,###.00"
    ''' <summary>
    ''' Four decimals for cost values, for example 3.14159 formats as 3.1416.
    ''' </summary>
    Public Const Format_AmtWithCosting As String = "#0.0000"
    Public Const Format_AmtWithPercentage As String = "#0.00"

    ''' <summary>
    ''' Each marker is four characters long, so splitting text on one needs a split by whole string,
    ''' not by a single character.
    ''' </summary>
    Public Const SeperatorColumn As String = "!#%&"
    Public Const SeperatorRow As String = "@$^*"
    Public Monitor_Log As Boolean = False
    ''' <summary>
    ''' Shared writer for the monitor log. It is normally Nothing between writes, because
    ''' MonitorLog_Write closes and clears it after each line.
    ''' </summary>
    Public Monitor_SW As System.IO.StreamWriter
    ''' <summary>
    ''' A bare file name; Check_MonitorLog_Started joins it to MyappPath with a backslash to build
    ''' the full path.
    ''' </summary>
    Public Monitor_FileName As String = "monitorlog.txt"

    ''' <summary>
    ''' Chooses one palette through an ElseIf chain on Mod_Build_Setup.UserColourTheme, one branch
    ''' per Color_Theme member. A value outside 0 to 9 matches no branch, so the colour fields keep
    ''' what they held before, which is Color.Empty on a first call. Color.FromArgb takes red, green
    ''' and blue in that order. ColorTranslator.FromWin32 reads red from the lowest byte, green from
    ''' the next and blue from the third. For example, FromWin32(255) is pure red while FromArgb(0,
    ''' 0, 255) is pure blue, so a colour moved between the two styles must have its bytes swapped.
    ''' </summary>
    Public Sub SetColor()

        ' Set before the branch, so these two names apply to every theme unless the chosen branch
        ' changes them.
        UserColourCode = "Indian Blue"
        UserColourImage = "Iblue.gif"
        If Mod_Build_Setup.UserColourTheme = Color_Theme.Indian_Blue Then
            UserColourImage = "Blue"
            ' Most of the Indian_Blue palette is written with FromArgb, while every later branch
            ' mostly uses FromWin32 integers.
            UserColourBackColor = Color.FromArgb(198, 226, 255)
            UserColourCommandBackColor = Color.FromArgb(155, 205, 255)
            UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            UserColourTextFocusBackColor = Color.FromArgb(136, 196, 255)
            UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            UserColourCheckBoxBackColor = Color.FromArgb(170, 213, 255)
            UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)
            UserColourOptionButtonBackColor = Color.FromArgb(170, 213, 255)
            UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)
            UserColourListViewBackColor = Color.FromArgb(170, 213, 255)
            UserColourListViewForeColor = Color.FromArgb(0, 0, 0)
            UserColourLabelBackColor = Color.FromArgb(170, 213, 255)
            UserColourLabelForeColor = Color.FromArgb(0, 0, 0)
            UserColourBoldBackColor = Color.FromArgb(36, 146, 255)
            UserColourBoldForeColor = Color.FromArgb(255, 255, 255)
            UserColourListBackColor = Color.FromArgb(170, 213, 255)
            UserColourListForeColor = Color.FromArgb(0, 0, 0)
            UserColourGridBackColor = Color.FromArgb(170, 213, 255)
            UserColourGridBackGroundColor = Color.FromArgb(170, 213, 255)
            UserColourGridBackFixedColor = Color.FromArgb(85, 170, 255)
            UserColourGridBackSelectColor = Color.FromArgb(0, 49, 98)
            UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            UserColourGridForeFixedColor = Color.FromArgb(0, 0, 0)
            UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            UserColourGridLineColor = Color.FromArgb(170, 213, 255)
            UserColourGridLineFixedColor = Color.FromArgb(170, 213, 255)
            ' These nine lines assign grid fields that were already set a few lines above in this
            ' branch. The later value is the one that stays, so for Indian_Blue the colours here
            ' take effect, and editing only the earlier lines has no visible result.
            UserColourGridBackColor = ColorTranslator.FromWin32(16709101)
            UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            UserColourGridBackFixedColor = ColorTranslator.FromWin32(11501372)
            UserColourGridBackSelectColor = ColorTranslator.FromWin32(8277795)
            UserColourGridForeFixedColor = ColorTranslator.FromWin32(&H8000000E)
            UserColourGridForeSelectColor = ColorTranslator.FromWin32(16777215)
            UserColourGridLineColor = Color.FromArgb(198, 226, 255)
            UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            UserColourGridAlternateRow2Color = Color.FromArgb(170, 213, 255)
            ' This replaces the value assigned on the line above, so it is the second alternate
            ' row colour that Indian_Blue keeps.
            UserColourGridAlternateRow2Color = Color.FromArgb(223, 240, 255)
        ElseIf Mod_Build_Setup.UserColourTheme = Color_Theme.Greeny Then
            UserColourBackColor = ColorTranslator.FromWin32(15661034)
            UserColourCommandBackColor = ColorTranslator.FromWin32(13888202)
            UserColourTextBackColor = ColorTranslator.FromWin32(16777215)
            UserColourTextForeColor = ColorTranslator.FromWin32(0)
            ' The text focus pair is the same FromArgb values in every branch from Greeny through
            ' Misc, so changing the focus highlight means editing each of those branches.
            UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            UserColourCheckBoxBackColor = ColorTranslator.FromWin32(15661034)
            UserColourCheckBoxForeColor = ColorTranslator.FromWin32(0)
            UserColourOptionButtonBackColor = ColorTranslator.FromWin32(15661034)
            UserColourOptionButtonForeColor = ColorTranslator.FromWin32(0)
            UserColourListViewBackColor = ColorTranslator.FromWin32(15661034)
            UserColourListViewForeColor = ColorTranslator.FromWin32(0)
            UserColourLabelBackColor = ColorTranslator.FromWin32(15661034)
            UserColourLabelForeColor = ColorTranslator.FromWin32(0)
            UserColourBoldBackColor = ColorTranslator.FromWin32(8175968)
            UserColourBoldForeColor = ColorTranslator.FromWin32(16777215)
            UserColourListBackColor = ColorTranslator.FromWin32(15661034)
            UserColourListForeColor = ColorTranslator.FromWin32(0)
            UserColourGridBackColor = ColorTranslator.FromWin32(15661034)
            UserColourGridBackGroundColor = ColorTranslator.FromWin32(16777215)
            UserColourGridBackFixedColor = ColorTranslator.FromWin32(11064982)
            UserColourGridBackSelectColor = ColorTranslator.FromWin32(8175968)
            UserColourGridForeColor = ColorTranslator.FromWin32(0)
            UserColourGridForeFixedColor = ColorTranslator.FromWin32(0)
            UserColourGridForeSelectColor = ColorTranslator.FromWin32(0)
            UserColourGridLineColor = ColorTranslator.FromWin32(15661034)
            UserColourGridLineFixedColor = ColorTranslator.FromWin32(15661034)
            UserColourGridAlternateRow1Color = ColorTranslator.FromWin32(16777215)
            UserColourGridAlternateRow2Color = ColorTranslator.FromWin32(15661034)
        ElseIf Mod_Build_Setup.UserColourTheme = Color_Theme.Chockie Then
            UserColourBackColor = ColorTranslator.FromWin32(15725046)
            UserColourCommandBackColor = ColorTranslator.FromWin32(14015207)
            UserColourTextBackColor = ColorTranslator.FromWin32(16777215)
            UserColourTextForeColor = ColorTranslator.FromWin32(0)
            UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            UserColourCheckBoxBackColor = ColorTranslator.FromWin32(15725046)
            UserColourCheckBoxForeColor = ColorTranslator.FromWin32(0)
            UserColourOptionButtonBackColor = ColorTranslator.FromWin32(15725046)
            UserColourOptionButtonForeColor = ColorTranslator.FromWin32(0)
            UserColourListViewBackColor = ColorTranslator.FromWin32(15725046)
            UserColourListViewForeColor = ColorTranslator.FromWin32(0)
            UserColourLabelBackColor = ColorTranslator.FromWin32(15725046)
            UserColourLabelForeColor = ColorTranslator.FromWin32(0)
            UserColourBoldBackColor = ColorTranslator.FromWin32(8622263)
            UserColourBoldForeColor = ColorTranslator.FromWin32(16777215)
            UserColourListBackColor = ColorTranslator.FromWin32(15725046)
            UserColourListForeColor = ColorTranslator.FromWin32(0)
            UserColourGridBackColor = ColorTranslator.FromWin32(15725046)
            UserColourGridBackGroundColor = ColorTranslator.FromWin32(16777215)
            UserColourGridBackFixedColor = ColorTranslator.FromWin32(11384272)
            UserColourGridBackSelectColor = ColorTranslator.FromWin32(8622263)
            UserColourGridForeColor = ColorTranslator.FromWin32(0)
            UserColourGridForeFixedColor = ColorTranslator.FromWin32(16777215)
            UserColourGridForeSelectColor = ColorTranslator.FromWin32(16777215)
            UserColourGridLineColor = ColorTranslator.FromWin32(15725046)
            UserColourGridLineFixedColor = ColorTranslator.FromWin32(15725046)
            UserColourGridAlternateRow1Color = ColorTranslator.FromWin32(16777215)
            UserColourGridAlternateRow2Color = ColorTranslator.FromWin32(15725046)
        ElseIf Mod_Build_Setup.UserColourTheme = Color_Theme.Chrome Then
            UserColourBackColor = ColorTranslator.FromWin32(16054262)
            UserColourCommandBackColor = ColorTranslator.FromWin32(14871015)
            UserColourTextBackColor = ColorTranslator.FromWin32(16777215)
            UserColourTextForeColor = ColorTranslator.FromWin32(0)
            UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            UserColourCheckBoxBackColor = ColorTranslator.FromWin32(16054262)
            UserColourCheckBoxForeColor = ColorTranslator.FromWin32(0)
            UserColourOptionButtonBackColor = ColorTranslator.FromWin32(16054262)
            UserColourOptionButtonForeColor = ColorTranslator.FromWin32(0)
            UserColourListViewBackColor = ColorTranslator.FromWin32(16054262)
            UserColourListViewForeColor = ColorTranslator.FromWin32(0)
            UserColourLabelBackColor = ColorTranslator.FromWin32(16054262)
            UserColourLabelForeColor = ColorTranslator.FromWin32(0)
            UserColourBoldBackColor = ColorTranslator.FromWin32(11058615)
            UserColourBoldForeColor = ColorTranslator.FromWin32(16777215)
            UserColourListBackColor = ColorTranslator.FromWin32(16054262)
            UserColourListForeColor = ColorTranslator.FromWin32(0)
            UserColourGridBackColor = ColorTranslator.FromWin32(16054262)
            UserColourGridBackGroundColor = ColorTranslator.FromWin32(16777215)
            UserColourGridBackFixedColor = ColorTranslator.FromWin32(12964815)
            UserColourGridBackSelectColor = ColorTranslator.FromWin32(11058615)
            UserColourGridForeColor = ColorTranslator.FromWin32(0)
            UserColourGridForeFixedColor = ColorTranslator.FromWin32(0)
            UserColourGridForeSelectColor = ColorTranslator.FromWin32(0)
            UserColourGridLineColor = ColorTranslator.FromWin32(16054262)
            UserColourGridLineFixedColor = ColorTranslator.FromWin32(16054262)
            UserColourGridAlternateRow1Color = ColorTranslator.FromWin32(16777215)
            UserColourGridAlternateRow2Color = ColorTranslator.FromWin32(16054262)
        ElseIf Mod_Build_Setup.UserColourTheme = Color_Theme.Dove_Grey Then
            UserColourBackColor = ColorTranslator.FromWin32(15789545)
            UserColourCommandBackColor = ColorTranslator.FromWin32(14209223)
            UserColourTextBackColor = ColorTranslator.FromWin32(16777215)
            UserColourTextForeColor = ColorTranslator.FromWin32(0)
            UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            UserColourCheckBoxBackColor = ColorTranslator.FromWin32(15789545)
            UserColourCheckBoxForeColor = ColorTranslator.FromWin32(0)
            UserColourOptionButtonBackColor = ColorTranslator.FromWin32(15789545)
            UserColourOptionButtonForeColor = ColorTranslator.FromWin32(0)
            UserColourListViewBackColor = ColorTranslator.FromWin32(15789545)
            UserColourListViewForeColor = ColorTranslator.FromWin32(0)
            UserColourLabelBackColor = ColorTranslator.FromWin32(15789545)
            UserColourLabelForeColor = ColorTranslator.FromWin32(0)
            UserColourBoldBackColor = ColorTranslator.FromWin32(9073241)
            UserColourBoldForeColor = ColorTranslator.FromWin32(16777215)
            UserColourListBackColor = ColorTranslator.FromWin32(15789545)
            UserColourListForeColor = ColorTranslator.FromWin32(0)
            UserColourGridBackColor = ColorTranslator.FromWin32(15789545)
            UserColourGridBackGroundColor = ColorTranslator.FromWin32(16777215)
            UserColourGridBackFixedColor = ColorTranslator.FromWin32(11706769)
            UserColourGridBackSelectColor = ColorTranslator.FromWin32(9073241)
            UserColourGridForeColor = ColorTranslator.FromWin32(0)
            UserColourGridForeFixedColor = ColorTranslator.FromWin32(16777215)
            UserColourGridForeSelectColor = ColorTranslator.FromWin32(16777215)
            UserColourGridLineColor = ColorTranslator.FromWin32(15789545)
            UserColourGridLineFixedColor = ColorTranslator.FromWin32(15789545)
            UserColourGridAlternateRow1Color = ColorTranslator.FromWin32(16777215)
            UserColourGridAlternateRow2Color = ColorTranslator.FromWin32(15789545)
        ElseIf Mod_Build_Setup.UserColourTheme = Color_Theme.Cherry Then
            UserColourBackColor = ColorTranslator.FromWin32(15000820)
            UserColourCommandBackColor = ColorTranslator.FromWin32(13290219)
            UserColourTextBackColor = ColorTranslator.FromWin32(16777215)
            UserColourTextForeColor = ColorTranslator.FromWin32(0)
            UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            UserColourCheckBoxBackColor = ColorTranslator.FromWin32(15000820)
            UserColourCheckBoxForeColor = ColorTranslator.FromWin32(0)
            UserColourOptionButtonBackColor = ColorTranslator.FromWin32(15000820)
            UserColourOptionButtonForeColor = ColorTranslator.FromWin32(0)
            UserColourListViewBackColor = ColorTranslator.FromWin32(15000820)
            UserColourListViewForeColor = ColorTranslator.FromWin32(0)
            UserColourLabelBackColor = ColorTranslator.FromWin32(15000820)
            UserColourLabelForeColor = ColorTranslator.FromWin32(0)
            UserColourBoldBackColor = ColorTranslator.FromWin32(9737429)
            UserColourBoldForeColor = ColorTranslator.FromWin32(16777215)
            UserColourListBackColor = ColorTranslator.FromWin32(15000820)
            UserColourListForeColor = ColorTranslator.FromWin32(0)
            UserColourGridBackColor = ColorTranslator.FromWin32(15000820)
            UserColourGridBackGroundColor = ColorTranslator.FromWin32(16777215)
            UserColourGridBackFixedColor = ColorTranslator.FromWin32(11513824)
            UserColourGridBackSelectColor = ColorTranslator.FromWin32(9737429)
            UserColourGridForeColor = ColorTranslator.FromWin32(0)
            UserColourGridForeFixedColor = ColorTranslator.FromWin32(16777215)
            UserColourGridForeSelectColor = ColorTranslator.FromWin32(16777215)
            UserColourGridLineColor = ColorTranslator.FromWin32(15000820)
            UserColourGridLineFixedColor = ColorTranslator.FromWin32(15000820)
            UserColourGridAlternateRow1Color = ColorTranslator.FromWin32(16777215)
            UserColourGridAlternateRow2Color = ColorTranslator.FromWin32(15000820)
        ElseIf Mod_Build_Setup.UserColourTheme = Color_Theme.Baggy_Green Then
            UserColourBackColor = ColorTranslator.FromWin32(13817292)
            UserColourCommandBackColor = ColorTranslator.FromWin32(10922907)
            UserColourTextBackColor = ColorTranslator.FromWin32(16777215)
            UserColourTextForeColor = ColorTranslator.FromWin32(0)
            UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            UserColourCheckBoxBackColor = ColorTranslator.FromWin32(13817292)
            UserColourCheckBoxForeColor = ColorTranslator.FromWin32(0)
            UserColourOptionButtonBackColor = ColorTranslator.FromWin32(13817292)
            UserColourOptionButtonForeColor = ColorTranslator.FromWin32(0)
            UserColourListViewBackColor = ColorTranslator.FromWin32(13817292)
            UserColourListViewForeColor = ColorTranslator.FromWin32(0)
            UserColourLabelBackColor = ColorTranslator.FromWin32(13817292)
            UserColourLabelForeColor = ColorTranslator.FromWin32(0)
            UserColourBoldBackColor = ColorTranslator.FromWin32(4937269)
            UserColourBoldForeColor = ColorTranslator.FromWin32(16777215)
            UserColourListBackColor = ColorTranslator.FromWin32(13817292)
            UserColourListForeColor = ColorTranslator.FromWin32(0)
            UserColourGridBackColor = ColorTranslator.FromWin32(13817292)
            UserColourGridBackGroundColor = ColorTranslator.FromWin32(16777215)
            UserColourGridBackFixedColor = ColorTranslator.FromWin32(7897448)
            UserColourGridBackSelectColor = ColorTranslator.FromWin32(4937269)
            UserColourGridForeColor = ColorTranslator.FromWin32(0)
            UserColourGridForeFixedColor = ColorTranslator.FromWin32(16777215)
            UserColourGridForeSelectColor = ColorTranslator.FromWin32(16777215)
            UserColourGridLineColor = ColorTranslator.FromWin32(13817292)
            UserColourGridLineFixedColor = ColorTranslator.FromWin32(13817292)
            UserColourGridAlternateRow1Color = ColorTranslator.FromWin32(16777215)
            UserColourGridAlternateRow2Color = ColorTranslator.FromWin32(13817292)
        ElseIf Mod_Build_Setup.UserColourTheme = Color_Theme.Khaki Then
            UserColourBackColor = ColorTranslator.FromWin32(14937072)
            UserColourCommandBackColor = ColorTranslator.FromWin32(13228258)
            UserColourTextBackColor = ColorTranslator.FromWin32(16777215)
            UserColourTextForeColor = ColorTranslator.FromWin32(0)
            UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            UserColourCheckBoxBackColor = ColorTranslator.FromWin32(14937072)
            UserColourCheckBoxForeColor = ColorTranslator.FromWin32(0)
            UserColourOptionButtonBackColor = ColorTranslator.FromWin32(14937072)
            UserColourOptionButtonForeColor = ColorTranslator.FromWin32(0)
            UserColourListViewBackColor = ColorTranslator.FromWin32(14937072)
            UserColourListViewForeColor = ColorTranslator.FromWin32(0)
            UserColourLabelBackColor = ColorTranslator.FromWin32(14937072)
            UserColourLabelForeColor = ColorTranslator.FromWin32(0)
            UserColourBoldBackColor = ColorTranslator.FromWin32(9547971)
            UserColourBoldForeColor = ColorTranslator.FromWin32(16777215)
            UserColourListBackColor = ColorTranslator.FromWin32(14937072)
            UserColourListForeColor = ColorTranslator.FromWin32(0)
            UserColourGridBackColor = ColorTranslator.FromWin32(14937072)
            UserColourGridBackGroundColor = ColorTranslator.FromWin32(16777215)
            UserColourGridBackFixedColor = ColorTranslator.FromWin32(11388114)
            UserColourGridBackSelectColor = ColorTranslator.FromWin32(9547971)
            UserColourGridForeColor = ColorTranslator.FromWin32(0)
            UserColourGridForeFixedColor = ColorTranslator.FromWin32(16777215)
            UserColourGridForeSelectColor = ColorTranslator.FromWin32(16777215)
            UserColourGridLineColor = ColorTranslator.FromWin32(14937072)
            UserColourGridLineFixedColor = ColorTranslator.FromWin32(14937072)
            UserColourGridAlternateRow1Color = ColorTranslator.FromWin32(16777215)
            UserColourGridAlternateRow2Color = ColorTranslator.FromWin32(14937072)
        ElseIf Mod_Build_Setup.UserColourTheme = Color_Theme.Burgundy Then
            UserColourBackColor = ColorTranslator.FromWin32(13684965)
            UserColourCommandBackColor = ColorTranslator.FromWin32(10724045)
            UserColourTextBackColor = ColorTranslator.FromWin32(16777215)
            UserColourTextForeColor = ColorTranslator.FromWin32(0)
            UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            UserColourCheckBoxBackColor = ColorTranslator.FromWin32(13684965)
            UserColourCheckBoxForeColor = ColorTranslator.FromWin32(0)
            UserColourOptionButtonBackColor = ColorTranslator.FromWin32(13684965)
            UserColourOptionButtonForeColor = ColorTranslator.FromWin32(0)
            UserColourListViewBackColor = ColorTranslator.FromWin32(13684965)
            UserColourListViewForeColor = ColorTranslator.FromWin32(0)
            UserColourLabelBackColor = ColorTranslator.FromWin32(13684965)
            UserColourLabelForeColor = ColorTranslator.FromWin32(0)
            UserColourBoldBackColor = ColorTranslator.FromWin32(4539289)
            UserColourBoldForeColor = ColorTranslator.FromWin32(16777215)
            UserColourListBackColor = ColorTranslator.FromWin32(13684965)
            UserColourListForeColor = ColorTranslator.FromWin32(0)
            UserColourGridBackColor = ColorTranslator.FromWin32(13684965)
            UserColourGridBackGroundColor = ColorTranslator.FromWin32(16777215)
            UserColourGridBackFixedColor = ColorTranslator.FromWin32(7631539)
            UserColourGridBackSelectColor = ColorTranslator.FromWin32(4539289)
            UserColourGridForeColor = ColorTranslator.FromWin32(0)
            UserColourGridForeFixedColor = ColorTranslator.FromWin32(16777215)
            UserColourGridForeSelectColor = ColorTranslator.FromWin32(16777215)
            UserColourGridLineColor = ColorTranslator.FromWin32(13684965)
            UserColourGridLineFixedColor = ColorTranslator.FromWin32(13684965)
            UserColourGridAlternateRow1Color = ColorTranslator.FromWin32(16777215)
            UserColourGridAlternateRow2Color = ColorTranslator.FromWin32(13684965)
        ElseIf Mod_Build_Setup.UserColourTheme = Color_Theme.Misc Then
            UserColourBackColor = ColorTranslator.FromWin32(14737632)
            UserColourCommandBackColor = ColorTranslator.FromWin32(12632256)
            UserColourTextBackColor = ColorTranslator.FromWin32(-2147483634)
            UserColourTextForeColor = ColorTranslator.FromWin32(-2147483640)
            UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)
            UserColourCheckBoxBackColor = ColorTranslator.FromWin32(14737632)
            UserColourCheckBoxForeColor = ColorTranslator.FromWin32(0)
            UserColourOptionButtonBackColor = ColorTranslator.FromWin32(14737632)
            UserColourOptionButtonForeColor = ColorTranslator.FromWin32(0)
            UserColourListViewBackColor = ColorTranslator.FromWin32(14737632)
            UserColourListViewForeColor = ColorTranslator.FromWin32(0)
            UserColourLabelBackColor = ColorTranslator.FromWin32(14737632)
            UserColourLabelForeColor = ColorTranslator.FromWin32(0)
            UserColourBoldBackColor = ColorTranslator.FromWin32(128)
            UserColourBoldForeColor = ColorTranslator.FromWin32(16777215)
            UserColourListBackColor = ColorTranslator.FromWin32(14737632)
            UserColourListForeColor = ColorTranslator.FromWin32(0)
            UserColourGridBackColor = ColorTranslator.FromWin32(-2147483634)
            UserColourGridBackGroundColor = ColorTranslator.FromWin32(14737632)
            UserColourGridBackFixedColor = ColorTranslator.FromWin32(49344)
            UserColourGridBackSelectColor = ColorTranslator.FromWin32(100)
            UserColourGridForeColor = ColorTranslator.FromWin32(-2147483640)
            UserColourGridForeFixedColor = ColorTranslator.FromWin32(0)
            UserColourGridForeSelectColor = ColorTranslator.FromWin32(16777210)
            UserColourGridLineColor = ColorTranslator.FromWin32(-1)
            UserColourGridLineFixedColor = ColorTranslator.FromWin32(12632256)
            UserColourGridAlternateRow1Color = ColorTranslator.FromWin32(-2147483634)
            UserColourGridAlternateRow2Color = ColorTranslator.FromWin32(15465215)
        End If
    End Sub

    ''' <summary>
    ''' Paints MyFrm from the current colour fields and recurses into every Panel, GroupBox and
    ''' TabControl inside it, so SetColor must have run first. TabPage derives from Panel, so the
    ''' pages of a tab control are reached through the TabControl's own recursive call. Other
    ''' container types, such as a UserControl or SplitContainer, are neither recoloured nor
    ''' searched. The two flags pass down unchanged, so turning one off at the top applies to the
    ''' whole tree.
    ''' </summary>
    Public Sub SetThemes(ByVal MyFrm As System.Windows.Forms.Control, Optional ByVal Apply_TextBox As Boolean = True, Optional ByVal Apply_Button As Boolean = True)
        Dim RepForm As System.Windows.Forms.Control = Nothing

        ' Every control handed to this routine gets the general back colour, including each nested
        ' container reached by recursion. Labels, check boxes and other child types that the tests
        ' below skip keep their own settings.
        MyFrm.BackColor = UserColourBackColor
        For Each RepForm In MyFrm.Controls
            ' Each container is painted by its own nested call. It matches none of the button,
            ' text or grid tests that follow, so those tests have no effect on it.
            If TypeOf RepForm Is Panel Then SetThemes(RepForm, Apply_TextBox, Apply_Button)
            If TypeOf RepForm Is GroupBox Then SetThemes(RepForm, Apply_TextBox, Apply_Button)
            If TypeOf RepForm Is TabControl Then SetThemes(RepForm, Apply_TextBox, Apply_Button)

            ' Flat style, a left-aligned image and the command colour are always applied together.
            ' A form whose buttons must keep their own look has to pass Apply_Button as False,
            ' which turns this off for every nested container as well.
            If Apply_Button And TypeOf RepForm Is Button Then
                DirectCast(RepForm, Button).FlatStyle = Windows.Forms.FlatStyle.Flat
                DirectCast(RepForm, Button).ImageAlign = Drawing.ContentAlignment.MiddleLeft
                RepForm.BackColor = UserColourCommandBackColor
            End If
            ' Only TextBox and ComboBox match here. Editors such as MaskedTextBox, RichTextBox or
            ' NumericUpDown do not derive from either type and keep their colours. The focus
            ' colours are not applied by this routine.
            If Apply_TextBox And (TypeOf RepForm Is TextBox Or TypeOf RepForm Is ComboBox) Then
                RepForm.ForeColor = UserColourTextForeColor
                RepForm.BackColor = UserColourTextBackColor
            End If

            ' Grids get single-line borders plus header, selection, background and line colours.
            ' Ordinary cell colours and the alternate row colours are not set here, so rows keep
            ' the grid's own DefaultCellStyle.
            If TypeOf RepForm Is DataGridView Then
                With DirectCast(RepForm, DataGridView)
                    .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                    .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                    .CellBorderStyle = DataGridViewCellBorderStyle.Single

                    ' WinForms uses these header colours only when the grid's
                    ' EnableHeadersVisualStyles is False; this routine does not change that
                    ' property.
                    .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
                    .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor

                    .RowHeadersDefaultCellStyle.BackColor = UserColourLabelBackColor
                    .RowHeadersDefaultCellStyle.ForeColor = UserColourLabelForeColor
                    ' The selection colours equal the normal ones, so a row header keeps the same
                    ' look when its row is selected.
                    .RowHeadersDefaultCellStyle.SelectionBackColor = UserColourLabelBackColor
                    .RowHeadersDefaultCellStyle.SelectionForeColor = UserColourLabelForeColor

                    ' The grid selection colours come from the same theme slots that the bold
                    ' background and foreground share in most themes.
                    .RowsDefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
                    .RowsDefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor

                    ' The background colour fills the part of the grid not covered by rows, and
                    ' GridColor draws the cell borders set to Single above.
                    .BackgroundColor = UserColourGridBackGroundColor
                    .GridColor = UserColourGridLineColor
                End With
            End If
        Next
    End Sub


    ''' <summary>
    ''' Turns Obj into a flat heading strip along the top of its parent and copies the same text to
    ''' the parent's Text. Obj is typed Object, so every member below is resolved at run time. A
    ''' control that lacks any of them, such as Corners or ColorFillBlend, raises a missing-member
    ''' error at the first absent one and keeps the settings already applied.
    ''' </summary>
    Public Sub Set_FormHead_Label(ByVal Obj As Object, ByVal Form_Width As Long, ByVal LblText As String)
        With Obj
            ' The parent's Text is set before any of Obj's own members, so it changes even if a
            ' later member lookup fails.
            .Parent.Text = LblText

            .Location = New Point(0, 0)
            ' The strip width is the given form width less 14, for example a Form_Width of 800
            ' gives a 786-pixel strip. The height is fixed at 18 whatever font is used.
            .Width = Form_Width - 14
            .height = 18
            .Corners.All = 0

            ' All four blend colours are the same grid fixed colour, so the fill shows as one
            ' solid colour whatever the blend points below are.
            .ColorFillBlend.iColor(0) = UserColourGridBackFixedColor
            .ColorFillBlend.iColor(1) = UserColourGridBackFixedColor
            .ColorFillBlend.iColor(2) = UserColourGridBackFixedColor
            .ColorFillBlend.iColor(3) = UserColourGridBackFixedColor

            .ColorFillBlend.iPoint(0) = 0
            .ColorFillBlend.iPoint(1) = 1
            .ColorFillBlend.iPoint(2) = 0
            .ColorFillBlend.iPoint(3) = 1

            ' The heading text reuses the text box background slot, so changing
            ' UserColourTextBackColor in a theme also changes the colour of every heading's text.
            .ForeColor = UserColourTextBackColor
            ' Each call builds a new Verdana 11 regular font, so every heading has the same size
            ' regardless of the form's own font.
            .Font = New System.Drawing.Font("verdana", 11, FontStyle.Regular)
            .Text = LblText
            .TextShadowShow = False
        End With
    End Sub


    ''' <summary>
    ''' Writes MsgStr to the server name item on FrmMain through the form's default instance,
    ''' replacing what it showed before.
    ''' </summary>
    Public Sub Show_Server_Name(ByVal MsgStr As String)
        With FrmMain.MdiStatus_ServerName
            .Text = MsgStr
        End With
    End Sub

    ''' <summary>
    ''' Same pattern as Show_Server_Name, but for the counter item on FrmMain's status area.
    ''' </summary>
    Public Sub Show_Ctr_Name_Status(ByVal MsgStr As String)
        With FrmMain.MdiStatus_Ctr
            .Text = MsgStr
        End With
    End Sub

    ''' <summary>
    ''' Same pattern, for the user name item; the text is shown exactly as passed, with no prefix
    ''' added.
    ''' </summary>
    Public Sub Show_Login_Name_Status(ByVal MsgStr As String)
        With FrmMain.MdiStatus_UserName
            .Text = MsgStr
        End With
    End Sub

    ''' <summary>
    ''' Same pattern, for the general message item. Each call overwrites the previous message
    ''' instead of adding to it.
    ''' </summary>
    Public Sub Show_Message_Status(ByVal MsgStr As String)
        With FrmMain.MdiStatus_Message
            .Text = MsgStr
        End With
    End Sub

    ''' <summary>
    ''' Same pattern, for the version item on FrmMain.
    ''' </summary>
    Public Sub Show_Version(ByVal MsgStr As String)
        With FrmMain.MdiStatus_Version
            .Text = MsgStr
        End With
    End Sub

    ''' <summary>
    ''' Opens the log, writes data followed by a line terminator and closes the file again. Each
    ''' call therefore reaches disk at once and the file is not held open between calls, at the cost
    ''' of one open and close per line. If WriteLine throws, the close is skipped and the open
    ''' writer stays in Monitor_SW, where the next call reuses it.
    ''' </summary>
    Public Sub MonitorLog_Write(ByVal data As String)
        ' This must run first because WriteLine is called directly on Monitor_SW, which is
        ' normally Nothing between calls.
        Check_MonitorLog_Started()
        Monitor_SW.WriteLine(data)
        ' Closing right after the write releases the file handle and sets Monitor_SW back to
        ' Nothing, ready for the next call.
        MonitorLog_Close()
    End Sub
    ''' <summary>
    ''' Reuses a writer that is already open. Otherwise it creates the file if it does not exist, or
    ''' opens it for appending so earlier lines are kept across runs. Either way the result is a
    ''' UTF-8 writer positioned at the end of the file.
    ''' </summary>
    Private Sub Check_MonitorLog_Started()
        ' This early exit is reached only when an earlier write left its writer open without
        ' closing it.
        If Monitor_SW IsNot Nothing Then Exit Sub
        ' The full path is MyappPath, a backslash and Monitor_FileName joined together, and the
        ' same path is built again in each branch below.
        If Not System.IO.File.Exists(MyappPath + "\" + Monitor_FileName) Then
            Monitor_SW = System.IO.File.CreateText(MyappPath + "\" + Monitor_FileName)
        Else
            Monitor_SW = System.IO.File.AppendText(MyappPath + "\" + Monitor_FileName)
        End If
    End Sub
    ''' <summary>
    ''' Closing flushes any buffered text to the file. Setting the field to Nothing afterwards lets
    ''' Check_MonitorLog_Started open a fresh writer next time instead of reusing a closed one.
    ''' </summary>
    Private Sub MonitorLog_Close()
        If Monitor_SW IsNot Nothing Then
            Monitor_SW.Close()
            ' Without this, the next write would find a closed writer in Monitor_SW, skip opening
            ' the file and fail on WriteLine.
            Monitor_SW = Nothing
        End If
    End Sub

End Module
