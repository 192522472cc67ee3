' A WinForms TextBox that filters each character by its format before it is written, whether it
' comes from the keyboard through OnKeyPress or from an on-screen keypad through KeyPressed. Both
' paths meet in Check_Key, which picks the ModKeyPress check through Check_Format and Date_Format.
' The Format and Format_Year setters and OnEnter put the bare date or time mask into an empty box.
' OnTextChanged, OnLeave and the docked label keep the grey watermark in step with the text. On
' leaving, OnLeave restores the colours and rounds money, and OnValidating then holds the focus on
' a date that fails its limits; the key and focus overrides and KeyPressed report exceptions
' through ShowErrorMsg rather than throwing.
Imports System.Globalization
''' <summary>
''' The suite's text box. Each key typed (or handed in by an on-screen keypad through KeyPressed)
''' goes through the ModKeyPress checks of its Format; it takes the focus colours on Enter, moves
''' to the next control on Enter/Up/Down when set, rounds money to DecimalPlace and checks dates
''' against their range when it is left.
''' </summary>
Public Class Bp_TextBox
    Inherits TextBox

#Region "Public Enums"
    ''' <summary>
    ''' The six formats of ModKeyPress.Enum_Text_Format; the other members are the names the
    ''' screens give them. Currency and Decimal also stand on name and serial boxes (tender,
    ''' purchase), so they take any text; a Numeric box with DecimalPlace takes money.
    ''' </summary>
    Public Enum Bp_Text_Format
        ''' <summary>
        ''' Check_Format casts these by number into Enum_Text_Format, so the number, not the name,
        ''' decides the check; the many names are only extra spellings of the same six values.
        ''' </summary>
        General = 0
        All = 0
        All_Character = 0
        All_Format = 0
        Alpha = 0
        AlphaOnly = 0
        Alpha_Numeric_All_Characters = 0
        Address = 0
        Character = 0
        Characters_Only = 0
        Currency = 0
        [Decimal] = 0
        Lettered_String = 0
        NoValidation = 0
        Normal = 0
        String_Format = 0
        Text_Box = 0
        Text_Format = 0
        ValidationFormat = 0
        ''' <summary>
        ''' Value 1. When DecimalPlace is above 0, Check_Format turns these into Money.
        ''' </summary>
        Numeric = 1
        NumericOnly = 1
        Numeric_Only = 1
        Numbers_Only = 1
        _Numbers = 1
        NumOnly = 1
        Number = 1
        NumberFormat = 1
        Numeric_Format = 1
        Numeric_Integer = 1
        Numeric_Integer_Only = 1
        Numeric_Number = 1
        Numeric_Text_Box = 1
        Numeric_Value = 1
        Ord_Numeric_Only = 1
        [Integer] = 1
        Integer_Number = 1
        Integer_Type1 = 1
        Integer_format = 1
        ''' <summary>
        ''' Value 2. OnLeave rounds these to DecimalPlace digits.
        ''' </summary>
        Money = 2
        Amount = 2
        Amount_Format = 2
        Currency_Format_2 = 2
        Decimal_Number = 2
        Decimal_Only = 2
        Decimal_Value_Box = 2
        MoneyFormat_2 = 2
        Numeric_Integer_or2Decimal = 2
        ''' <summary>
        ''' Value 3 is checked by ChkAlphaNumeric with the two quote settings.
        ''' </summary>
        AlphaNumeric = 3
        AlphaNumericOnly = 3
        AlphaNumeric_Upper = 3
        Alphanumeric_Forced = 3
        All_Caps = 3
        Text_Capital = 3
        UpperCase = 3
        UpperCase_Format = 3
        Upper_Text = 3
        ''' <summary>
        ''' Values 4 and 5 are the masked formats: Show_Mask fills an empty box with the mask, and
        ''' Check_Key hands the box itself to ChkDateValue or ChkTimeValue.
        ''' </summary>
        Date_Format = 4
        [Date] = 4
        Time_Format = 5
    End Enum
    Public Enum Bp_Text_HourFormat
        None = 0
        AM = 0
        Default_Hour_Format = 0
        Hour12 = 0
        Hour_12 = 0
        Hr_12 = 0
        _12_Hrs = 0
        hh00_Begin_Text_Format = 0
        hh_Mm_Ss = 0
        Hr_24 = 1
        HH = 1
        HH24 = 1
        HH_24 = 1
        Hour_24 = 1
        T24Hr = 1
        TwentyFour = 1
        TwentFour_Fornat = 1
        Format_24_Hours = 1
    End Enum
    ''' <summary>
    ''' Date_Format reads only MM_YYYY. Values 0 and 1 both give the DD/MM/YYYY pattern, so the
    ''' two-digit and four-digit names behave alike here.
    ''' </summary>
    Public Enum Bp_Text_YearFormat
        None = 0
        Default_Year_Format = 0
        Format_Year_YY = 0
        TwoDigit = 0
        Year_2 = 0
        Year_2Digit = 0
        Year_2_Digit_Format = 0
        DD_MM_YYYY = 1
        FourDigit = 1
        Four_Digit = 1
        Four_Digits = 1
        Format_Year_YYYY = 1
        Like_19XX = 1
        YYYY = 1
        yyyy_Format = 1
        MM_YYYY = 2
    End Enum
#End Region

#Region "Events"
    ''' <summary>Raised on Enter when Help_Message_Text is set.</summary>
    Public Event Show_Help_Message(ByVal sender As Object, ByVal Help_Message As String)
#End Region

#Region "Properties"
    Private Prop_Format As Bp_Text_Format = Bp_Text_Format.General
    Private Prop_Format_Hour As Bp_Text_HourFormat = Bp_Text_HourFormat.None
    Private Prop_Format_Year As Bp_Text_YearFormat = Bp_Text_YearFormat.None
    Private Prop_EnterKey_Move_NextControl As Boolean = True
    Private Prop_UpKey_Move_NextControl As Boolean = True
    Private Prop_DownKey_Move_NextControl As Boolean = True
    Private Prop_Allow_UpperCase As Boolean = False
    Private Prop_MaimumValue As Double = 0
    ''' <summary>
    ''' #12:00:00 AM# is Date's default value, the same as New Date(0), and OnValidating treats it
    ''' as no limit.
    ''' </summary>
    Private Prop_After_Date As Date = #12:00:00 AM#
    Private Prop_Before_Date As Date = #12:00:00 AM#
    ''' <summary>
    ''' -1 means no window, because OnValidating applies a day limit only when it is 0 or more. A
    ''' value of 0 allows today only on that side.
    ''' </summary>
    Private Prop_After_Days As Integer = -1
    Private Prop_Before_Days As Integer = -1
    Private Prop_Allow_Minus As Boolean = False
    Private Prop_Date_Validation_Error_Msg As String = ""
    Private Prop_Date_Validation_Error_Msg_Title As String = ""
    ''' <summary>
    ''' Above 0, a Numeric box is checked and rounded as Money. The same count is passed to
    ''' ChkNumericValue and used as the rounding digits in OnLeave.
    ''' </summary>
    Private Prop_DecimalPlace As Integer = 0
    Private Prop_DecimalRoundOff As Single = 1
    Private Prop_Regional_Language As String = ""
    Private Prop_AllowSingle_Quote As Boolean = False
    Private Prop_AllowDouble_Quote As Boolean = False
    Private Prop_Help_Message_Text As String = ""
    Private Prop_Restrict_Background_Color As Boolean = False
    Private Prop_TextBackColor As Color = Color.White
    Private Prop_TextForeColor As Color = Color.Black
    Private Prop_TextFocusbackColor As Color = Color.White
    Private Prop_TextFocusForeColor As Color = Color.Black
    Private Prop_Contol_IsEditing As Boolean = False
    ''' <summary>
    ''' Child label docked over the text area. Only Show_WaterMark and OnEnter change its
    ''' visibility, and its clicks are passed on to the box.
    ''' </summary>
    Private WithEvents Lbl_WaterMark As New Label

    Public Property Format As Bp_Text_Format
        Get
            Return Prop_Format
        End Get
        Set(ByVal value As Bp_Text_Format)
            Prop_Format = value
            ' Show_Mask runs at once, so an empty box switched to a date or time format shows its
            ' mask without waiting for focus.
            Show_Mask()
        End Set
    End Property
    Public Property Format_Hour As Bp_Text_HourFormat
        Get
            Return Prop_Format_Hour
        End Get
        Set(ByVal value As Bp_Text_HourFormat)
            Prop_Format_Hour = value
        End Set
    End Property
    Public Property Format_Year As Bp_Text_YearFormat
        Get
            Return Prop_Format_Year
        End Get
        Set(ByVal value As Bp_Text_YearFormat)
            Prop_Format_Year = value
            ' The mask length depends on the year format. An empty box holding "__/__/____" trims
            ' to nothing, so switching to MM_YYYY replaces it with "__/____".
            Show_Mask()
        End Set
    End Property
    Public Property EnterKey_Move_NextControl As Boolean
        Get
            Return Prop_EnterKey_Move_NextControl
        End Get
        Set(ByVal value As Boolean)
            Prop_EnterKey_Move_NextControl = value
        End Set
    End Property
    Public Property UpKey_Move_NextControl As Boolean
        Get
            Return Prop_UpKey_Move_NextControl
        End Get
        Set(ByVal value As Boolean)
            Prop_UpKey_Move_NextControl = value
        End Set
    End Property
    Public Property DownKey_Move_NextControl As Boolean
        Get
            Return Prop_DownKey_Move_NextControl
        End Get
        Set(ByVal value As Boolean)
            Prop_DownKey_Move_NextControl = value
        End Set
    End Property
    ''' <summary>Typed letters become capitals.</summary>
    Public Property Allow_UpperCase As Boolean
        Get
            Return Prop_Allow_UpperCase
        End Get
        Set(ByVal value As Boolean)
            Prop_Allow_UpperCase = value
            ' CharacterCasing makes the TextBox itself capitalise typed letters, while KeyPressed
            ' capitalises keypad keys on its own.
            Me.CharacterCasing = If(value, CharacterCasing.Upper, CharacterCasing.Normal)
        End Set
    End Property
    ''' <summary>Largest number a numeric box takes; 0 means no limit.</summary>
    Public Property MaimumValue As Double
        Get
            Return Prop_MaimumValue
        End Get
        Set(ByVal value As Double)
            Prop_MaimumValue = value
        End Set
    End Property
    ''' <summary>A date box refuses dates before this one (New Date(0) means none).</summary>
    Public Property After_Date As Date
        Get
            Return Prop_After_Date
        End Get
        Set(ByVal value As Date)
            Prop_After_Date = value
        End Set
    End Property
    ''' <summary>A date box refuses dates after this one (New Date(0) means none).</summary>
    Public Property Before_Date As Date
        Get
            Return Prop_Before_Date
        End Get
        Set(ByVal value As Date)
            Prop_Before_Date = value
        End Set
    End Property
    ''' <summary>Days after today a date may lie; -1 means no limit.</summary>
    Public Property After_Days As Integer
        Get
            Return Prop_After_Days
        End Get
        Set(ByVal value As Integer)
            Prop_After_Days = value
        End Set
    End Property
    ''' <summary>Days before today a date may lie; -1 means no limit.</summary>
    Public Property Before_Days As Integer
        Get
            Return Prop_Before_Days
        End Get
        Set(ByVal value As Integer)
            Prop_Before_Days = value
        End Set
    End Property
    Public Property Allow_Minus As Boolean
        Get
            Return Prop_Allow_Minus
        End Get
        Set(ByVal value As Boolean)
            Prop_Allow_Minus = value
        End Set
    End Property
    Public Property Date_Validation_Error_Msg As String
        Get
            Return Prop_Date_Validation_Error_Msg
        End Get
        Set(ByVal value As String)
            Prop_Date_Validation_Error_Msg = value
        End Set
    End Property
    Public Property Date_Validation_Error_Msg_Title As String
        Get
            Return Prop_Date_Validation_Error_Msg_Title
        End Get
        Set(ByVal value As String)
            Prop_Date_Validation_Error_Msg_Title = value
        End Set
    End Property
    ''' <summary>Decimals a number box takes; a Numeric box given decimal places takes them as Money.</summary>
    Public Property DecimalPlace As Integer
        Get
            Return Prop_DecimalPlace
        End Get
        Set(ByVal value As Integer)
            Prop_DecimalPlace = value
        End Set
    End Property
    Public Property DecimalRoundOff As Single
        Get
            Return Prop_DecimalRoundOff
        End Get
        Set(ByVal value As Single)
            Prop_DecimalRoundOff = value
        End Set
    End Property
    Public Property Regional_Language As String
        Get
            Return Prop_Regional_Language
        End Get
        Set(ByVal value As String)
            Prop_Regional_Language = value
        End Set
    End Property
    ''' <summary>Grey hint shown while the box is empty and not focused.</summary>
    Public Property WaterMark_Text As String
        Get
            Return Lbl_WaterMark.Text
        End Get
        Set(ByVal value As String)
            Lbl_WaterMark.Text = value
            ' Refreshes visibility at once, so a new hint appears on an empty, unfocused box.
            Show_WaterMark()
        End Set
    End Property
    Public Property AllowSingle_Quote As Boolean
        Get
            Return Prop_AllowSingle_Quote
        End Get
        Set(ByVal value As Boolean)
            Prop_AllowSingle_Quote = value
        End Set
    End Property
    Public Property AllowDouble_Quote As Boolean
        Get
            Return Prop_AllowDouble_Quote
        End Get
        Set(ByVal value As Boolean)
            Prop_AllowDouble_Quote = value
        End Set
    End Property
    Public Property Help_Message_Text As String
        Get
            Return Prop_Help_Message_Text
        End Get
        Set(ByVal value As String)
            Prop_Help_Message_Text = value
        End Set
    End Property
    ''' <summary>True keeps the box's own colours on focus.</summary>
    Public Property Restrict_Background_Color As Boolean
        Get
            Return Prop_Restrict_Background_Color
        End Get
        Set(ByVal value As Boolean)
            Prop_Restrict_Background_Color = value
        End Set
    End Property
    Public Property TextBackColor As Color
        Get
            Return Prop_TextBackColor
        End Get
        Set(ByVal value As Color)
            Prop_TextBackColor = value
        End Set
    End Property
    Public Property TextForeColor As Color
        Get
            Return Prop_TextForeColor
        End Get
        Set(ByVal value As Color)
            Prop_TextForeColor = value
        End Set
    End Property
    Public Property TextFocusbackColor As Color
        Get
            Return Prop_TextFocusbackColor
        End Get
        Set(ByVal value As Color)
            Prop_TextFocusbackColor = value
        End Set
    End Property
    Public Property TextFocusForeColor As Color
        Get
            Return Prop_TextFocusForeColor
        End Get
        Set(ByVal value As Color)
            Prop_TextFocusForeColor = value
        End Set
    End Property
    ''' <summary>Set by a keypad screen while it edits the box.</summary>
    Public Property Contol_IsEditing As Boolean
        Get
            Return Prop_Contol_IsEditing
        End Get
        Set(ByVal value As Boolean)
            Prop_Contol_IsEditing = value
        End Set
    End Property
    ''' <summary>
    ''' A key from an on-screen keypad: checked as a typed key, then written at the cursor.
    ''' </summary>
    Public WriteOnly Property KeyPressed As KeyPressEventArgs
        Set(ByVal value As KeyPressEventArgs)
            Try
                Dim Key_Char As Char = value.KeyChar
                ' A null character is not a key and is dropped without a check.
                If Key_Char = ChrW(0) Then Exit Property
                ' The key is capitalised before the check, so Check_Key sees the same character
                ' that is written.
                If Prop_Allow_UpperCase Then Key_Char = Char.ToUpper(Key_Char)
                ' False covers both refused keys and date or time keys the check has already put
                ' into the text, so nothing is written a second time.
                If Check_Key(Key_Char) = False Then Exit Property
                If Key_Char = ChrW(Keys.Back) Then
                    ' With no selection, Backspace selects the one character before the cursor so
                    ' the next line deletes it: text "123" with the cursor at 3 becomes "12". At
                    ' position 0 nothing is selected and nothing is removed.
                    If Me.SelectionLength = 0 And Me.SelectionStart > 0 Then Me.SelectionStart -= 1 : Me.SelectionLength = 1
                    Me.SelectedText = ""
                Else
                    ' Replaces any selection, as typing does, and leaves the cursor after the
                    ' character.
                    Me.SelectedText = Key_Char
                End If
            Catch ex As Exception
                ShowErrorMsg(Me.Name, "KeyPressed", ex, "")
            End Try
        End Set
    End Property
#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()
        ' Docked to fill and transparent, the label covers the text area. It starts hidden, and
        ' Show_WaterMark decides when it appears.
        With Lbl_WaterMark
            .ForeColor = Color.Gray
            .BackColor = Color.Transparent
            .Dock = DockStyle.Fill
            .Visible = False
        End With
        Me.Controls.Add(Lbl_WaterMark)
    End Sub
#End Region

#Region "Key checks"
    ''' <summary>
    ''' The ModKeyPress format the keys are checked with: a Numeric box given decimal places
    ''' takes them as Money.
    ''' </summary>
    Private Function Check_Format() As Enum_Text_Format
        ' For example, Numeric with DecimalPlace 2 gives Money, and OnLeave then writes "12.5" as
        ' "12.50". With DecimalPlace 0 the format stays Numeric and OnLeave does not round.
        If Prop_Format = Bp_Text_Format.Numeric And Prop_DecimalPlace > 0 Then Return Enum_Text_Format.Money
        Return CType(Prop_Format, Enum_Text_Format)
    End Function

    ''' <summary>
    ''' Runs the ModKeyPress check of the box's format for one character. True lets the
    ''' character be written; False means it is refused or already applied (date and time masks).
    ''' </summary>
    Private Function Check_Key(ByVal Key_Char As Char) As Boolean
        ' The character code is read as a Keys value for the ModKeyPress checks: '1' (49) is
        ' Keys.D1 and backspace (8) is Keys.Back.
        Dim Key As Keys = CType(AscW(Key_Char), Keys)
        ' Other control characters (Enter, Ctrl+C ...) are not input.
        If Char.IsControl(Key_Char) And Key <> Keys.Back Then Return True
        ' A selection is replaced by the key, so it is checked without it.
        Dim Checking_Text As String = Me.Text.Remove(Me.SelectionStart, Me.SelectionLength)
        ' Formats not listed here, such as General, fall through to Return True and take any
        ' character.
        Select Case Check_Format()
            Case Enum_Text_Format.AlphaNumeric
                Return ChkAlphaNumeric(Key, Checking_Text, 0, Prop_AllowSingle_Quote, Prop_AllowDouble_Quote)
            Case Enum_Text_Format.Numeric, Enum_Text_Format.Money
                ' SelectionStart is where the key lands in Checking_Text, since the removed
                ' selection began there. Text "1234" with "23" selected is checked with the key at
                ' position 1 in "14".
                Return ChkNumericValue(Check_Format(), Key, Checking_Text, Me.SelectionStart, Prop_DecimalPlace, Prop_DecimalRoundOff, Prop_Allow_Minus, Prop_MaimumValue, "", "")
            Case Enum_Text_Format.Date_Format
                ' The date and time checks get the box and its whole text, not Checking_Text, so
                ' the selection is collapsed first and the key cannot replace it.
                Me.SelectionLength = 0
                Return ChkDateValue(Me, Key, Me.Text, Prop_Before_Days, Prop_After_Days, Date_Format(), Prop_Date_Validation_Error_Msg, Prop_Date_Validation_Error_Msg_Title, Prop_Before_Date, Prop_After_Date)
            Case Enum_Text_Format.Time_Format
                Me.SelectionLength = 0
                Return ChkTimeValue(Me, Key, Me.Text)
        End Select
        Return True
    End Function

    ''' <summary>A date box without a year format takes DD/MM/YYYY.</summary>
    Private Function Date_Format() As Enum_Text_YearFormat
        If Prop_Format_Year = Bp_Text_YearFormat.MM_YYYY Then Return Enum_Text_YearFormat.MM_YYYY
        Return Enum_Text_YearFormat.DD_MM_YYYY
    End Function

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        Try
            ' The base call comes first so the form's KeyPress handlers run first. A handler that
            ' sets Handled skips the format check.
            MyBase.OnKeyPress(e)
            If e.Handled Then Exit Sub
            ' Handled keeps the TextBox from writing the refused character.
            If Check_Key(e.KeyChar) = False Then e.Handled = True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "OnKeyPress", ex, "")
        End Try
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        Try
            MyBase.OnKeyDown(e)
            ' A key pressed with Shift, Ctrl or Alt keeps its default behaviour.
            If e.Handled Or e.Modifiers <> Keys.None Then Exit Sub
            ' Enter moves on even in a multiline box. Up and Down move on only in a single-line
            ' box, so a multiline box keeps them for moving between lines.
            If (e.KeyCode = Keys.Enter And Prop_EnterKey_Move_NextControl) _
                Or (e.KeyCode = Keys.Down And Prop_DownKey_Move_NextControl And Not Me.Multiline) Then
                ' SuppressKeyPress stops the Enter character from reaching OnKeyPress and the
                ' text.
                e.SuppressKeyPress = True
                ' The arguments are forward, tab stops only, nested controls, and wrapping from
                ' the last control back to the first.
                If Me.Parent IsNot Nothing Then Me.Parent.SelectNextControl(Me, True, True, True, True)
            ElseIf e.KeyCode = Keys.Up And Prop_UpKey_Move_NextControl And Not Me.Multiline Then
                e.SuppressKeyPress = True
                ' The same walk runs backwards for Up.
                If Me.Parent IsNot Nothing Then Me.Parent.SelectNextControl(Me, False, True, True, True)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "OnKeyDown", ex, "")
        End Try
    End Sub
#End Region

#Region "Focus"
    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        Try
            ' With Restrict_Background_Color set, the box keeps its colours here, and OnLeave does
            ' not reset them either.
            If Not Prop_Restrict_Background_Color Then
                Me.BackColor = Prop_TextFocusbackColor
                Me.ForeColor = Prop_TextFocusForeColor
            End If
            ' The hint is hidden directly here, so it never covers the text while the box is being
            ' edited.
            Lbl_WaterMark.Visible = False
            ' An empty date or time box gets its mask as it takes the focus.
            Show_Mask()
            MyBase.OnEnter(e)
            ' Raised after the base Enter, so the form's Enter handlers run first.
            If Prop_Help_Message_Text <> "" Then RaiseEvent Show_Help_Message(Me, Prop_Help_Message_Text)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "OnEnter", ex, "")
        End Try
    End Sub

    ''' <summary>Money is rounded to DecimalPlace.</summary>
    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        Try
            If Not Prop_Restrict_Background_Color Then
                Me.BackColor = Prop_TextBackColor
                Me.ForeColor = Prop_TextForeColor
            End If
            ' Empty text and a lone minus sign are left as typed, because Val would turn them into
            ' 0.
            If Check_Format() = Enum_Text_Format.Money And Me.Text.Trim <> "" And Me.Text.Trim <> "-" Then
                ' Val reads the leading number with '.' as the separator and stops at the first
                ' other character, so "1,250" reads as 1. Rounding goes half away from zero and F
                ' keeps trailing zeros: "-7.125" with DecimalPlace 2 becomes "-7.13", and "5"
                ' becomes "5.00".
                Me.Text = Math.Round(Val(Me.Text), Prop_DecimalPlace, MidpointRounding.AwayFromZero).ToString("F" & Prop_DecimalPlace, CultureInfo.InvariantCulture)
            End If
            ' The base call comes after rounding, so Leave handlers see the rounded text.
            MyBase.OnLeave(e)
            ' The hint comes back if the box was left empty.
            Show_WaterMark()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "OnLeave", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' A date box keeps the focus while its date is not a date or lies outside After_Date /
    ''' Before_Date or the After_Days / Before_Days window around today.
    ''' </summary>
    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            ' Removing '_' and '/' leaves nothing for an empty box or its bare mask, so an
            ' untouched date box passes. A partly typed one such as "12/__/____" fails to parse.
            If Check_Format() = Enum_Text_Format.Date_Format And Me.Text.Replace("_", "").Replace("/", "") <> "" Then
                Dim Entered_Date As Date
                ' An MM/yyyy entry parses to the first day of its month, and that day is what the
                ' limits are compared with.
                Dim Date_Pattern As String = If(Date_Format() = Enum_Text_YearFormat.MM_YYYY, "MM/yyyy", "dd/MM/yyyy")
                Dim Err_Msg As String = ""
                If Not Date.TryParseExact(Me.Text, Date_Pattern, CultureInfo.InvariantCulture, DateTimeStyles.None, Entered_Date) Then
                    Err_Msg = "Invalid date"
                ElseIf Prop_After_Date <> #12:00:00 AM# And Entered_Date < Prop_After_Date.Date Then
                    Err_Msg = "Date must not be before " & Prop_After_Date.ToString(Date_Pattern, CultureInfo.InvariantCulture)
                ElseIf Prop_Before_Date <> #12:00:00 AM# And Entered_Date > Prop_Before_Date.Date Then
                    Err_Msg = "Date must not be after " & Prop_Before_Date.ToString(Date_Pattern, CultureInfo.InvariantCulture)
                ElseIf Prop_Before_Days >= 0 And Entered_Date < Today.AddDays(-Prop_Before_Days) Then
                    Err_Msg = "Date must not be more than " & Prop_Before_Days & " days before today"
                ElseIf Prop_After_Days >= 0 And Entered_Date > Today.AddDays(Prop_After_Days) Then
                    Err_Msg = "Date must not be more than " & Prop_After_Days & " days after today"
                End If
                If Err_Msg <> "" Then
                    ' A set Date_Validation_Error_Msg replaces whichever built-in message was
                    ' chosen.
                    If Prop_Date_Validation_Error_Msg <> "" Then Err_Msg = Prop_Date_Validation_Error_Msg
                    MsgBox(Err_Msg, MsgBoxStyle.Exclamation, If(Prop_Date_Validation_Error_Msg_Title <> "", Prop_Date_Validation_Error_Msg_Title, "Date"))
                    ' Cancel keeps the focus in the box until the date is corrected or cleared
                    ' back to its mask.
                    e.Cancel = True
                End If
            End If
            ' The base call comes after Cancel is set, so the form's Validating handlers see the
            ' result.
            MyBase.OnValidating(e)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "OnValidating", ex, "")
        End Try
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        ' Changes made in code, such as the mask or the rounding, also refresh the hint.
        Show_WaterMark()
    End Sub

    ''' <summary>An empty date or time box shows its bare mask ("__/__/____", "__/____", "__:__").</summary>
    Private Sub Show_Mask()
        Dim Mask As String = ""
        If Check_Format() = Enum_Text_Format.Date_Format Then
            Mask = If(Date_Format() = Enum_Text_YearFormat.MM_YYYY, "__/____", "__/__/____")
        ElseIf Check_Format() = Enum_Text_Format.Time_Format Then
            Mask = "__:__"
        End If
        ' Text made only of '_', '/' and ':' counts as empty and is reset to the mask. Any typed
        ' digit keeps the text as it is.
        If Mask <> "" And Me.Text.Trim("_"c, "/"c, ":"c) = "" Then Me.Text = Mask
    End Sub

    Private Sub Show_WaterMark()
        ' A box showing its mask is not empty, so a date or time box shows the hint only after its
        ' text is cleared completely.
        Lbl_WaterMark.Visible = (Lbl_WaterMark.Text <> "" And Me.Text = "" And Not Me.Focused)
    End Sub

    Private Sub Lbl_WaterMark_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Lbl_WaterMark.Click
        ' The label lies over the box and would otherwise take the click.
        Me.Focus()
    End Sub
#End Region

End Class
