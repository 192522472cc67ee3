' Builds an on-screen keypad inside a flow panel and reports each key press to its owner through
' the Keypad_Text event, passing the button's Keys name and the text it produces. On_CreateControl
' fills the panel with Cls_Button controls for one of three layouts, each named after a Keys value
' so later code can find a button by key name. Clicks arrive in Obj_Button_Selected, while
' physical key events from a Cls_KeyboardHook arrive in kbHook_KeyDown and kbHook_Keyup and are
' mirrored onto the matching button through Trigger_Button_Click. Both paths share the CapsLock
' and shift flags and call Reset_Char_Upper or Reset_Shift_Upper to relabel the keys. KeypadType,
' Key_MarginSpace and the panel size must be set before On_CreateControl is called, because that
' call reads them to build and size the buttons.
Imports System.Runtime.InteropServices

Public Class Cls_KeyPad : Inherits System.Windows.Forms.FlowLayoutPanel
    ''' <summary>
    ''' Created with the panel; the constructor attaches this panel's handlers to its KeyDown and
    ''' KeyUp events.
    ''' </summary>
    Private kbHook As New Cls_KeyboardHook

    ''' <summary>
    ''' Each call injects one key transition: with KEYEVENTF_KEYUP in dwFlags it is a release,
    ''' otherwise a press, so a toggle needs a press followed by a release.
    ''' </summary>
    <DllImport("user32", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Sub keybd_event(ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer) 'This is so we can manually trigger CapsLock/Shift
    End Sub
    Const VK_CAPITAL = &H14
    Const VK_SCROLL = &H91
    Const VK_NUMLOCK = &H90
    Const KEYEVENTF_EXTENDEDKEY = &H1
    Const KEYEVENTF_KEYUP = &H2

    ''' <summary>
    ''' Raised with the button's name, which is a Keys enum name such as "NumPad7" or "Back", and
    ''' the text the key produces; Delete sends an empty string, so receivers must recognise Delete
    ''' by Name.
    ''' </summary>
    Public Event Keypad_Text(ByVal Name As String, ByVal Data As String)

    ''' <summary>
    ''' When True, kbHook_KeyDown and kbHook_Keyup ignore every hook event.
    ''' </summary>
    Private _IsLockManual As Boolean = False
    ''' <summary>
    ''' Read once when the panel is constructed; afterwards it is recomputed on each CapsLock or
    ''' shift change and then means "letter labels show upper case", which is the CapsLock state
    ''' inverted while a shift is active.
    ''' </summary>
    Private _IsCapsOn As Boolean = IsKeyLocked(Keys.CapsLock) 'vbKeyCapital
    ''' <summary>
    ''' Set only from the keyboard hook: True while the physical left shift key is held down. The
    ''' right-hand flag below follows the same rule.
    ''' </summary>
    Private _IsLShiftKeyboardOn As Boolean = False
    Private _IsRShiftKeyboardOn As Boolean = False
    ''' <summary>
    ''' True while left shift is active from either source: held physically, or latched by clicking
    ''' the on-screen Shift key.
    ''' </summary>
    Private _IsLShiftOn As Boolean = False
    Private _IsRShiftOn As Boolean = False

    Private MyTheme As New Cls_ColorTheme

    ''' <summary>
    ''' Holds the button most recently made by _Button; On_CreateControl relies on this to call
    ''' On_CreateControl on the button it has just added.
    ''' </summary>
    Dim Btn_Key As Cls_Button
    ''' <summary>
    ''' Margin in pixels applied to every side of every key; On_CreateControl overwrites it with
    ''' Key_MarginSpace before any sizing.
    ''' </summary>
    Private _MarginSpace As Integer = Me.Margin.All

    ''' <summary>
    ''' Grid used to size keys: 3 by 4 fits the twelve keys of the Number and Pin layouts, and the
    ''' Alpha layout changes it to 15 by 5.
    ''' </summary>
    Private _Columns_Count As Integer = 3
    Private _Rows_Count As Integer = 4

    Dim _width As Integer
    Dim _Height As Integer

    Dim MyKeys As Keys
    Public Enum Enum_KeyPad_Type
        Number = 1
        Alpha = 2
        Pin = 3
    End Enum

    ''' <summary>
    ''' Key height from the last Calculate_Height_Width run; it stays zero until On_CreateControl
    ''' has run.
    ''' </summary>
    ReadOnly Property Key_Height() As Integer
        Get
            'If I make the keyboard smaller, the margin between keys gives problems
            Return _Height
        End Get
    End Property

    ReadOnly Property Key_Width() As Integer
        Get

            Return _width
        End Get
    End Property


    Private Prop_Keypad As Enum_KeyPad_Type = Enum_KeyPad_Type.Number
    ''' <summary>
    ''' Chooses the layout built by On_CreateControl; changing it afterwards does not rebuild the
    ''' keys.
    ''' </summary>
    Public Property KeypadType() As Enum_KeyPad_Type
        Get
            Return Prop_Keypad
        End Get
        Set(ByVal value As Enum_KeyPad_Type)
            Prop_Keypad = value
        End Set
    End Property

    Private Prop_Key_MarginSpace As Integer = _MarginSpace
    ''' <summary>
    ''' Starts as the panel's own Margin.All; the value is copied into _MarginSpace only when
    ''' On_CreateControl runs.
    ''' </summary>
    Public Property Key_MarginSpace() As Integer
        Get
            Return Prop_Key_MarginSpace
        End Get
        Set(ByVal value As Integer)
            Prop_Key_MarginSpace = value
        End Set
    End Property

    ''' <summary>
    ''' Builds one themed, gradient key whose Name is the Keys name, so Controls.Item and
    ''' Controls.IndexOfKey can find it later, and wires its Button_Selected event to
    ''' Obj_Button_Selected. Each read creates a new button and also stores it in Btn_Key.
    ''' </summary>
    Private ReadOnly Property _Button(ByVal _Name As Windows.Forms.Keys, ByVal _Text As String, ByVal _Height As Integer, ByVal _Width As Integer) As Object
        Get
            Btn_Key = New Cls_Button
            With Btn_Key
                .Name = _Name.ToString
                .Height = _Height
                .Width = _Width
                .Margin = New System.Windows.Forms.Padding(_MarginSpace)

                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle

                .Label_Text = _Text
                .BackColour_1 = MyTheme.UserColourKeyNumBackColor1
                .BackColour_2 = MyTheme.UserColourKeyNumBackColor2
                .ForeColour = MyTheme.UserColourKeyNumForeColor
                .IsGradient = True
                .IsAutoShrink = True

                ' Keys whose label is a glyph code get a symbol font so the character draws as a
                ' symbol. Back always gets Wingdings, while Delete, Return and Escape switch only
                ' for their glyph labels, so the Alpha layout's "Delete" and "Enter" keep the
                ' normal font.
                If _Name.ToString = Keys.Delete.ToString Then
                    If _Text = "r" Then
                        .Font = New System.Drawing.Font("webdings", 10, Drawing.FontStyle.Regular)
                    End If
                ElseIf _Name.ToString = Keys.Back.ToString Then
                    .Font = New System.Drawing.Font("Wingdings", 10, Drawing.FontStyle.Regular)
                ElseIf _Name.ToString = Keys.Return.ToString Then
                    If _Text = "è" Then
                        .Font = New System.Drawing.Font("Wingdings", 10, Drawing.FontStyle.Regular)
                    End If
                ElseIf _Name.ToString = Keys.Escape.ToString Then
                    If _Text = "Ö" Then
                        .Font = New System.Drawing.Font("Wingdings", 10, Drawing.FontStyle.Regular)
                    End If
                End If

                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Btn_Key
        End Get
    End Property


    ''' <summary>
    ''' Only wires the hook; no keys exist until On_CreateControl is called.
    ''' </summary>
    Public Sub New()
        With kbHook
            AddHandler .KeyDown, AddressOf kbHook_KeyDown
            AddHandler .KeyUp, AddressOf kbHook_Keyup
        End With
    End Sub

    ''' <summary>
    ''' Not an override, so the owner must call it; each call adds a full set of keys. Every key is
    ''' added to Controls before its own On_CreateControl runs, and the flow panel decides where
    ''' rows break from the key widths.
    ''' </summary>
    Public Sub On_CreateControl()
        MyBase.OnCreateControl()


        ' The theme is set before any key is built, because _Button copies its key colours into
        ' each button.
        MyTheme.UserColourTheme = Def_MyColour
        ' Copied now so Calculate_Height_Width and every _Button call below use the configured
        ' margin.
        _MarginSpace = Key_MarginSpace

        ' Number layout in calculator order: 7 8 9 / 4 5 6 / 1 2 3 / 0 . Delete, twelve keys for
        ' the 3 by 4 grid.
        If Prop_Keypad = Enum_KeyPad_Type.Number Then
            Calculate_Height_Width()
            Me.Controls.Add(_Button(Keys.NumPad7, "7", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad8, "8", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad9, "9", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad4, "4", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad5, "5", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad6, "6", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad1, "1", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad2, "2", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad3, "3", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad0, "0", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.Decimal, ".", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.Delete, "r", _Height, _width)) : Btn_Key.On_CreateControl()
        ElseIf Prop_Keypad = Enum_KeyPad_Type.Pin Then
            Calculate_Height_Width()
            Me.Controls.Add(_Button(Keys.NumPad1, "1", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad2, "2", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad3, "3", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad4, "4", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad5, "5", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad6, "6", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad7, "7", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad8, "8", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad9, "9", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.Delete, "r", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.NumPad0, "0", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.Escape, "Ö", _Height, _width)) : Btn_Key.On_CreateControl()

        ElseIf Prop_Keypad = Enum_KeyPad_Type.Alpha Then

            ' A plain key is one fifteenth of the usable width; wider keys are sized in multiples
            ' of that width plus margins so each row fills roughly fifteen slots.
            _Columns_Count = 15
            _Rows_Count = 5
            Calculate_Height_Width()

            Me.Controls.Add(_Button(Keys.Oemtilde, "`", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.D1, "1", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.D2, "2", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.D3, "3", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.D4, "4", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.D5, "5", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.D6, "6", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.D7, "7", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.D8, "8", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.D9, "9", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.D0, "0", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.OemMinus, "-", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.Oemplus, "=", _Height, _width)) : Btn_Key.On_CreateControl()
            ' A slot is _width plus 2 * _MarginSpace. Backspace is 2 * _width + 2 * _MarginSpace
            ' wide and adds its own two margins, so with 40 and 3 it is 86 pixels and occupies 92,
            ' the same as two 46-pixel slots.
            Me.Controls.Add(_Button(Keys.Back, "ß", _Height, _width * 2 + _MarginSpace * 2)) : Btn_Key.On_CreateControl()

            ' Fractional multipliers give a Double that is converted to Integer for the Width
            ' parameter; with _width 40, Tab becomes 48 pixels.
            Me.Controls.Add(_Button(Keys.Tab, "Tab", _Height, _width * 1.2)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.Q, "q", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.W, "w", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.E, "e", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.R, "r", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.T, "t", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.Y, "y", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.U, "u", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.I, "i", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.O, "o", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.P, "p", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.OemOpenBrackets, "[", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.OemCloseBrackets, "]", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.OemPipe, "\", _Height, _width)) : Btn_Key.On_CreateControl()
            ' _width * 1.6 / 2 is 0.8 of a plain key, 32 pixels when _width is 40.
            Me.Controls.Add(_Button(Keys.Delete, "Delete", _Height, _width * 1.6 / 2)) : Btn_Key.On_CreateControl()

            ' Named by Keys.CapsLock, which has the same value as Keys.Capital, so the
            ' Keys.Capital.ToString checks in the handlers find this key.
            Me.Controls.Add(_Button(Keys.CapsLock, "CapsLock", _Height, _width * 1.8)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.A, "a", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.S, "s", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.D, "d", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.F, "f", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.G, "g", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.H, "h", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.J, "j", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.K, "k", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.L, "l", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.OemSemicolon, ";", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.OemQuotes, "'", _Height, _width)) : Btn_Key.On_CreateControl()
            ' Named by Keys.Return, which has the same value as Keys.Enter, so the
            ' Keys.Enter.ToString check in Obj_Button_Selected matches it.
            Me.Controls.Add(_Button(Keys.Return, "Enter", _Height, _width * 2.2 + _MarginSpace * 4)) : Btn_Key.On_CreateControl() 'enter


            ' Left and right Shift are separate buttons with their own names, so each keeps its
            ' own latched and held flags.
            Me.Controls.Add(_Button(Keys.LShiftKey, "Shift", _Height, _width * 2.5 + _MarginSpace * 3)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.Z, "z", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.X, "x", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.C, "c", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.V, "v", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.B, "b", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.N, "n", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.M, "m", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.Oemcomma, ",", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.OemPeriod, ".", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.OemQuestion, "/", _Height, _width)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.RShiftKey, "Shift", _Height, _width * 2.5 + _MarginSpace * 3)) : Btn_Key.On_CreateControl()

            Me.Controls.Add(_Button(Keys.LControlKey, "Ctrl", _Height, _width * 2.5)) : Btn_Key.On_CreateControl() 'Es Control, no Ctrl
            Me.Controls.Add(_Button(Keys.LMenu, "Alt", _Height, _width * 2.5)) : Btn_Key.On_CreateControl()
            ' Space is 5 * _width + 20 * _MarginSpace, stretching the bottom row toward the panel
            ' width.
            Me.Controls.Add(_Button(Keys.Space, "Space", _Height, _width * 5 + _MarginSpace * 20)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.RMenu, "Alt", _Height, _width * 2.5)) : Btn_Key.On_CreateControl()
            Me.Controls.Add(_Button(Keys.RControlKey, "Ctrl", _Height, _width * 2.5)) : Btn_Key.On_CreateControl() 'Es Control, no RCtrl    

            ' Letters are built lower case; if CapsLock was on when the panel was constructed,
            ' they are relabelled upper case now that the buttons exist.
            If _IsCapsOn Then
                Reset_Char_Upper(_IsCapsOn)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Divides the client area left after margins evenly across the grid. With a 300 by 200 client,
    ''' margin 3 and the 3 by 4 grid: width 300 - 3 * 6 = 282, divided by 3 gives 94; height 200 - 4
    ''' * 6 = 176, divided by 4 gives 44. The panel must have its final size before this runs.
    ''' </summary>
    Private Sub Calculate_Height_Width()

        ' Each key carries _MarginSpace on both sides, so every column and every row costs twice
        ' the margin.
        _width = Me.ClientSize.Width - (_Columns_Count * (_MarginSpace * 2))
        _Height = Me.ClientSize.Height - (_Rows_Count * (_MarginSpace * 2))

        _Height = ModKeyPress.Get_Int_From_Double(_Height / _Rows_Count, False)
        _width = ModKeyPress.Get_Int_From_Double(_width / _Columns_Count, False)
    End Sub

    ''' <summary>
    ''' Handles an on-screen key click. CapsLock and Shift change the shared state and relabel the
    ''' keys, special keys raise fixed control text, Ctrl and Alt do nothing, and every other key
    ''' raises its current label.
    ''' </summary>
    Private Sub Obj_Button_Selected(ByVal sender As Object, ByVal Dv As System.Data.DataView)
        Try

            ' While a physical shift is held, clicking the matching on-screen Shift only keeps
            ' that button lit and returns before the latch is toggled or the hook handlers are
            ' detached.
            If _IsLShiftKeyboardOn And sender.name = Keys.LShiftKey.ToString Then
                Dim ctTempButton As Cls_Button = Me.Controls.Item(sender.name)
                ctTempButton.IsOn = True
                Exit Sub
            ElseIf _IsRShiftKeyboardOn And sender.name = Keys.RShiftKey.ToString Then
                Dim ctTempButton As Cls_Button = Me.Controls.Item(sender.name)
                ctTempButton.IsOn = True
                Exit Sub
            End If

            ' The hook handlers are detached for the rest of the handling and reattached at the
            ' end, so hook events raised during the handling do not reach kbHook_KeyDown or
            ' kbHook_Keyup.
            RemoveHandler Cls_KeyboardHook.KeyDown, AddressOf kbHook_KeyDown
            RemoveHandler Cls_KeyboardHook.KeyUp, AddressOf kbHook_Keyup

            ' Both branches send the same press and release pair, which flips the system CapsLock
            ' once; only the flag differs, and it decides whether letters are relabelled upper or
            ' lower case.
            If sender.name = Keys.Capital.ToString Then
                If Not _IsCapsOn Then
                    _IsCapsOn = True
                    keybd_event(VK_CAPITAL, &H45, KEYEVENTF_EXTENDEDKEY Or 0, 0)
                    keybd_event(VK_CAPITAL, &H45, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
                Else
                    _IsCapsOn = False
                    keybd_event(VK_CAPITAL, &H45, KEYEVENTF_EXTENDEDKEY Or 0, 0)
                    keybd_event(VK_CAPITAL, &H45, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
                End If
                Reset_Char_Upper(_IsCapsOn)
            ElseIf sender.name = Keys.LShiftKey.ToString Then

                _IsLShiftKeyboardOn = False
                ' An on-screen Shift click latches or unlatches left shift, and any earlier
                ' physical-hold state is cleared.
                _IsLShiftOn = Not _IsLShiftOn
                ' Letters show upper case when CapsLock and shift disagree: CapsLock off with the
                ' latch set gives True and upper-case labels; CapsLock on with the latch set gives
                ' False and lower case.
                _IsCapsOn = IsKeyLocked(Keys.CapsLock)
                If _IsLShiftOn Or _IsRShiftOn Then
                    _IsCapsOn = Not _IsCapsOn
                End If

                ' A press is sent when the latch turns on and the matching release when it turns
                ' off, so the system treats the key as held between the two clicks.
                If _IsLShiftOn Then
                    keybd_event(&HA0, VK_CAPITAL, KEYEVENTF_EXTENDEDKEY Or 0, 0)
                End If
                If Not _IsLShiftOn Then
                    keybd_event(&HA0, VK_CAPITAL, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
                End If
                Reset_Shift_Upper(_IsCapsOn)

            ElseIf sender.name = Keys.RShiftKey.ToString Then
                _IsRShiftKeyboardOn = False
                ' Same steps as the left Shift branch; either latch inverts the case, so with both
                ' latched the result equals that of one.
                _IsRShiftOn = Not _IsRShiftOn
                _IsCapsOn = IsKeyLocked(Keys.CapsLock)
                If _IsLShiftOn Or _IsRShiftOn Then
                    _IsCapsOn = Not _IsCapsOn
                End If

                If _IsRShiftOn Then
                    keybd_event(&HA1, VK_CAPITAL, KEYEVENTF_EXTENDEDKEY Or 0, 0)
                End If
                If Not _IsRShiftOn Then
                    keybd_event(&HA1, VK_CAPITAL, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
                End If
                Reset_Shift_Upper(_IsCapsOn)
            Else

                ' Ctrl and Alt buttons are given no action here, so clicking them raises no text.
                If sender.name = Keys.LControlKey.ToString Or sender.name = Keys.RControlKey.ToString Then

                ElseIf sender.name = Keys.LMenu.ToString Or sender.name = Keys.RMenu.ToString Then

                ElseIf sender.name = Keys.Enter.ToString Then
                    ' Enter sends a carriage return rather than its label, the same text the hook
                    ' path sends for the physical Enter key.
                    RaiseEvent Keypad_Text(sender.Name, vbCr)
                ElseIf sender.name = Keys.Escape.ToString Then
                    RaiseEvent Keypad_Text(sender.Name, ChrW(27))
                ElseIf sender.name = Keys.Back.ToString Then
                    RaiseEvent Keypad_Text(sender.name, vbBack)
                ElseIf sender.name = Keys.Space.ToString Then
                    RaiseEvent Keypad_Text(sender.name, " ")
                ElseIf sender.name = Keys.Delete.ToString Then
                    ' Delete carries no text, matching the empty string the hook path raises for
                    ' the physical Delete key.
                    RaiseEvent Keypad_Text(sender.name, "")
                Else
                    ' Text is upper-cased only when the letter labels show upper case and no
                    ' physical shift is held. Otherwise it is lower-cased. Labels with no case, such as
                    ' "!", pass through unchanged.
                    If Not _IsLShiftKeyboardOn And Not _IsRShiftKeyboardOn And _IsCapsOn Then
                        RaiseEvent Keypad_Text(sender.name, sender.label_text.ToString.ToUpper)
                    Else
                        RaiseEvent Keypad_Text(sender.name, sender.label_text.ToString.ToLower)
                    End If
                End If
            End If

            AddHandler Cls_KeyboardHook.KeyDown, AddressOf kbHook_KeyDown
            AddHandler Cls_KeyboardHook.KeyUp, AddressOf kbHook_Keyup

        Catch ex As Exception
            ' Removing before adding never leaves a doubled subscription, whether the exception
            ' came before or after the detach, because removing a handler that is not attached
            ' does nothing.
            RemoveHandler Cls_KeyboardHook.KeyDown, AddressOf kbHook_KeyDown
            RemoveHandler Cls_KeyboardHook.KeyUp, AddressOf kbHook_Keyup
            AddHandler Cls_KeyboardHook.KeyDown, AddressOf kbHook_KeyDown
            AddHandler Cls_KeyboardHook.KeyUp, AddressOf kbHook_Keyup
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Button_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' The key's enum name is the lookup name for the matching button, so only keys that have a
    ''' button on this panel have any effect.
    ''' </summary>
    Private Sub kbHook_KeyDown(Key As Keys)
        'Moved to its own function so it can be called manually as well
        Dim VirtualKey = Key.ToString
        If _IsLockManual Then Exit Sub
        Trigger_Button_Click(VirtualKey, True)
    End Sub

    Private Sub kbHook_Keyup(Key As Keys)
        Dim VirtualKey = Key.ToString
        If _IsLockManual Then Exit Sub
        Trigger_Button_Click(VirtualKey, False)
    End Sub

    ''' <summary>
    ''' Mirrors a physical key onto its on-screen button; Block_KeyDown is True for key-down and
    ''' False for key-up. Only Enter and Delete raise Keypad_Text here, and only on key-down, while
    ''' CapsLock and Shift update the shared state and relabel keys.
    ''' </summary>
    Private Sub Trigger_Button_Click(ByVal Name As String, ByVal Block_KeyDown As Boolean)
        Try
            ' Keys with no button in the current layout are ignored, which also keeps the Number
            ' and Pin layouts away from the Alpha-only relabelling below.
            If Controls.IndexOfKey(Name) < 0 Then Exit Sub

            ' While an on-screen shift is latched and no physical shift is held, physical shift
            ' events are dropped so they cannot overwrite the latch.
            If Not _IsLShiftKeyboardOn And Not _IsRShiftKeyboardOn And (_IsLShiftOn Or _IsRShiftOn) _
         And (Name = Keys.LShiftKey.ToString Or Name = Keys.RShiftKey.ToString) Then

            Else
                Dim Btn_Key As Cls_Button = Controls.Item(Name)
                Btn_Key.Trigger_Button_Click(Block_KeyDown)

                If Name = Keys.Return.ToString Then
                    ' Handlers are detached while Enter is raised, and anything a subscriber
                    ' throws is swallowed so the reattach below still runs.
                    RemoveHandler Cls_KeyboardHook.KeyDown, AddressOf kbHook_KeyDown
                    RemoveHandler Cls_KeyboardHook.KeyUp, AddressOf kbHook_Keyup
                    Try
                        If Block_KeyDown Then
                            RaiseEvent Keypad_Text(Name, vbCr)
                        End If
                    Catch ex As Exception

                    End Try
                    AddHandler Cls_KeyboardHook.KeyDown, AddressOf kbHook_KeyDown
                    AddHandler Cls_KeyboardHook.KeyUp, AddressOf kbHook_Keyup
                ElseIf Name = Keys.Delete.ToString Then
                    If Block_KeyDown Then
                        RaiseEvent Keypad_Text(Name, "")
                    End If
                ElseIf Name = Keys.Capital.ToString Then
                    ' After a physical CapsLock the system state is read back instead of toggling
                    ' the flag.
                    _IsCapsOn = IsKeyLocked(Keys.CapsLock)
                    Reset_Char_Upper(_IsCapsOn)
                ElseIf Name = Keys.LShiftKey.ToString Then
                    ' Held flags follow the physical key. On key-down the CapsLock state is
                    ' inverted; on key-up _IsLShiftOn is already False, so it is inverted only if
                    ' right shift is still on. With CapsLock off, pressing gives upper case and
                    ' releasing returns to lower case.
                    _IsLShiftKeyboardOn = Block_KeyDown
                    _IsLShiftOn = Block_KeyDown
                    _IsCapsOn = IsKeyLocked(Keys.CapsLock) 'vbKeyCapital
                    If Block_KeyDown Or _IsLShiftOn Or _IsRShiftOn Then ' This block does not indicate if it is ON.
                        _IsCapsOn = Not _IsCapsOn
                    End If
                    Reset_Shift_Upper(_IsCapsOn)
                ElseIf Name = Keys.RShiftKey.ToString Then
                    ' Same rules for the right shift key.
                    _IsRShiftKeyboardOn = Block_KeyDown
                    _IsRShiftOn = Block_KeyDown
                    _IsCapsOn = IsKeyLocked(Keys.CapsLock) 'vbKeyCapital
                    If Block_KeyDown Or _IsLShiftOn Or _IsRShiftOn Then ' This block does not indicate if it is ON.
                        _IsCapsOn = Not _IsCapsOn
                    End If
                    Reset_Shift_Upper(_IsCapsOn)
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Trigger_Button_Click")
        End Try
    End Sub
    ''' <summary>
    ''' Relabels the 26 letter keys. Keys.A to Keys.Z have the values 65 to 90, the ASCII codes of
    ''' "A" to "Z", and adding 32 gives the lower-case code: 65 shows "A", or 97, which is "a", when
    ''' UpperCase is False. Only the Alpha layout has these buttons; a missing one yields Nothing,
    ''' the label assignment throws, and the error goes to ShowErrorMsg.
    ''' </summary>
    Private Sub Reset_Char_Upper(ByVal UpperCase As Boolean)
        Dim _Start As Integer = 65
        Dim _End As Integer = 90
        Dim NewLetter As Integer
        Dim key As System.Windows.Forms.Keys
        Try
            For I As Integer = _Start To _End  'Set Letters Uppercase/Lowercase
                NewLetter = I
                If Not UpperCase Then NewLetter = I + 32
                ' key.ToString gives the button's name, such as "A" for 65.
                key = I
                DirectCast(Me.Controls.Item(key.ToString), Cls_Button).Label_Text = Chr(NewLetter)
            Next

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Reset_Char_Upper")
        End Try
    End Sub
    ''' <summary>
    ''' Sets letter case from the argument, then swaps the number row and punctuation keys between
    ''' shifted and unshifted labels depending on whether either shift flag is set.
    ''' Obj_Button_Selected raises whatever label is showing, so these labels decide the text a
    ''' click produces.
    ''' </summary>
    Private Sub Reset_Shift_Upper(ByVal UpperCase As Boolean)
        Try
            Reset_Char_Upper(UpperCase)

            If _IsLShiftOn Or _IsRShiftOn Then ' Is Shift on ??? Then set the characters, else original.
                DirectCast(Me.Controls.Item(Keys.Oemtilde.ToString), Cls_Button).Label_Text = "~"
                DirectCast(Me.Controls.Item(Keys.D1.ToString), Cls_Button).Label_Text = "!"
                DirectCast(Me.Controls.Item(Keys.D2.ToString), Cls_Button).Label_Text = "@"
                DirectCast(Me.Controls.Item(Keys.D3.ToString), Cls_Button).Label_Text = "#"
                DirectCast(Me.Controls.Item(Keys.D4.ToString), Cls_Button).Label_Text = "$"
                DirectCast(Me.Controls.Item(Keys.D5.ToString), Cls_Button).Label_Text = "%"
                DirectCast(Me.Controls.Item(Keys.D6.ToString), Cls_Button).Label_Text = "^"
                DirectCast(Me.Controls.Item(Keys.D7.ToString), Cls_Button).Label_Text = "&&"
                DirectCast(Me.Controls.Item(Keys.D8.ToString), Cls_Button).Label_Text = "*"
                DirectCast(Me.Controls.Item(Keys.D9.ToString), Cls_Button).Label_Text = "("
                DirectCast(Me.Controls.Item(Keys.D0.ToString), Cls_Button).Label_Text = ")"
                DirectCast(Me.Controls.Item(Keys.OemMinus.ToString), Cls_Button).Label_Text = "_"
                DirectCast(Me.Controls.Item(Keys.Oemplus.ToString), Cls_Button).Label_Text = "+"
                DirectCast(Me.Controls.Item(Keys.OemOpenBrackets.ToString), Cls_Button).Label_Text = "{"
                DirectCast(Me.Controls.Item(Keys.OemCloseBrackets.ToString), Cls_Button).Label_Text = "}"
                DirectCast(Me.Controls.Item(Keys.OemPipe.ToString), Cls_Button).Label_Text = "|"
                DirectCast(Me.Controls.Item(Keys.OemSemicolon.ToString), Cls_Button).Label_Text = ":"
                DirectCast(Me.Controls.Item(Keys.OemQuotes.ToString), Cls_Button).Label_Text = """" 'DoubleQuote "
                DirectCast(Me.Controls.Item(Keys.Oemcomma.ToString), Cls_Button).Label_Text = "<"
                DirectCast(Me.Controls.Item(Keys.OemPeriod.ToString), Cls_Button).Label_Text = ">"
                DirectCast(Me.Controls.Item(Keys.OemQuestion.ToString), Cls_Button).Label_Text = "?"
            Else
                DirectCast(Me.Controls.Item(Keys.Oemtilde.ToString), Cls_Button).Label_Text = "`"
                DirectCast(Me.Controls.Item(Keys.D1.ToString), Cls_Button).Label_Text = "1"
                DirectCast(Me.Controls.Item(Keys.D2.ToString), Cls_Button).Label_Text = "2"
                DirectCast(Me.Controls.Item(Keys.D3.ToString), Cls_Button).Label_Text = "3"
                DirectCast(Me.Controls.Item(Keys.D4.ToString), Cls_Button).Label_Text = "4"
                DirectCast(Me.Controls.Item(Keys.D5.ToString), Cls_Button).Label_Text = "5"
                DirectCast(Me.Controls.Item(Keys.D6.ToString), Cls_Button).Label_Text = "6"
                DirectCast(Me.Controls.Item(Keys.D7.ToString), Cls_Button).Label_Text = "7"
                DirectCast(Me.Controls.Item(Keys.D8.ToString), Cls_Button).Label_Text = "8"
                DirectCast(Me.Controls.Item(Keys.D9.ToString), Cls_Button).Label_Text = "9"
                DirectCast(Me.Controls.Item(Keys.D0.ToString), Cls_Button).Label_Text = "0"
                DirectCast(Me.Controls.Item(Keys.OemMinus.ToString), Cls_Button).Label_Text = "-"
                DirectCast(Me.Controls.Item(Keys.Oemplus.ToString), Cls_Button).Label_Text = "="
                DirectCast(Me.Controls.Item(Keys.OemOpenBrackets.ToString), Cls_Button).Label_Text = "["
                DirectCast(Me.Controls.Item(Keys.OemCloseBrackets.ToString), Cls_Button).Label_Text = "]"
                DirectCast(Me.Controls.Item(Keys.OemPipe.ToString), Cls_Button).Label_Text = "\"
                DirectCast(Me.Controls.Item(Keys.OemSemicolon.ToString), Cls_Button).Label_Text = ";"
                DirectCast(Me.Controls.Item(Keys.OemQuotes.ToString), Cls_Button).Label_Text = "'"
                DirectCast(Me.Controls.Item(Keys.Oemcomma.ToString), Cls_Button).Label_Text = ","
                DirectCast(Me.Controls.Item(Keys.OemPeriod.ToString), Cls_Button).Label_Text = "."
                DirectCast(Me.Controls.Item(Keys.OemQuestion.ToString), Cls_Button).Label_Text = "/"
            End If
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Reset_Shift_Upper")
        End Try
    End Sub
End Class
