''' <summary>
''' Holds one set of colours for the chosen theme. Assigning UserColourTheme fills the fields
''' through SetColor, and SetThemes paints a control tree with the form, button, text box and
''' grid colours. The tile colours (category, button, function, table, kitchen note and the
''' like) are only stored and read back here; SetThemes never applies them.
''' </summary>
Public Class Cls_ColorTheme

    ''' <summary>
    ''' SetColor has a branch for each value from 0 to 12. An enum value outside that range
    ''' matches no branch and leaves every colour unchanged.
    ''' </summary>
    Public Enum Color_Theme
        ''' <summary>
        ''' Indian_Blue and Normal give the same values to every form, text, check box, option
        ''' button, list view, label, bold, list and grid colour. The two differ only in tile
        ''' colours, and Indian_Blue never writes the Denom, Tender, KeyNum, Stew, Menu, SubMenu,
        ''' Table or KitchenNote fields.
        ''' </summary>
        Indian_Blue = 0
        ''' <summary>
        ''' Greeny through Misc, values 1 to 9, form one group. Their branches write only control
        ''' and grid colours, so switching among these nine keeps whatever tile colours were in
        ''' place before the switch.
        ''' </summary>
        Greeny = 1
        Chockie = 2
        Chrome = 3
        Dove_Grey = 4
        Cherry = 5
        Baggy_Green = 6
        Khaki = 7
        Burgundy = 8
        ''' <summary>
        ''' Misc is the only theme that takes TextBackColor, TextForeColor, GridBackColor,
        ''' GridForeColor and GridAlternateRow1Color from system-colour values rather than fixed
        ''' colours.
        ''' </summary>
        Misc = 9
        ''' <summary>
        ''' Normal writes every control and grid field except the two GridInv and two StatusBar
        ''' colours, and it also writes every tile field. After choosing Normal, no earlier theme or
        ''' setter value survives in any other field.
        ''' </summary>
        Normal = 10
        ''' <summary>
        ''' Purple and pink each write the same sixteen tile fields and nothing else: three
        ''' category, three button, two page-category, three function, two page-item and three
        ''' ticket-top colours.
        ''' </summary>
        Purple = 11
        ''' <summary>
        ''' Every member has an explicit value, so reordering or inserting members does not change
        ''' the number an existing Color_Theme value stands for, and SetColor's comparisons keep
        ''' matching.
        ''' </summary>
        pink = 12
    End Enum

    ''' <summary>
    ''' Starts at 0, which is Indian_Blue. SetColor runs only from the property setter, so a new
    ''' instance reports Indian_Blue while holding only the initializer colours and Color.Empty
    ''' elsewhere.
    ''' </summary>
    Dim Prop_UserColourTheme As Color_Theme
    ''' <summary>
    ''' Colours without an initializer start as Color.Empty and stay that way until a theme
    ''' branch or a setter assigns them. No branch assigns the StatusBar or GridInv colours.
    ''' </summary>
    Dim Prop_UserColourBackColor As Color
    ''' <summary>
    ''' Written by the Normal, Indian_Blue and Greeny through Misc branches, and not by Purple or
    ''' pink. Normal and Indian_Blue both use (155, 205, 255), while the nine later branches each
    ''' give a different FromWin32 value.
    ''' </summary>
    Dim Prop_UserColourCommandBackColor As Color
    ''' <summary>
    ''' Each branch that sets this field, except Misc, gives white: FromArgb(255, 255, 255) in
    ''' Normal and Indian_Blue, and FromWin32(16777215) from Greeny to Burgundy.
    ''' </summary>
    Dim Prop_UserColourTextBackColor As Color
    ''' <summary>
    ''' Black in each branch that sets it except Misc. FromWin32(0) has zero in all three colour
    ''' bytes, which is the same RGB as the FromArgb(0, 0, 0) used by Normal and Indian_Blue.
    ''' </summary>
    Dim Prop_UserColourTextForeColor As Color
    ''' <summary>
    ''' Greeny, Chockie and Baggy_Green share (146, 218, 170), Burgundy and Misc share (211, 180,
    ''' 180), and Normal and Indian_Blue share (136, 196, 255). Chrome, Dove_Grey, Cherry and Khaki
    ''' each have a value of their own.
    ''' </summary>
    Dim Prop_UserColourTextFocusBackColor As Color
    ''' <summary>
    ''' All eleven branches that write this field give it FromArgb(0, 0, 0), so the focused text
    ''' colour does not vary between themes.
    ''' </summary>
    Dim Prop_UserColourTextFocusForeColor As Color
    ''' <summary>
    ''' From Greeny to Misc, each branch gives this field the same value as its BackColor. Normal
    ''' and Indian_Blue give it (170, 213, 255), which differs from their BackColor of (198, 226,
    ''' 255).
    ''' </summary>
    Dim Prop_UserColourCheckBoxBackColor As Color
    ''' <summary>
    ''' Black in every branch that writes it.
    ''' </summary>
    Dim Prop_UserColourCheckBoxForeColor As Color
    ''' <summary>
    ''' In each branch the option button pair gets exactly the values of the check box pair.
    ''' </summary>
    Dim Prop_UserColourOptionButtonBackColor As Color
    Dim Prop_UserColourOptionButtonForeColor As Color
    ''' <summary>
    ''' The list view pair also repeats the check box pair in each branch that writes it.
    ''' </summary>
    Dim Prop_UserColourListViewBackColor As Color
    Dim Prop_UserColourListViewForeColor As Color
    ''' <summary>
    ''' The label pair repeats the check box pair as well. In SetThemes it colours DataGridView row
    ''' headers, not Label controls.
    ''' </summary>
    Dim Prop_UserColourLabelBackColor As Color
    Dim Prop_UserColourLabelForeColor As Color
    ''' <summary>
    ''' From Greeny to Burgundy, each branch gives this field the same value it gives
    ''' GridBackSelectColor. Normal and Indian_Blue use FromArgb(36, 146, 255), and Misc gives the
    ''' two fields different values.
    ''' </summary>
    Dim Prop_UserColourBoldBackColor As Color
    ''' <summary>
    ''' White in each branch that writes it, whether written as FromArgb(255, 255, 255) or
    ''' FromWin32(16777215).
    ''' </summary>
    Dim Prop_UserColourBoldForeColor As Color
    ''' <summary>
    ''' The list pair repeats the check box pair in each branch that writes it.
    ''' </summary>
    Dim Prop_UserColourListBackColor As Color
    Dim Prop_UserColourListForeColor As Color
    ''' <summary>
    ''' Normal and Indian_Blue write this field twice and keep the FromWin32 value. Misc uses a
    ''' system-colour value, and Greeny through Burgundy reuse their BackColor value.
    ''' </summary>
    Dim Prop_UserColourGridBackColor As Color
    ''' <summary>
    ''' White in Normal, Indian_Blue and Greeny through Burgundy. Misc gives it the same value as
    ''' its BackColor.
    ''' </summary>
    Dim Prop_UserColourGridBackGroundColor As Color
    ''' <summary>
    ''' Normal and Indian_Blue share FromWin32(11501372). Each of the other nine branches gives its
    ''' own distinct value.
    ''' </summary>
    Dim Prop_UserColourGridBackFixedColor As Color
    Dim Prop_UserColourGridBackSelectColor As Color
    ''' <summary>
    ''' Black in every branch that writes it except Misc, which uses a system-colour value.
    ''' </summary>
    Dim Prop_UserColourGridForeColor As Color
    ''' <summary>
    ''' Normal and Indian_Blue end with a system-colour value here. Greeny, Chrome, Cherry and Misc
    ''' use black. Chockie, Dove_Grey, Baggy_Green, Khaki and Burgundy use white.
    ''' </summary>
    Dim Prop_UserColourGridForeFixedColor As Color
    ''' <summary>
    ''' Greeny and Chrome are the only themes that make this black. Misc uses FromWin32(16777210),
    ''' and every other branch ends with white.
    ''' </summary>
    Dim Prop_UserColourGridForeSelectColor As Color
    ''' <summary>
    ''' Under Normal and Indian_Blue this ends equal to the form back colour (198, 226, 255). Greeny
    ''' through Burgundy also reuse their BackColor here, and Misc uses FromWin32(-1).
    ''' </summary>
    Dim Prop_UserColourGridLineColor As Color
    ''' <summary>
    ''' Normal and Indian_Blue set this only in their first grid block, so their value is (170, 213,
    ''' 255). Misc gives it the same value as its CommandBackColor.
    ''' </summary>
    Dim Prop_UserColourGridLineFixedColor As Color
    ''' <summary>
    ''' White in every branch that writes it except Misc, which shares its system value with
    ''' TextBackColor and GridBackColor.
    ''' </summary>
    Dim Prop_UserColourGridAlternateRow1Color As Color
    ''' <summary>
    ''' Greeny through Burgundy give this field their BackColor value. Normal and Indian_Blue end
    ''' with (223, 240, 255), and Misc uses a value that no other field in its branch has.
    ''' </summary>
    Dim Prop_UserColourGridAlternateRow2Color As Color
    Dim Prop_UserColourGridInvBackFixedColor As Color
    Dim Prop_UserColourGridInvForeFixedColor As Color
    Dim Prop_UserColourStatusBarBackColor As Color
    Dim Prop_UserColourStatusBarForeColor As Color
    ''' <summary>
    ''' Default tile colours, in effect until a theme branch replaces them. Normal replaces all
    ''' of them, Purple, pink and Indian_Blue replace some, and Greeny through Misc replace
    ''' none.
    ''' </summary>
    Dim Prop_UserColourCategoryBackColor1 As Color = Color.FromArgb(134, 38, 136)
    ''' <summary>
    ''' The initializer pair here, (134, 38, 136) and (184, 58, 140), is also the Stew initializer
    ''' pair. Category and Stew tiles therefore match until Normal gives Stew its own pair.
    ''' </summary>
    Dim Prop_UserColourCategoryBackColor2 As Color = Color.FromArgb(184, 58, 140)
    ''' <summary>
    ''' Every branch that writes this field (Normal, Purple, pink and Indian_Blue) sets it to Black,
    ''' so White only lasts until one of those four themes is chosen.
    ''' </summary>
    Dim Prop_UserColourCategoryForeColor As Color = Color.White
    Dim Prop_UserColourButtonBackColor1 As Color = Color.FromArgb(152, 0, 1)
    ''' <summary>
    ''' (202, 20, 15) is also the initial PageItemBackColor. Normal, Purple and pink each keep
    ''' PageItemBackColor equal to this field, while Indian_Blue gives the two different values.
    ''' </summary>
    Dim Prop_UserColourButtonBackColor2 As Color = Color.FromArgb(202, 20, 15)
    ''' <summary>
    ''' White by default and in Normal, Purple and Indian_Blue. pink is the one branch that sets
    ''' Black.
    ''' </summary>
    Dim Prop_UserColourButtonForeColor As Color = Color.White
    ''' <summary>
    ''' The Function, Denom, Tender, Menu and SubMenu fields all start with the same (205, 205,
    ''' 205), (155, 155, 155) and White. All five tile groups look identical until Normal runs.
    ''' </summary>
    Dim Prop_UserColourFunctionBackColor1 As Color = Color.FromArgb(205, 205, 205)
    Dim Prop_UserColourFunctionBackColor2 As Color = Color.FromArgb(155, 155, 155)
    Dim Prop_UserColourFunctionForeColor As Color = Color.White
    ''' <summary>
    ''' Only the Normal branch changes the Denom fields.
    ''' </summary>
    Dim Prop_UserColourDenomBackColor1 As Color = Color.FromArgb(205, 205, 205)
    Dim Prop_UserColourDenomBackColor2 As Color = Color.FromArgb(155, 155, 155)
    Dim Prop_UserColourDenomForeColor As Color = Color.White
    ''' <summary>
    ''' Normal later gives Tender (255, 153, 0) and (205, 103, 0). That is the same pair the
    ''' TableAvail, TableOcu, TablePaym and KitchenNote fields start with.
    ''' </summary>
    Dim Prop_UserColourTenderBackColor1 As Color = Color.FromArgb(205, 205, 205)
    Dim Prop_UserColourTenderBackColor2 As Color = Color.FromArgb(155, 155, 155)
    Dim Prop_UserColourTenderForeColor As Color = Color.White
    ''' <summary>
    ''' The initializers put black in the first KeyNum slot and (155, 155, 155) in the second.
    ''' Normal reverses this, putting black in the second slot.
    ''' </summary>
    Dim Prop_UserColourKeyNumBackColor1 As Color = Color.FromArgb(0, 0, 0)
    Dim Prop_UserColourKeyNumBackColor2 As Color = Color.FromArgb(155, 155, 155)
    Dim Prop_UserColourKeyNumForeColor As Color = Color.White
    ''' <summary>
    ''' Starts with the same three values as the Category fields, as noted above. Only Normal
    ''' changes the Stew fields.
    ''' </summary>
    Dim Prop_UserColourStewBackColor1 As Color = Color.FromArgb(134, 38, 136)
    Dim Prop_UserColourStewBackColor2 As Color = Color.FromArgb(184, 58, 140)
    Dim Prop_UserColourStewForeColor As Color = Color.White
    Dim Prop_UserColourMenuBackColor1 As Color = Color.FromArgb(205, 205, 205)
    Dim Prop_UserColourMenuBackColor2 As Color = Color.FromArgb(155, 155, 155)
    Dim Prop_UserColourMenuForeColor As Color = Color.White
    Dim Prop_UserColourSubMenuBackColor1 As Color = Color.FromArgb(205, 205, 205)
    Dim Prop_UserColourSubMenuBackColor2 As Color = Color.FromArgb(155, 155, 155)
    Dim Prop_UserColourSubMenuForeColor As Color = Color.White
    ''' <summary>
    ''' Starts equal to CategoryBackColor2's initializer. Normal later pairs it with
    ''' CategoryBackColor1, while Purple and pink pair it with CategoryBackColor2.
    ''' </summary>
    Dim Prop_UserColourPageCategoryBackColor As Color = Color.FromArgb(184, 58, 140)
    ''' <summary>
    ''' Black by default and under Normal and Indian_Blue. Purple and pink set White here while
    ''' setting CategoryForeColor to Black.
    ''' </summary>
    Dim Prop_UserColourPageCategoryForeColor As Color = Color.Black
    Dim Prop_UserColourPageItemBackColor As Color = Color.FromArgb(202, 20, 15)
    Dim Prop_UserColourPageItemForeColor As Color = Color.White
    ''' <summary>
    ''' Both ticket-top back colours start as the same named colour. Normal and Indian_Blue later
    ''' share one set of three values, and Purple and pink share another.
    ''' </summary>
    Dim Prop_UserColourTicketTopBackColor1 As Color = Color.LightGray
    Dim Prop_UserColourTicketTopBackColor2 As Color = Color.LightGray
    Dim Prop_UserColourTicketTopForeColor As Color = Color.Black
    ''' <summary>
    ''' The TableAvail, TableOcu, TablePaym and KitchenNote fields all start with one identical pair
    ''' and White. Only Normal gives each of the four its own pair.
    ''' </summary>
    Dim Prop_UserColourTableAvailBackColor1 As Color = Color.FromArgb(255, 153, 0)
    Dim Prop_UserColourTableAvailBackColor2 As Color = Color.FromArgb(205, 103, 0)
    Dim Prop_UserColourTableAvailForeColor As Color = Color.White
    Dim Prop_UserColourTableOcuBackColor1 As Color = Color.FromArgb(255, 153, 0)
    Dim Prop_UserColourTableOcuBackColor2 As Color = Color.FromArgb(205, 103, 0)
    Dim Prop_UserColourTableOcuForeColor As Color = Color.White
    Dim Prop_UserColourTablePaymBackColor1 As Color = Color.FromArgb(255, 153, 0)
    Dim Prop_UserColourTablePaymBackColor2 As Color = Color.FromArgb(205, 103, 0)
    Dim Prop_UserColourTablePaymForeColor As Color = Color.White
    Dim Prop_UserColourKitchenNoteBackColor1 As Color = Color.FromArgb(255, 153, 0)
    Dim Prop_UserColourKitchenNoteBackColor2 As Color = Color.FromArgb(205, 103, 0)
    Dim Prop_UserColourKitchenNoteForeColor As Color = Color.White

    ''' <summary>
    ''' Every assignment runs SetColor, even when the theme is the same. A colour changed
    ''' through its own property is overwritten if that theme's branch sets it and kept if it
    ''' does not. Controls already painted are not updated; SetThemes has to be called again.
    ''' </summary>
    Public Property UserColourTheme() As Color_Theme
        Get
            ' Returns the stored field directly. SetColor's Indian_Blue and Greeny tests read this
            ' getter while the other tests read the field, and both see the same value.
            Return Prop_UserColourTheme
        End Get
        Set(ByVal value As Color_Theme)
            ' No range check is made. An Integer outside 0 to 12 cast to Color_Theme is stored,
            ' and afterwards the getter reports that value even though every colour still belongs
            ' to the theme chosen before it.
            Prop_UserColourTheme = value
            ' Runs after the field is stored, because SetColor reads the field to pick its
            ' branch.
            SetColor()
        End Set
    End Property

    ''' <summary>
    ''' Like every colour property below, the setter only stores the value. Nothing on screen
    ''' changes until SetThemes runs again or a caller reads the colour.
    ''' </summary>
    Public Property UserColourBackColor() As Color
        Get
            ' SetThemes reads this once per container: the control passed in and every Panel,
            ' GroupBox, TabControl and tab page below it.
            Return Prop_UserColourBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes gives this to each Button it reaches, after making the button flat, but only when
    ''' Apply_Button is True. With False, no button anywhere in the tree changes colour.
    ''' </summary>
    Public Property UserColourCommandBackColor() As Color
        Get
            Return Prop_UserColourCommandBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourCommandBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' When Apply_TextBox is True, SetThemes writes this to the BackColor of each TextBox and
    ''' ComboBox. For a Bp_TextBox that passes that test, it also writes it to TextBackColor.
    ''' </summary>
    Public Property UserColourTextBackColor() As Color
        Get
            Return Prop_UserColourTextBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTextBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Paired with TextBackColor in SetThemes. The same controls receive it as ForeColor, and a
    ''' Bp_TextBox also receives it as TextForeColor.
    ''' </summary>
    Public Property UserColourTextForeColor() As Color
        Get
            Return Prop_UserColourTextForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTextForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Only a Bp_TextBox receives this. A plain TextBox or ComboBox gets no focus colour from this
    ''' class.
    ''' </summary>
    Public Property UserColourTextFocusBackColor() As Color
        Get
            Return Prop_UserColourTextFocusBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTextFocusBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Read by SetThemes under the same conditions as TextFocusBackColor and handed to the same
    ''' Bp_TextBox property pair.
    ''' </summary>
    Public Property UserColourTextFocusForeColor() As Color
        Get
            Return Prop_UserColourTextFocusForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTextFocusForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes reads none of the check box, option button, list view, bold or list colours.
    ''' Inside this class they are only written by SetColor and returned by their getters.
    ''' </summary>
    Public Property UserColourCheckBoxBackColor() As Color
        Get
            Return Prop_UserColourCheckBoxBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourCheckBoxBackColor = value
        End Set
    End Property

    Public Property UserColourCheckBoxForeColor() As Color
        Get
            Return Prop_UserColourCheckBoxForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourCheckBoxForeColor = value
        End Set
    End Property

    Public Property UserColourOptionButtonBackColor() As Color
        Get
            Return Prop_UserColourOptionButtonBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourOptionButtonBackColor = value
        End Set
    End Property

    Public Property UserColourOptionButtonForeColor() As Color
        Get
            Return Prop_UserColourOptionButtonForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourOptionButtonForeColor = value
        End Set
    End Property

    Public Property UserColourListViewBackColor() As Color
        Get
            Return Prop_UserColourListViewBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourListViewBackColor = value
        End Set
    End Property

    Public Property UserColourListViewForeColor() As Color
        Get
            Return Prop_UserColourListViewForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourListViewForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes uses this for DataGridView row headers, in both the normal and the selected state.
    ''' It does not touch Label controls.
    ''' </summary>
    Public Property UserColourLabelBackColor() As Color
        Get
            Return Prop_UserColourLabelBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourLabelBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' The row-header text colour in SetThemes, used for the selected state too.
    ''' </summary>
    Public Property UserColourLabelForeColor() As Color
        Get
            Return Prop_UserColourLabelForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourLabelForeColor = value
        End Set
    End Property

    Public Property UserColourBoldBackColor() As Color
        Get
            Return Prop_UserColourBoldBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourBoldBackColor = value
        End Set
    End Property

    Public Property UserColourBoldForeColor() As Color
        Get
            Return Prop_UserColourBoldForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourBoldForeColor = value
        End Set
    End Property

    Public Property UserColourListBackColor() As Color
        Get
            Return Prop_UserColourListBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourListBackColor = value
        End Set
    End Property

    Public Property UserColourListForeColor() As Color
        Get
            Return Prop_UserColourListForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourListForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes does not read GridBackColor, GridForeColor, GridLineFixedColor or either
    ''' alternate-row colour. Only these getters expose them.
    ''' </summary>
    Public Property UserColourGridBackColor() As Color
        Get
            Return Prop_UserColourGridBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes assigns this to each DataGridView's BackgroundColor. A grid rejects Color.Empty
    ''' there, so this must hold a value before a form containing a grid is themed.
    ''' </summary>
    Public Property UserColourGridBackGroundColor() As Color
        Get
            Return Prop_UserColourGridBackGroundColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridBackGroundColor = value
        End Set
    End Property

    ''' <summary>
    ''' Used by SetThemes as the column-header back colour, together with GridForeFixedColor as the
    ''' column-header text colour.
    ''' </summary>
    Public Property UserColourGridBackFixedColor() As Color
        Get
            Return Prop_UserColourGridBackFixedColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridBackFixedColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes uses this with GridForeSelectColor for selected cells, through each grid's
    ''' RowsDefaultCellStyle.
    ''' </summary>
    Public Property UserColourGridBackSelectColor() As Color
        Get
            Return Prop_UserColourGridBackSelectColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridBackSelectColor = value
        End Set
    End Property

    Public Property UserColourGridForeColor() As Color
        Get
            Return Prop_UserColourGridForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridForeColor = value
        End Set
    End Property

    Public Property UserColourGridForeFixedColor() As Color
        Get
            Return Prop_UserColourGridForeFixedColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridForeFixedColor = value
        End Set
    End Property

    Public Property UserColourGridForeSelectColor() As Color
        Get
            Return Prop_UserColourGridForeSelectColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridForeSelectColor = value
        End Set
    End Property

    ''' <summary>
    ''' Becomes DataGridView.GridColor, the colour of the single-line cell borders that SetThemes
    ''' also sets. Like BackgroundColor, a grid rejects Color.Empty here.
    ''' </summary>
    Public Property UserColourGridLineColor() As Color
        Get
            Return Prop_UserColourGridLineColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridLineColor = value
        End Set
    End Property

    Public Property UserColourGridLineFixedColor() As Color
        Get
            Return Prop_UserColourGridLineFixedColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridLineFixedColor = value
        End Set
    End Property

    Public Property UserColourGridAlternateRow1Color() As Color
        Get
            Return Prop_UserColourGridAlternateRow1Color
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridAlternateRow1Color = value
        End Set
    End Property

    Public Property UserColourGridAlternateRow2Color() As Color
        Get
            Return Prop_UserColourGridAlternateRow2Color
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridAlternateRow2Color = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes reads neither GridInv colour nor either status bar colour. A value stored through
    ''' these setters reaches the screen only through code that reads the getters.
    ''' </summary>
    Public Property UserColourGridInvBackFixedColor() As Color
        Get
            Return Prop_UserColourGridInvBackFixedColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridInvBackFixedColor = value
        End Set
    End Property

    Public Property UserColourGridInvForeFixedColor() As Color
        Get
            Return Prop_UserColourGridInvForeFixedColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourGridInvForeFixedColor = value
        End Set
    End Property

    Public Property UserColourStatusBarBackColor() As Color
        Get
            Return Prop_UserColourStatusBarBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourStatusBarBackColor = value
        End Set
    End Property

    Public Property UserColourStatusBarForeColor() As Color
        Get
            Return Prop_UserColourStatusBarForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourStatusBarForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' A category colour stored here survives a later choice of any theme from Greeny to Misc.
    ''' Normal, Purple, pink and Indian_Blue each overwrite it.
    ''' </summary>
    Public Property UserColourCategoryBackColor1() As Color
        Get
            Return Prop_UserColourCategoryBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourCategoryBackColor1 = value
        End Set
    End Property

    Public Property UserColourCategoryBackColor2() As Color
        Get
            Return Prop_UserColourCategoryBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourCategoryBackColor2 = value
        End Set
    End Property

    Public Property UserColourCategoryForeColor() As Color
        Get
            Return Prop_UserColourCategoryForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourCategoryForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' The same rule as the category colours: only Normal, Purple, pink and Indian_Blue overwrite
    ''' the button colours.
    ''' </summary>
    Public Property UserColourButtonBackColor1() As Color
        Get
            Return Prop_UserColourButtonBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourButtonBackColor1 = value
        End Set
    End Property

    Public Property UserColourButtonBackColor2() As Color
        Get
            Return Prop_UserColourButtonBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourButtonBackColor2 = value
        End Set
    End Property

    Public Property UserColourButtonForeColor() As Color
        Get
            Return Prop_UserColourButtonForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourButtonForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Purple, pink and Indian_Blue write the initializer pair back into the Function fields. A
    ''' Function colour stored here is therefore lost on any of those three as well as on Normal.
    ''' </summary>
    Public Property UserColourFunctionBackColor1() As Color
        Get
            Return Prop_UserColourFunctionBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourFunctionBackColor1 = value
        End Set
    End Property

    Public Property UserColourFunctionBackColor2() As Color
        Get
            Return Prop_UserColourFunctionBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourFunctionBackColor2 = value
        End Set
    End Property

    Public Property UserColourFunctionForeColor() As Color
        Get
            Return Prop_UserColourFunctionForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourFunctionForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Only choosing Normal overwrites the Denom colours. Under every other theme, a value stored
    ''' here stays until the setter is called again.
    ''' </summary>
    Public Property UserColourDenomBackColor1() As Color
        Get
            Return Prop_UserColourDenomBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourDenomBackColor1 = value
        End Set
    End Property

    Public Property UserColourDenomBackColor2() As Color
        Get
            Return Prop_UserColourDenomBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourDenomBackColor2 = value
        End Set
    End Property

    Public Property UserColourDenomForeColor() As Color
        Get
            Return Prop_UserColourDenomForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourDenomForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' As with Denom, only Normal replaces the Tender colours.
    ''' </summary>
    Public Property UserColourTenderBackColor1() As Color
        Get
            Return Prop_UserColourTenderBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTenderBackColor1 = value
        End Set
    End Property

    Public Property UserColourTenderBackColor2() As Color
        Get
            Return Prop_UserColourTenderBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTenderBackColor2 = value
        End Set
    End Property

    Public Property UserColourTenderForeColor() As Color
        Get
            Return Prop_UserColourTenderForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTenderForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Only Normal replaces the KeyNum colours.
    ''' </summary>
    Public Property UserColourKeyNumBackColor1() As Color
        Get
            Return Prop_UserColourKeyNumBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourKeyNumBackColor1 = value
        End Set
    End Property

    Public Property UserColourKeyNumBackColor2() As Color
        Get
            Return Prop_UserColourKeyNumBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourKeyNumBackColor2 = value
        End Set
    End Property

    Public Property UserColourKeyNumForeColor() As Color
        Get
            Return Prop_UserColourKeyNumForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourKeyNumForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Only Normal replaces the Stew colours.
    ''' </summary>
    Public Property UserColourStewBackColor1() As Color
        Get
            Return Prop_UserColourStewBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourStewBackColor1 = value
        End Set
    End Property

    Public Property UserColourStewBackColor2() As Color
        Get
            Return Prop_UserColourStewBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourStewBackColor2 = value
        End Set
    End Property

    Public Property UserColourStewForeColor() As Color
        Get
            Return Prop_UserColourStewForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourStewForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' The Menu and SubMenu colours are replaced only by Normal.
    ''' </summary>
    Public Property UserColourMenuBackColor1() As Color
        Get
            Return Prop_UserColourMenuBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourMenuBackColor1 = value
        End Set
    End Property

    Public Property UserColourMenuBackColor2() As Color
        Get
            Return Prop_UserColourMenuBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourMenuBackColor2 = value
        End Set
    End Property

    Public Property UserColourMenuForeColor() As Color
        Get
            Return Prop_UserColourMenuForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourMenuForeColor = value
        End Set
    End Property

    Public Property UserColourSubMenuBackColor1() As Color
        Get
            Return Prop_UserColourSubMenuBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourSubMenuBackColor1 = value
        End Set
    End Property

    Public Property UserColourSubMenuBackColor2() As Color
        Get
            Return Prop_UserColourSubMenuBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourSubMenuBackColor2 = value
        End Set
    End Property

    Public Property UserColourSubMenuForeColor() As Color
        Get
            Return Prop_UserColourSubMenuForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourSubMenuForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' The page-category and page-item colours are overwritten by Normal, Purple, pink and
    ''' Indian_Blue, the same four themes that write the category colours.
    ''' </summary>
    Public Property UserColourPageCategoryBackColor() As Color
        Get
            Return Prop_UserColourPageCategoryBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourPageCategoryBackColor = value
        End Set
    End Property

    Public Property UserColourPageCategoryForeColor() As Color
        Get
            Return Prop_UserColourPageCategoryForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourPageCategoryForeColor = value
        End Set
    End Property

    Public Property UserColourPageItemBackColor() As Color
        Get
            Return Prop_UserColourPageItemBackColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourPageItemBackColor = value
        End Set
    End Property

    Public Property UserColourPageItemForeColor() As Color
        Get
            Return Prop_UserColourPageItemForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourPageItemForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' The ticket-top colours are overwritten by the same four themes. A value stored here lasts
    ''' through any theme from Greeny to Misc.
    ''' </summary>
    Public Property UserColourTicketTopBackColor1() As Color
        Get
            Return Prop_UserColourTicketTopBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTicketTopBackColor1 = value
        End Set
    End Property

    Public Property UserColourTicketTopBackColor2() As Color
        Get
            Return Prop_UserColourTicketTopBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTicketTopBackColor2 = value
        End Set
    End Property

    Public Property UserColourTicketTopForeColor() As Color
        Get
            Return Prop_UserColourTicketTopForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTicketTopForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' The table and kitchen-note colours change only under Normal. A value stored through any of
    ''' these setters outlasts every other theme choice.
    ''' </summary>
    Public Property UserColourTableAvailBackColor1() As Color
        Get
            Return Prop_UserColourTableAvailBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTableAvailBackColor1 = value
        End Set
    End Property

    Public Property UserColourTableAvailBackColor2() As Color
        Get
            Return Prop_UserColourTableAvailBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTableAvailBackColor2 = value
        End Set
    End Property

    Public Property UserColourTableAvailForeColor() As Color
        Get
            Return Prop_UserColourTableAvailForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTableAvailForeColor = value
        End Set
    End Property

    Public Property UserColourTableOcuBackColor1() As Color
        Get
            Return Prop_UserColourTableOcuBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTableOcuBackColor1 = value
        End Set
    End Property

    Public Property UserColourTableOcuBackColor2() As Color
        Get
            Return Prop_UserColourTableOcuBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTableOcuBackColor2 = value
        End Set
    End Property

    Public Property UserColourTableOcuForeColor() As Color
        Get
            Return Prop_UserColourTableOcuForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTableOcuForeColor = value
        End Set
    End Property

    Public Property UserColourTablePaymBackColor1() As Color
        Get
            Return Prop_UserColourTablePaymBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTablePaymBackColor1 = value
        End Set
    End Property

    Public Property UserColourTablePaymBackColor2() As Color
        Get
            Return Prop_UserColourTablePaymBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTablePaymBackColor2 = value
        End Set
    End Property

    Public Property UserColourTablePaymForeColor() As Color
        Get
            Return Prop_UserColourTablePaymForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourTablePaymForeColor = value
        End Set
    End Property

    Public Property UserColourKitchenNoteBackColor1() As Color
        Get
            Return Prop_UserColourKitchenNoteBackColor1
        End Get
        Set(ByVal value As Color)
            Prop_UserColourKitchenNoteBackColor1 = value
        End Set
    End Property

    Public Property UserColourKitchenNoteBackColor2() As Color
        Get
            Return Prop_UserColourKitchenNoteBackColor2
        End Get
        Set(ByVal value As Color)
            Prop_UserColourKitchenNoteBackColor2 = value
        End Set
    End Property

    Public Property UserColourKitchenNoteForeColor() As Color
        Get
            Return Prop_UserColourKitchenNoteForeColor
        End Get
        Set(ByVal value As Color)
            Prop_UserColourKitchenNoteForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Copies the colour set of the current theme into the fields. Nothing is reset first, so
    ''' every colour a branch does not assign keeps its earlier value: the previous theme's, one
    ''' set through a property, or the field initializer's. Choosing Purple after Normal gives
    ''' Purple tiles over Normal's form, text and grid colours. Choosing Purple on a new
    ''' instance leaves those form, text and grid colours at Color.Empty.
    ''' </summary>
    Private Sub SetColor()

        ' Normal is the only branch that sets the Denom, Tender, KeyNum, Stew, Menu, SubMenu,
        ' Table and KitchenNote colours. Under any other theme these keep their initializer
        ' values, or whatever Normal last put there if Normal was chosen earlier.
        If Prop_UserColourTheme = Color_Theme.Normal Then
            ' Further down in this branch, PageCategoryBackColor gets this same RGB, (255, 189,
            ' 50), so under Normal it equals CategoryBackColor1.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(255, 189, 50)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(245, 165, 0)
            Prop_UserColourCategoryForeColor = Color.Black
            Prop_UserColourButtonBackColor1 = Color.FromArgb(17, 121, 24)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(24, 173, 36)
            Prop_UserColourButtonForeColor = Color.White
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 189, 50)
            Prop_UserColourPageCategoryForeColor = Color.Black
            ' Normal is the only branch that gives Function a pair other than the initializer's.
            ' Purple, pink and Indian_Blue write the initializer values back.
            Prop_UserColourFunctionBackColor1 = Color.FromArgb(185, 50, 185)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(135, 40, 135)
            Prop_UserColourFunctionForeColor = Color.White
            Prop_UserColourDenomBackColor1 = Color.FromArgb(210, 105, 30)
            Prop_UserColourDenomBackColor2 = Color.FromArgb(165, 42, 42)
            Prop_UserColourDenomForeColor = Color.White
            ' Tender gets the pair that the TableAvail, TableOcu, TablePaym and KitchenNote fields
            ' hold before Normal first runs.
            Prop_UserColourTenderBackColor1 = Color.FromArgb(255, 153, 0)
            Prop_UserColourTenderBackColor2 = Color.FromArgb(205, 103, 0)
            Prop_UserColourTenderForeColor = Color.White
            ' The black moves from the first KeyNum slot, where the initializer put it, to the
            ' second.
            Prop_UserColourKeyNumBackColor1 = Color.FromArgb(135, 135, 135)
            Prop_UserColourKeyNumBackColor2 = Color.FromArgb(0, 0, 0)
            Prop_UserColourKeyNumForeColor = Color.White
            Prop_UserColourStewBackColor1 = Color.FromArgb(185, 83, 0)
            Prop_UserColourStewBackColor2 = Color.FromArgb(145, 43, 0)
            Prop_UserColourStewForeColor = Color.White
            Prop_UserColourMenuBackColor1 = Color.FromArgb(208, 84, 62)
            Prop_UserColourMenuBackColor2 = Color.FromArgb(138, 24, 12)
            Prop_UserColourMenuForeColor = Color.White
            Prop_UserColourSubMenuBackColor1 = Color.FromArgb(167, 53, 124)
            Prop_UserColourSubMenuBackColor2 = Color.FromArgb(90, 39, 55)
            Prop_UserColourSubMenuForeColor = Color.White
            ' PageItemBackColor takes ButtonBackColor2's value, (24, 173, 36). Purple and pink
            ' keep the same pairing with their own button colours.
            Prop_UserColourPageItemBackColor = Color.FromArgb(24, 173, 36)
            Prop_UserColourPageItemForeColor = Color.White
            ' Indian_Blue writes these same three ticket-top values, so switching between Normal
            ' and Indian_Blue never changes the ticket top.
            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(0, 49, 98)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(88, 154, 225)
            Prop_UserColourTicketTopForeColor = Color.White
            Prop_UserColourTableAvailBackColor1 = Color.FromArgb(235, 123, 0)
            ' TableAvail's second colour, (185, 83, 0), has the same RGB as Stew's first colour
            ' set above.
            Prop_UserColourTableAvailBackColor2 = Color.FromArgb(185, 83, 0)
            Prop_UserColourTableAvailForeColor = Color.White
            ' Before Normal runs, the three table states and the kitchen note share one pair. From
            ' here on, each has a pair of its own.
            Prop_UserColourTableOcuBackColor1 = Color.FromArgb(0, 155, 53)
            Prop_UserColourTableOcuBackColor2 = Color.FromArgb(0, 105, 33)
            Prop_UserColourTableOcuForeColor = Color.White
            Prop_UserColourTablePaymBackColor1 = Color.FromArgb(255, 23, 0)
            Prop_UserColourTablePaymBackColor2 = Color.FromArgb(205, 3, 0)
            Prop_UserColourTablePaymForeColor = Color.White
            Prop_UserColourKitchenNoteBackColor1 = Color.FromArgb(53, 184, 237)
            Prop_UserColourKitchenNoteBackColor2 = Color.FromArgb(39, 135, 180)
            Prop_UserColourKitchenNoteForeColor = Color.White


            ' This back colour, (198, 226, 255), is also the final GridLineColor near the end of
            ' the branch, so under Normal a grid's GridColor matches the form colour.
            UserColourBackColor = Color.FromArgb(198, 226, 255)
            UserColourCommandBackColor = Color.FromArgb(155, 205, 255)

            ' This is white in FromArgb form. Greeny through Burgundy produce the same RGB with
            ' FromWin32(16777215).
            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(136, 196, 255)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            ' From here to the list colours, the check box, option button, list view, label and
            ' list pairs all get (170, 213, 255) with black text. Under Normal these five share
            ' one colour pair.
            UserColourCheckBoxBackColor = Color.FromArgb(170, 213, 255)
            UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)

            UserColourOptionButtonBackColor = Color.FromArgb(170, 213, 255)

            UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)

            UserColourListViewBackColor = Color.FromArgb(170, 213, 255)
            UserColourListViewForeColor = Color.FromArgb(0, 0, 0)

            UserColourLabelBackColor = Color.FromArgb(170, 213, 255)
            UserColourLabelForeColor = Color.FromArgb(0, 0, 0)

            ' The bold pair is the only pair in this run with white text.
            UserColourBoldBackColor = Color.FromArgb(36, 146, 255)
            UserColourBoldForeColor = Color.FromArgb(255, 255, 255)

            UserColourListBackColor = Color.FromArgb(170, 213, 255)
            UserColourListForeColor = Color.FromArgb(0, 0, 0)

            ' Most grid colours set here are assigned again a few lines further down, and only
            ' those later values remain. GridForeColor and GridLineFixedColor are set only
            ' here.
            UserColourGridBackColor = Color.FromArgb(170, 213, 255)
            UserColourGridBackGroundColor = Color.FromArgb(170, 213, 255)

            UserColourGridBackFixedColor = Color.FromArgb(85, 170, 255)

            ' The select colour (0, 49, 98) here has the same RGB as TicketTopBackColor1 above.
            ' The second grid block replaces it before SetColor returns.
            UserColourGridBackSelectColor = Color.FromArgb(0, 49, 98)

            ' Nothing later in this branch changes this black, and SetThemes does not read it.
            UserColourGridForeColor = Color.FromArgb(0, 0, 0)

            UserColourGridForeFixedColor = Color.FromArgb(0, 0, 0)

            UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)

            UserColourGridLineColor = Color.FromArgb(170, 213, 255)
            ' GridLineFixedColor keeps this first-round value, which SetThemes never reads.
            UserColourGridLineFixedColor = Color.FromArgb(170, 213, 255)

            ' ColorTranslator.FromWin32 reads a value laid out as &H00BBGGRR, with red in the
            ' low byte, which is the reverse of FromArgb's argument order. For example,
            ' FromWin32(&HFF) equals FromArgb(255, 0, 0), and FromWin32(16777215), which is
            ' &HFFFFFF, is white. A value whose top byte is &H80, such as the negative one
            ' given for GridForeFixedColor, is read as a Windows system-colour index. That
            ' colour then follows the desktop colour scheme rather than a fixed RGB.
            UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(16709101)
            ' GridBackGroundColor ends white under Normal. SetThemes assigns it to
            ' DataGridView.BackgroundColor.
            UserColourGridBackGroundColor = System.Drawing.Color.FromArgb(255, 255, 255)
            UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(11501372)
            UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(8277795)
            UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(-2147483634)
            ' GridForeSelectColor ends white, so selected cells show white text on the
            ' FromWin32(8277795) select colour.
            UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            UserColourGridLineColor = Color.FromArgb(198, 226, 255)
            ' SetThemes never reads either alternate-row colour, so these values leave the class
            ' only through their getters.
            UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            ' AlternateRow2 is assigned on the next line as well; the second value is the one
            ' kept.
            UserColourGridAlternateRow2Color = Color.FromArgb(170, 213, 255)
            UserColourGridAlternateRow2Color = Color.FromArgb(223, 240, 255)

        ElseIf Prop_UserColourTheme = Color_Theme.Purple Then
            ' This branch sets only the category, button, function, page and ticket colours.
            ' The form, text, check box, list and grid colours stay as the previous theme left
            ' them.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(219, 119, 191)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(255, 140, 220)
            Prop_UserColourCategoryForeColor = Color.Black
            Prop_UserColourButtonBackColor1 = Color.FromArgb(202, 42, 42)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(252, 62, 65)
            Prop_UserColourButtonForeColor = Color.White
            ' PageCategoryBackColor takes CategoryBackColor2's RGB, (255, 140, 220), whereas
            ' Normal pairs it with CategoryBackColor1.
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 140, 220)
            ' Unlike Normal and Indian_Blue, Purple and pink give page-category text White while
            ' the category text stays Black.
            Prop_UserColourPageCategoryForeColor = Color.White
            ' These are the initializer values. Choosing Purple after Normal undoes Normal's
            ' Function colours and discards any stored through UserColourFunctionBackColor1,
            ' UserColourFunctionBackColor2 or UserColourFunctionForeColor.
            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White
            Prop_UserColourPageItemBackColor = Color.FromArgb(252, 62, 65)
            Prop_UserColourPageItemForeColor = Color.White
            ' Purple and pink write identical ticket-top values, so moving between the two leaves
            ' the ticket top unchanged.
            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(24, 173, 36)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(31, 223, 48)
            Prop_UserColourTicketTopForeColor = Color.White

        ElseIf Prop_UserColourTheme = Color_Theme.pink Then
            ' Covers the same colours as Purple, so the form, text and grid colours here also
            ' carry over from the previous theme.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(254, 121, 122)
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(254, 167, 175)
            Prop_UserColourCategoryForeColor = Color.Black
            Prop_UserColourButtonBackColor1 = Color.FromArgb(32, 158, 157)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(47, 208, 177)
            ' pink is the only branch whose ButtonForeColor is Black. Every other branch and the
            ' initializer use White.
            Prop_UserColourButtonForeColor = Color.Black
            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White
            ' As in Purple, PageCategoryBackColor copies CategoryBackColor2 and PageItemBackColor
            ' copies ButtonBackColor2.
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(254, 167, 175)
            Prop_UserColourPageCategoryForeColor = Color.White
            Prop_UserColourPageItemBackColor = Color.FromArgb(47, 208, 177)
            Prop_UserColourPageItemForeColor = Color.White
            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(24, 173, 36)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(31, 223, 48)
            Prop_UserColourTicketTopForeColor = Color.White
        ElseIf UserColourTheme = Color_Theme.Indian_Blue Then
            ' The form, text and grid colours repeat the Normal branch, including the second
            ' round of grid assignments. The Denom, Tender, KeyNum, Stew, Menu, SubMenu, Table
            ' and KitchenNote colours are not touched.
            Prop_UserColourCategoryBackColor1 = Color.FromArgb(160, 180, 255)
            ' Only the category and button colours here differ from Normal's. The function colours
            ' are the initializer pair, and the page and ticket colours copy Normal's values.
            Prop_UserColourCategoryBackColor2 = Color.FromArgb(108, 126, 225)
            Prop_UserColourCategoryForeColor = Color.Black
            Prop_UserColourButtonBackColor1 = Color.FromArgb(0, 39, 78)
            Prop_UserColourButtonBackColor2 = Color.FromArgb(10, 69, 128)
            Prop_UserColourButtonForeColor = Color.White
            Prop_UserColourFunctionBackColor1 = Color.FromArgb(205, 205, 205)
            Prop_UserColourFunctionBackColor2 = Color.FromArgb(155, 155, 155)
            Prop_UserColourFunctionForeColor = Color.White
            ' This page-category colour matches neither of Indian_Blue's own category colours. It
            ' is Normal's first category colour.
            Prop_UserColourPageCategoryBackColor = Color.FromArgb(255, 189, 50)
            Prop_UserColourPageCategoryForeColor = Color.Black
            Prop_UserColourPageItemBackColor = Color.FromArgb(24, 173, 36)
            Prop_UserColourPageItemForeColor = Color.White
            Prop_UserColourTicketTopBackColor1 = Color.FromArgb(0, 49, 98)
            Prop_UserColourTicketTopBackColor2 = Color.FromArgb(88, 154, 225)
            Prop_UserColourTicketTopForeColor = Color.White

            ' Setting through the property and writing the field, as the branches further down
            ' do, have the same effect, because these setters only store the value.
            UserColourBackColor = Color.FromArgb(198, 226, 255)
            UserColourCommandBackColor = Color.FromArgb(155, 205, 255)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(136, 196, 255)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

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

            ' From here to the end of the branch the lines match Normal's grid block line for
            ' line. Editing one branch does not affect the other, so the two themes stay alike
            ' only if both are changed.
            UserColourGridBackColor = Color.FromArgb(170, 213, 255)
            UserColourGridBackGroundColor = Color.FromArgb(170, 213, 255)

            UserColourGridBackFixedColor = Color.FromArgb(85, 170, 255)

            UserColourGridBackSelectColor = Color.FromArgb(0, 49, 98)

            UserColourGridForeColor = Color.FromArgb(0, 0, 0)

            UserColourGridForeFixedColor = Color.FromArgb(0, 0, 0)

            UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)

            UserColourGridLineColor = Color.FromArgb(170, 213, 255)
            UserColourGridLineFixedColor = Color.FromArgb(170, 213, 255)

            ' As in the Normal branch, these replace the grid colours set just above.
            UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(16709101)
            UserColourGridBackGroundColor = System.Drawing.Color.FromArgb(255, 255, 255)
            UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(11501372)
            UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(8277795)
            UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(-2147483634)
            UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            UserColourGridLineColor = Color.FromArgb(198, 226, 255)
            UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            UserColourGridAlternateRow2Color = Color.FromArgb(170, 213, 255)
            UserColourGridAlternateRow2Color = Color.FromArgb(223, 240, 255)


        ElseIf UserColourTheme = Color_Theme.Greeny Then

            ' This branch and all that follow set only the form, text, check box, option
            ' button, list view, label, bold, list and grid colours. The category, button and
            ' other tile colours stay as the initializers or the previous theme left them.
            UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(15661034)
            ' In Greeny and every branch after it, the BackColor value is reused for the check
            ' box, option button, list view, label and list back colours. Greeny through Burgundy
            ' also reuse it for GridBackColor, GridLineColor, GridLineFixedColor and
            ' GridAlternateRow2Color.
            UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(13888202)

            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            ' The focus back colour (146, 218, 170) is shared with Chockie and Baggy_Green.
            Prop_UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(15661034)
            UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(15661034)

            UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(15661034)
            UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(15661034)
            UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            ' BoldBackColor and GridBackSelectColor get the same value here, FromWin32(8175968).
            ' Each branch through Burgundy likewise gives that pair one shared value.
            UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(8175968)
            UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(15661034)
            UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(15661034)
            ' GridBackGroundColor is white in every branch from Greeny to Burgundy, while
            ' GridBackColor follows the form colour.
            UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(11064982)

            UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(8175968)

            UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            ' Greeny makes both column-header text and selected-cell text black, and so does
            ' Chrome. Chockie, Dove_Grey, Baggy_Green, Khaki and Burgundy use white for both, and
            ' Cherry uses black for the first and white for the second.
            UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(0)

            UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(0)

            UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(15661034)
            UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(15661034)

            UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(16777215)
            UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(15661034)

        ElseIf Prop_UserColourTheme = Color_Theme.Chockie Then
            ' Chockie follows Greeny's structure exactly, writing the same fields in the same
            ' order through the same setters. Only the values differ.
            UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(15725046)
            UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(14015207)

            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(15725046)
            UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(15725046)

            UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(15725046)
            UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(15725046)
            UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(8622263)
            UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(15725046)
            UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(15725046)
            UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(11384272)

            UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(8622263)

            UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            ' White column-header text here, where Greeny uses black.
            UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(15725046)
            UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(15725046)

            UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(16777215)
            UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(15725046)
        ElseIf Prop_UserColourTheme = Color_Theme.Chrome Then
            ' Chrome's form colour, FromWin32(16054262), is written again to nine more fields in
            ' this branch. Changing the form colour keeps those fields equal only if all nine
            ' lines change with it.
            Prop_UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(14871015)

            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            ' Chrome's focus back colour, (239, 228, 199), is used by no other branch.
            Prop_UserColourTextFocusBackColor = Color.FromArgb(239, 228, 199)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(11058615)
            Prop_UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(12964815)

            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(11058615)

            Prop_UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(0)

            ' Chrome and Greeny are the only themes whose selected-cell text is black.
            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(16054262)
        ElseIf Prop_UserColourTheme = Color_Theme.Dove_Grey Then
            ' As in Chrome, this form value, FromWin32(15789545), is repeated in nine more fields
            ' of the branch.
            Prop_UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(14209223)

            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            ' Dove_Grey's focus back colour is unique to this branch.
            Prop_UserColourTextFocusBackColor = Color.FromArgb(163, 180, 192)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(9073241)
            Prop_UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(11706769)

            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(9073241)

            Prop_UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(15789545)

        ElseIf Prop_UserColourTheme = Color_Theme.Cherry Then
            ' Cherry repeats its form colour, FromWin32(15000820), in the same nine fields as the
            ' branches before it.
            Prop_UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(13290219)

            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            ' Cherry's focus back colour is unique to this branch.
            Prop_UserColourTextFocusBackColor = Color.FromArgb(247, 172, 172)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(9737429)
            Prop_UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)


            Prop_UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)


            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(11513824)

            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(9737429)

            Prop_UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            ' Cherry is the one theme where column-header text is black while selected-cell text
            ' is white.
            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(15000820)

            Prop_UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(15000820)

        ElseIf Prop_UserColourTheme = Color_Theme.Baggy_Green Then
            ' Baggy_Green repeats its form colour, FromWin32(13817292), in the same nine fields.
            Prop_UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(10922907)

            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(4937269)
            Prop_UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)


            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(7897448)

            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(4937269)

            Prop_UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(13817292)

        ElseIf Prop_UserColourTheme = Color_Theme.Khaki Then
            ' Khaki follows the same pattern, with its form colour FromWin32(14937072) in nine
            ' more fields and a focus back colour, (242, 199, 183), that no other branch uses.
            Prop_UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(13228258)

            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(242, 199, 183)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(9547971)
            Prop_UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(11388114)

            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(9547971)

            Prop_UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(14937072)

        ElseIf Prop_UserColourTheme = Color_Theme.Burgundy Then
            ' Burgundy repeats its form colour in nine more fields. Its focus back colour, (211,
            ' 180, 180), is shared with Misc.
            Prop_UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(10724045)

            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(211, 180, 180)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(4539289)
            Prop_UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(7631539)

            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(4539289)

            Prop_UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(13684965)
        ElseIf Prop_UserColourTheme = Color_Theme.Misc Then
            ' Misc reuses this form colour for the check box, option button, list view, label and
            ' list back colours and for GridBackGroundColor, while its grid back colour comes from
            ' a system-colour value.
            Prop_UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(14737632)
            ' The command colour FromWin32(12632256) is written again as GridLineFixedColor
            ' further down.
            Prop_UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(12632256)

            ' The negative values have &H80 as their top byte. FromWin32 reads them as system
            ' colours, so the text and grid colours in this theme follow the Windows colour
            ' scheme.
            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(-2147483634)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(-2147483640)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(211, 180, 180)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(14737632)
            Prop_UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(14737632)
            Prop_UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(14737632)
            Prop_UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(14737632)
            Prop_UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            ' Misc is the only theme from Greeny on whose BoldBackColor and GridBackSelectColor
            ' differ: FromWin32(128) here against FromWin32(100) for the select colour.
            Prop_UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(128)
            Prop_UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(14737632)
            Prop_UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(-2147483634)
            Prop_UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(14737632)

            ' 49344 is positive with a zero top byte, so FromWin32 reads it as a plain colour, not
            ' as a system index.
            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(49344)
            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(100)
            Prop_UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(-2147483640)
            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777210)
            ' -1 has every bit set, so its top byte is &HFF rather than &H80. FromWin32 therefore
            ' does not treat it as a system-colour index and uses only its lower three bytes.
            Prop_UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(-1)
            Prop_UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(12632256)
            ' AlternateRow1 takes the same system value as GridBackColor and TextBackColor in this
            ' branch.
            Prop_UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(-2147483634)
            ' AlternateRow2 is the only value in this branch that no other field shares.
            Prop_UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(15465215)
        End If
    End Sub

    ''' <summary>
    ''' Paints MyFrm with the form-level colours, then goes down through Panel, GroupBox and
    ''' TabControl children. MyFrm must not be Nothing. Both flags are passed unchanged to every
    ''' nested container, so a False applies to the whole tree. Call this after UserColourTheme
    ''' has been assigned; before that, the form, text and grid colours read here are
    ''' Color.Empty.
    ''' </summary>
    Public Sub SetThemes(ByVal MyFrm As Control, Optional ByVal Apply_TextBox As Boolean = True, Optional ByVal Apply_Button As Boolean = True)
        ' Every container reached gets this colour too, including nested panels, group boxes
        ' and tab pages, not just the top-level form.
        MyFrm.BackColor = UserColourBackColor

        ' Only the control types tested below are changed. Labels, check boxes, option buttons
        ' and list views are left as they are, even though the class holds colours for them.
        For Each Ctl As Control In MyFrm.Controls
            ' TypeOf ... Is Panel also matches classes derived from Panel, such as
            ' FlowLayoutPanel, TableLayoutPanel and TabPage, so their children are themed too.
            ' A SplitContainer or a UserControl is none of the three tested types, so nothing
            ' inside one is reached.
            If TypeOf (Ctl) Is Panel Then
                ' Each nested call paints the child container with UserColourBackColor and then
                ' walks that child's own Controls. If the colour is Color.Empty, assigning it to
                ' Control.BackColor makes the control show the ambient back colour inherited from
                ' its parent.
                SetThemes(Ctl, Apply_TextBox, Apply_Button)
            End If

            ' A GroupBox is handled exactly like a Panel: it gets the form colour, and its
            ' children are themed with the same two flags.
            If TypeOf (Ctl) Is GroupBox Then
                SetThemes(Ctl, Apply_TextBox, Apply_Button)
            End If

            ' The Controls of a TabControl are its TabPage objects, which derive from Panel.
            ' The recursive call therefore reaches each page and then the controls on it.
            If TypeOf (Ctl) Is TabControl Then
                ' The TabControl itself is also given UserColourBackColor by the nested call
                ' before that call walks its pages.
                SetThemes(Ctl, Apply_TextBox, Apply_Button)
            End If

            ' Every button is switched to flat style with its image aligned left. Any
            ' FlatStyle or ImageAlign set on a button beforehand is replaced.
            If Apply_Button And TypeOf (Ctl) Is Button Then
                ' With Apply_Button False, buttons keep their style and colour, but their
                ' container still receives UserColourBackColor.
                DirectCast(Ctl, Button).FlatStyle = FlatStyle.Flat
                DirectCast(Ctl, Button).ImageAlign = ContentAlignment.MiddleLeft
                Ctl.BackColor = UserColourCommandBackColor
            End If

            ' ComboBox shares the text colours with TextBox. Because Apply_TextBox is part of
            ' this test, a False value also skips the focus colours inside.
            If Apply_TextBox And (TypeOf (Ctl) Is TextBox Or TypeOf (Ctl) Is ComboBox) Then

                ' A subclass of TextBox or ComboBox also passes the TypeOf test, so it receives
                ' these two colours as well.
                Ctl.ForeColor = UserColourTextForeColor
                Ctl.BackColor = UserColourTextBackColor

                ' This is reached only by controls that have already passed the TextBox or
                ' ComboBox test. A Bp_TextBox that is neither of those never gets these
                ' colours.
                If TypeOf (Ctl) Is Relax_Textbox.Bp_TextBox Then
                    ' This is the only place in the class where the two focus colours are used.
                    ' The Bp_TextBox receives them together with the same text colours just given
                    ' to the control's ForeColor and BackColor.
                    With DirectCast(Ctl, Relax_Textbox.Bp_TextBox)
                        .TextBackColor = UserColourTextBackColor
                        .TextForeColor = UserColourTextForeColor
                        .TextFocusbackColor = UserColourTextFocusBackColor
                        .TextFocusForeColor = UserColourTextFocusForeColor
                    End With
                End If

            End If

            ' Grids are themed whatever the two flags say, and the loop does not go into a
            ' DataGridView's own controls.
            If TypeOf (Ctl) Is DataGridView Then
                ' These three border settings run on every call, so any border style a grid had
                ' before SetThemes is replaced by single lines.
                With DirectCast(Ctl, DataGridView)
                    .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                    .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                    .CellBorderStyle = DataGridViewCellBorderStyle.Single

                    ' Column headers use the fixed colours, while row headers use the label
                    ' colours below.
                    .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
                    .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor

                    .RowHeadersDefaultCellStyle.BackColor = UserColourLabelBackColor
                    .RowHeadersDefaultCellStyle.ForeColor = UserColourLabelForeColor

                    ' The row-header selection colours equal its normal colours, so a selected
                    ' row's header keeps its look. Only the cells switch to the select
                    ' colours.
                    .RowHeadersDefaultCellStyle.SelectionBackColor = UserColourLabelBackColor
                    .RowHeadersDefaultCellStyle.SelectionForeColor = UserColourLabelForeColor

                    ' RowsDefaultCellStyle overrides the grid's DefaultCellStyle but is itself
                    ' overridden by AlternatingRowsDefaultCellStyle and by any row or cell style
                    ' that sets these colours.
                    .RowsDefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
                    .RowsDefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor

                    ' BackgroundColor fills the part of the grid not covered by rows. The
                    ' cells' own back colour, fore colour and alternate-row colours are not
                    ' set by this method.
                    .BackgroundColor = UserColourGridBackGroundColor
                    ' DataGridView rejects Color.Empty for both BackgroundColor and GridColor with
                    ' an ArgumentException. UserColourGridBackGroundColor and
                    ' UserColourGridLineColor must therefore be set, by a theme branch or a
                    ' setter, before a form containing a grid is passed in.
                    .GridColor = UserColourGridLineColor
                End With
            End If
        Next
    End Sub

End Class
