' Drives Bp_TextBox through its window procedure, with a subclass passing WM_CHAR and WM_KEYDOWN
' messages straight to WndProc so each key meets the box's own filtering. Each test sets a format
' and options on its boxes and puts them on a shown form through On_Form. It then types a string
' and checks the text the box kept. The form has to be shown first because the leave and Enter
' rules depend on real focus.
Imports Relax_Textbox
Imports Xunit

''' <summary>
''' Bp_TextBox's input rules (ModKeyPress through the control), with keys sent as the keyboard
''' sends them to a box on a shown form.
''' </summary>
Public Class Bp_TextBox_Tests

    ''' <summary>
    ''' WndProc is protected, so a subclass is needed to hand it messages.
    ''' </summary>
    Private Class Key_Box
        Inherits Bp_TextBox
        Public Sub Type(ByVal Keys_Typed As String)
            For Each c As Char In Keys_Typed
                ' &H102 is WM_CHAR, with the character code in wParam; reading Handle creates the
                ' window if it does not exist yet.
                Dim m As Message = Message.Create(Me.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)
                Me.WndProc(m)
            Next
        End Sub
        Public Sub Press(ByVal Key As Keys)
            ' &H100 is WM_KEYDOWN, with the virtual key in wParam, which is the path Enter takes.
            Dim m As Message = Message.Create(Me.Handle, &H100, New IntPtr(Key), IntPtr.Zero)
            Me.WndProc(m)
        End Sub
    End Class

    ''' <summary>Puts the boxes on a shown form, focuses the first, and runs the test.</summary>
    Private Sub On_Form(ByVal Test As Action(Of Form), ByVal ParamArray Boxes() As Key_Box)
        Using Frm As New Form
            Frm.Controls.AddRange(Boxes)
            ' Focus only takes on a visible control of a shown form.
            Frm.Show()
            Boxes(0).Focus()
            Test(Frm)
        End Using
    End Sub

    <Fact>
    Public Sub Numeric_Box_Takes_Digits_A_Leading_Minus_And_Stays_Under_MaimumValue()
        Dim Box As New Key_Box With {.Format = Bp_TextBox.Bp_Text_Format.Integer_Number, .MaimumValue = 500, .Allow_Minus = True}
        On_Form(Sub(Frm)
                    ' The letter and the dot are refused in an integer box, the minus because it
                    ' is not first, and the 4 because 1234 would exceed 500.
                    Box.Type("12a.3-4")
                    Assert.Equal("123", Box.Text)
                    Box.SelectionStart = 0
                    Box.Type("-")
                    Assert.Equal("-123", Box.Text)
                End Sub, Box)
    End Sub

    <Fact>
    Public Sub Money_Box_Takes_DecimalPlace_Decimals_And_Rounds_When_Left()
        ' As the tender screen sets its amounts: Numeric with two decimal places.
        Dim Box As New Key_Box With {.Format = Bp_TextBox.Bp_Text_Format.Numeric, .DecimalPlace = 2}
        Dim Other As New Key_Box
        On_Form(Sub(Frm)
                    ' The second dot is refused, and so is the 5, because two decimals are already
                    ' there.
                    Box.Type("12.3.45")
                    Assert.Equal("12.34", Box.Text)
                    ' Setting Text skips the key rules, and rounding to DecimalPlace happens only
                    ' when focus leaves.
                    Box.Text = "7.005"
                    Other.Focus()
                    Assert.Equal("7.01", Box.Text)
                End Sub, Box, Other)
    End Sub

    <Fact>
    Public Sub Date_Box_Fills_Its_Mask_And_Refuses_A_Day_Over_31_Or_A_Month_Over_12()
        Dim Box As New Key_Box With {.Format = Bp_TextBox.Bp_Text_Format.Date, .Format_Year = Bp_TextBox.Bp_Text_YearFormat.YYYY}
        On_Form(Sub(Frm)
                    ' No day starts with 4, so the digit is dropped and only the empty mask shows.
                    Box.Type("4")
                    Assert.Equal("__/__/____", Box.Text)
                    Box.Type("3112202")
                    Assert.Equal("31/12/202_", Box.Text)
                    Box.Text = ""
                    ' The 3 is refused because month 13 is over 12.
                    Box.Type("0113")
                    Assert.Equal("01/1_/____", Box.Text)
                    ' ChrW(8) is Backspace, which clears the month's 1 and puts back its
                    ' underscore.
                    Box.Type(ChrW(8))
                    Assert.Equal("01/__/____", Box.Text)
                End Sub, Box)
    End Sub

    <Fact>
    Public Sub Time_Box_Fills_Its_Mask_And_Refuses_Hours_Over_24()
        Dim Box As New Key_Box With {.Format = Bp_TextBox.Bp_Text_Format.Time_Format}
        On_Form(Sub(Frm)
                    ' The 5 is refused since hour 25 exceeds 24.
                    Box.Type("25")
                    Assert.Equal("2_:__", Box.Text)
                    ' The 3 completes hour 23 and the 5 and 9 fill the minutes; the 1 finds no
                    ' place left in the mask.
                    Box.Type("3591")
                    Assert.Equal("23:59", Box.Text)
                End Sub, Box)
    End Sub

    <Fact>
    Public Sub Text_Box_Refuses_Quotes_Unless_Allowed_And_Upper_Cases()
        Dim Box As New Key_Box With {.Format = Bp_TextBox.Bp_Text_Format.AlphaNumeric, .Allow_UpperCase = True}
        Dim Quotes As New Key_Box With {.Format = Bp_TextBox.Bp_Text_Format.AlphaNumeric, .AllowSingle_Quote = True}
        On_Form(Sub(Frm)
                    ' Both quote kinds are dropped and the letters are raised to upper case.
                    Box.Type("o'k""x")
                    Assert.Equal("OKX", Box.Text)
                    Quotes.Type("o'k")
                    Assert.Equal("o'k", Quotes.Text)
                End Sub, Box, Quotes)
    End Sub

    <Fact>
    Public Sub Enter_Moves_To_The_Next_Box_And_Focus_Colours_Follow()
        Dim First As New Key_Box With {.TextBackColor = Color.White, .TextFocusbackColor = Color.Yellow, .TabIndex = 0}
        Dim Second As New Key_Box With {.TextBackColor = Color.White, .TextFocusbackColor = Color.Yellow, .TabIndex = 1}
        On_Form(Sub(Frm)
                    ' On_Form focused First, so it already shows the focus colour.
                    Assert.Equal(Color.Yellow.ToArgb, First.BackColor.ToArgb)
                    ' Enter moves focus to the next box in TabIndex order.
                    First.Press(Keys.Enter)
                    Assert.Same(Second, Frm.ActiveControl)
                    Assert.Equal(Color.White.ToArgb, First.BackColor.ToArgb)
                    Assert.Equal(Color.Yellow.ToArgb, Second.BackColor.ToArgb)
                End Sub, First, Second)
    End Sub
End Class
