' Keystroke validators for text boxes. Each takes the key being typed as a Keys value (compared
' against character codes such as D0–D9 for the digits) plus the current text, and returns True to
' let the key through or False to refuse it or mark it as already handled. ChkAlphaNumeric and
' ChkNumericValue only inspect their inputs. ChkDateValue and ChkTimeValue also receive the
' control as a late-bound sender and keep its text as a fixed-width mask of underscores and
' separators, writing the edited text and caret position back to it. Exceptions go to ShowErrorMsg
' instead of propagating, and Get_Int_From_Double truncates a Double toward zero.
Imports Microsoft.VisualBasic
Module ModKeyPress
#Region "Public Enums"
    Public Enum Enum_Text_HourFormat
        None = 0
        Hr_24 = 1
    End Enum
    ''' <summary>
    ''' In ChkNumericValue only Numeric refuses a decimal point outright; every other value, Money
    ''' included, allows one point.
    ''' </summary>
    Public Enum Enum_Text_Format
        General = 0
        Numeric = 1
        Money = 2
        AlphaNumeric = 3
        Date_Format = 4
        Time_Format = 5
    End Enum
    ''' <summary>
    ''' Chooses the mask in ChkDateValue: DD_MM_YYYY uses the 10-character "__/__/____" and MM_YYYY
    ''' the 7-character "__/____". With None, no mask is set and neither the validation branch nor
    ''' the write-back branch runs.
    ''' </summary>
    Public Enum Enum_Text_YearFormat
        None = 0
        DD_MM_YYYY = 1
        MM_YYYY = 2
    End Enum
#End Region

#Region "Check Value , either entered value is numeric / money / alphaNumeric etc"

    ''' <summary>
    ''' Refuses a key by beeping and returning False, and accepts everything not caught by the
    ''' checks below. Key values are compared as character codes rather than as navigation keys.
    ''' </summary>
    Public Function ChkAlphaNumeric(ByVal Key As System.Windows.Forms.Keys, ByVal checkingstring As String, Optional ByVal MaxLength As Integer = 0, Optional ByVal AllowSingle_Quote As Boolean = False, Optional ByVal AllowDouble_Quote As Boolean = False) As Boolean
        Try
            ChkAlphaNumeric = True
            ' Keys.Right has the value 39, the character code of an apostrophe, which is what the
            ' AllowSingle_Quote switch controls.
            If AllowSingle_Quote = False And (Key = Windows.Forms.Keys.Right) Then
                Beep()
                ChkAlphaNumeric = False
                Exit Function
            End If
            ' Keys.Next has the value 34, the character code of a double quote, paired with
            ' AllowDouble_Quote.
            If AllowDouble_Quote = False And (Key = Windows.Forms.Keys.Next) Then
                Beep()
                ChkAlphaNumeric = False
                Exit Function
            End If
            ' The two enum members are OR-ed into a single numeric code, so exactly one character
            ' value is always refused here.
            If Key = (Windows.Forms.Keys.IMEAccept Or Windows.Forms.Keys.B) Then
                Beep()
                ChkAlphaNumeric = False
                Exit Function
            End If
            ' Measures the text already present, not including the new key. With MaxLength 5, a
            ' 5-character text passes and a 6-character text fails; a MaxLength of 0 or less
            ' disables the limit.
            If checkingstring.Length > MaxLength And MaxLength > 0 Then
                Beep()
                ChkAlphaNumeric = False
                Exit Function
            End If
        Catch ex As Exception
            ' The result was set to True before any check, so an exception here still accepts the
            ' key.
            ShowErrorMsg("ModKeyPress", "ChkAlphaNumeric", ex, "")
        End Try
    End Function

    ''' <summary>
    ''' Validates one keystroke for a numeric or money field. Cursor_Postion is the caret index in
    ''' checkingstring, and DecimalPoint limits the digits after the point.
    ''' </summary>
    Public Function ChkNumericValue(ByVal Prop_Format As Enum_Text_Format, ByVal Key As System.Windows.Forms.Keys, ByVal checkingstring As String, ByVal Cursor_Postion As Integer, ByVal DecimalPoint As Integer, ByVal Paise As Integer, Optional ByVal negativeallowed As Boolean = False, Optional ByVal MaxValue As Double = 0, Optional ByVal NumErrMsg As String = "", Optional ByVal NumErrMsgTitle As String = "") As Boolean
        Try
            ChkNumericValue = True
            ' Backspace bypasses every check and is always accepted.
            If Key <> Windows.Forms.Keys.Back Then
                ' D0 through D9 are 48 to 57, the character codes of '0' to '9', so Chr(Key) below
                ' yields the typed digit.
                If (Key >= Windows.Forms.Keys.D0 And Key <= Windows.Forms.Keys.D9) Then
                    ' Do Nothing
                ElseIf Key = Windows.Forms.Keys.Delete Then
                    ' Keys.Delete is 46, the character code of a period. A point is refused in
                    ' Numeric format or when the text already has one, so Money allows at most
                    ' one.
                    If Prop_Format = Enum_Text_Format.Numeric Or InStr(checkingstring, ".", CompareMethod.Text) > 0 Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If
                ElseIf Key = Windows.Forms.Keys.Insert Then
                    ' Keys.Insert is 45, the character code of a minus sign. It is accepted only
                    ' at position 0, only when negativeallowed is True, and only if no minus is
                    ' already present.
                    If Cursor_Postion > 0 Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    ElseIf negativeallowed = False Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    ElseIf InStr(checkingstring, "-", CompareMethod.Text) > 0 Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If
                Else
                    ' Any other key, such as a letter or a comma, is refused.
                    Beep()
                    ChkNumericValue = False
                    Exit Function
                End If
                ' Split on the point gives the integer part in data(0) and the fraction in
                ' data(1). A digit typed after the point is refused once the fraction holds
                ' DecimalPoint digits; a digit typed before the point is still allowed.
                If InStr(checkingstring, ".", CompareMethod.Text) > 0 Then
                    Dim data() As String = Split(checkingstring, ".")
                    If data(1).Length >= DecimalPoint And Cursor_Postion > data(0).Length Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If
                End If


                ' Builds the text as it would look after the key is inserted at the caret. For
                ' "12.5" with caret 4 and key '3', the result is "12.53". An empty text skips the
                ' MaxValue check entirely.
                If checkingstring.Length > 0 Then

                    If Cursor_Postion = 0 Then
                        checkingstring = Chr(Key) & checkingstring
                    ElseIf Cursor_Postion >= checkingstring.Length Then
                        checkingstring = checkingstring & Chr(Key)
                    Else
                        checkingstring = checkingstring.Substring(0, Cursor_Postion) & Chr(Key) & checkingstring.Substring(Cursor_Postion, checkingstring.Length - Cursor_Postion)
                    End If


                    ' Val reads the rebuilt text, so with MaxValue 100, typing '9' after "99"
                    ' gives 999 and is refused. A MaxValue of 0 means no upper bound.
                    If Val(checkingstring) > MaxValue And MaxValue > 0 Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If

                End If
            End If
        Catch ex As Exception
            ShowErrorMsg("ModKeyPress", "ChkNumericValue", ex, "")
        End Try
    End Function

    ''' <summary>
    ''' Handles a keystroke in a masked date box. Digits overwrite the placeholder under the caret
    ''' and Backspace restores one, with day and month range checks done before any change is made.
    ''' </summary>
    Public Function ChkDateValue(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys, ByVal checkingstring As String, Optional ByVal DaysBeforeToDate As Integer = -1, Optional ByVal DaysAfterToDate As Integer = -1, Optional ByVal DateFormat As Enum_Text_YearFormat = Enum_Text_YearFormat.DD_MM_YYYY, Optional ByVal DateErrmsg As String = "", Optional ByVal DateErrmsgTitle As String = "", Optional ByVal DateBeforeDate As Date = #12:00:00 AM#, Optional ByVal DateAfterDate As Date = #12:00:00 AM#) As Boolean
        ' sender is used late-bound: SelectionStart and Text are resolved at run time, so any
        ' control exposing those members works.
        Dim Cursor_Postion As Integer = CType(sender, Object).SelectionStart
        Try
            ' An empty box is treated as the blank mask, so later Substring calls always find a
            ' full-width string to index.
            If CType(sender, Object).text = String.Empty Then
                If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                    checkingstring = ("__/__/____")
                End If
                If DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                    checkingstring = ("__/____")
                End If
            End If
            Dim shiftingchr As String = "_"
            ChkDateValue = True
            ' Only digits and Backspace continue; other keys are refused here. The empty first
            ' branch simply lets digits through.
            If (Key >= Windows.Forms.Keys.D0 And Key <= Windows.Forms.Keys.D9) Then

            ElseIf Key = Windows.Forms.Keys.Back Then
            Else
                Beep()
                ChkDateValue = False
                Exit Function
            End If
            If Key <> Windows.Forms.Keys.Back Then
                ' A caret at or past the end of the mask (10 for DD_MM_YYYY, 7 for MM_YYYY) has no
                ' slot left to fill.
                If Cursor_Postion >= 10 And DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                    Beep()
                    ChkDateValue = False
                    Exit Function
                ElseIf Cursor_Postion >= 7 And DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                    Beep()
                    ChkDateValue = False
                    Exit Function
                End If

                Dim _FirstValue As Integer
                Dim _SecondValue As Integer

                If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                    ' The day is formed from the typed digit and its neighbour, with a placeholder
                    ' counting as 0. On a blank mask, '3' at position 0 gives 30 and passes, while
                    ' '4' gives 40 and is refused.
                    If Cursor_Postion = 0 Then
                        ' 0 position on date field
                        Dim digit As Integer = 0
                        If Not checkingstring.Substring(Cursor_Postion + 1, 1) = shiftingchr Then
                            digit = checkingstring.Substring(Cursor_Postion + 1, 1)
                        End If
                        _FirstValue = Chr(Key) & digit
                    ElseIf Cursor_Postion = 1 Then
                        ' 1 position on date field
                        Dim digit As Integer = 0
                        If Not checkingstring.Substring(0, 1) = shiftingchr Then
                            digit = checkingstring.Substring(0, 1)
                        End If
                        _FirstValue = digit & Chr(Key)
                    End If

                    ' Position 2 is the slash, so a digit typed there is validated as the first
                    ' month digit.
                    If Cursor_Postion = 2 Then
                        ' 2 position on date field
                        Cursor_Postion = 3
                    End If
                    ' Month digits sit at indexes 3 and 4, and the two-digit value is assembled
                    ' the same way as the day.
                    If Cursor_Postion = 3 Then
                        ' 3 position on date field
                        Dim digit As Integer = 0
                        If Not checkingstring.Substring(Cursor_Postion + 1, 1) = shiftingchr Then
                            digit = checkingstring.Substring(Cursor_Postion + 1, 1)
                        End If
                        _SecondValue = Chr(Key) & digit
                    ElseIf Cursor_Postion = 4 Then
                        ' 4 position on date field
                        Dim digit As Integer = 0
                        If Not checkingstring.Substring(Cursor_Postion - 1, 1) = shiftingchr Then
                            digit = checkingstring.Substring(Cursor_Postion - 1, 1)
                        End If
                        _SecondValue = digit & Chr(Key)
                    End If
                ElseIf DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                    ' In MM_YYYY the month occupies indexes 0 and 1, so it is checked against 12
                    ' through _SecondValue while _FirstValue stays 0.
                    If Cursor_Postion = 0 Then
                        ' 0 position on date field
                        Dim digit As Integer = 0
                        If Not checkingstring.Substring(Cursor_Postion + 1, 1) = shiftingchr Then
                            digit = checkingstring.Substring(Cursor_Postion + 1, 1)
                        End If
                        _SecondValue = Chr(Key) & digit
                    ElseIf Cursor_Postion = 1 Then
                        ' 1 position on date field
                        Dim digit As Integer = 0
                        If Not checkingstring.Substring(0, 1) = shiftingchr Then
                            digit = checkingstring.Substring(0, 1)
                        End If
                        _SecondValue = digit & Chr(Key)
                    End If
                End If

                ' Year positions set neither value, so both stay 0 and any year digit passes.
                If Val(_FirstValue) > 31 Then
                    Beep()
                    ChkDateValue = False
                    Exit Function

                ElseIf Val(_SecondValue) > 12 Then
                    Beep()
                    ChkDateValue = False
                    Exit Function
                End If
            End If
            If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                ' A Backspace at position 0 has nothing to clear. A caret just after a slash steps
                ' back over it, so the digit before the slash is cleared instead.
                If Key = Windows.Forms.Keys.Back Then
                    If Cursor_Postion = 0 Then
                        ChkDateValue = False
                        Exit Function
                    ElseIf Cursor_Postion = 3 Then
                        Cursor_Postion = 2
                    ElseIf Cursor_Postion = 6 Then
                        Cursor_Postion = 5
                    End If
                    ' Replaces the character before the caret with an underscore and moves the
                    ' caret left. For "12/05/2024" with caret 3: the caret becomes 2, the text
                    ' becomes "1_/05/2024" and the caret ends at 1. False is returned because the
                    ' edit is already applied.
                    checkingstring = checkingstring.Substring(0, Cursor_Postion - 1) & shiftingchr & checkingstring.Substring(Cursor_Postion, checkingstring.Length - Cursor_Postion)
                    Cursor_Postion = Cursor_Postion - 1
                    ChkDateValue = False
                Else
                    ' For a digit, the caret skips over a slash, and the placeholder under it is
                    ' removed so the mask is one character short. The digit itself is not written
                    ' here, and True is returned.
                    If Cursor_Postion = 2 Then
                        Cursor_Postion = 3
                    ElseIf Cursor_Postion = 5 Then
                        Cursor_Postion = 6
                    End If
                    checkingstring = checkingstring.Substring(0, Cursor_Postion) & checkingstring.Substring(Cursor_Postion + 1, checkingstring.Length - (Cursor_Postion + 1))
                End If

                ' Writes the edited mask and caret back on both the digit and Backspace paths.
                With sender
                    .Text = checkingstring
                    .SelectionStart = Cursor_Postion
                End With
            ElseIf DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                ' The MM_YYYY mask has a single slash at index 2, so only a caret at 3 needs to
                ' step back over it.
                If Key = Windows.Forms.Keys.Back Then
                    If Cursor_Postion = 0 Then
                        ChkDateValue = False
                        Exit Function
                    ElseIf Cursor_Postion = 3 Then
                        Cursor_Postion = 2
                    End If
                    checkingstring = checkingstring.Substring(0, Cursor_Postion - 1) & shiftingchr & checkingstring.Substring(Cursor_Postion, checkingstring.Length - Cursor_Postion)
                    Cursor_Postion = Cursor_Postion - 1
                    ChkDateValue = False
                Else
                    If Cursor_Postion = 2 Then
                        Cursor_Postion = 3
                    End If
                    checkingstring = checkingstring.Substring(0, Cursor_Postion) & checkingstring.Substring(Cursor_Postion + 1, checkingstring.Length - (Cursor_Postion + 1))
                End If

                With sender
                    .Text = checkingstring
                    .SelectionStart = Cursor_Postion
                End With
            End If
        Catch ex As Exception
            ShowErrorMsg("ModKeyPress", "ChkDateValue", ex, "")
        End Try
    End Function

    ''' <summary>
    ''' Applies the same overwrite-and-placeholder scheme as ChkDateValue to a five-character
    ''' "__:__" time mask, with hours at indexes 0–1, a colon at 2 and minutes at 3–4.
    ''' </summary>
    Public Function ChkTimeValue(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys, ByVal checkingstring As String) As Boolean
        Dim Cursor_Postion As Integer = CType(sender, Object).SelectionStart
        Try
            ' An empty box is replaced by the blank mask so the indexing below stays within
            ' bounds.
            If CType(sender, Object).text = String.Empty Then
                checkingstring = ("__:__")
            End If
            Dim shiftingchr As String = "_"
            ChkTimeValue = True
            If (Key >= Windows.Forms.Keys.D0 And Key <= Windows.Forms.Keys.D9) Then
            ElseIf Key = Windows.Forms.Keys.Back Then
            Else
                Beep()
                ChkTimeValue = False
                Exit Function
            End If
            If Key <> Windows.Forms.Keys.Back Then
                ' Index 5 is past the last minute digit, so no slot remains.
                If Cursor_Postion >= 5 Then
                    Beep()
                    ChkTimeValue = False
                    Exit Function
                End If

                Dim _FirstValue As Integer
                Dim _SecondValue As Integer

                ' On a blank mask, '2' at position 0 reads as 20 and passes; '3' reads as 30 and
                ' fails the hour limit.
                If Cursor_Postion = 0 Then
                    ' 0 position on time field
                    Dim digit As Integer = 0
                    If Not checkingstring.Substring(Cursor_Postion + 1, 1) = shiftingchr Then
                        digit = checkingstring.Substring(Cursor_Postion + 1, 1)
                    End If
                    _FirstValue = Chr(Key) & digit
                ElseIf Cursor_Postion = 1 Then
                    ' 1 position on time field
                    Dim digit As Integer = 0
                    If Not checkingstring.Substring(0, 1) = shiftingchr Then
                        digit = checkingstring.Substring(0, 1)
                    End If
                    _FirstValue = digit & Chr(Key)
                End If

                If Cursor_Postion = 2 Then
                    ' 2 position on time field
                    Cursor_Postion = 3
                End If
                ' A caret on the colon has already been moved to 3, so the digit is validated as
                ' the first minute digit.
                If Cursor_Postion = 3 Then
                    ' 3 position on time field
                    Dim digit As Integer = 0
                    If Not checkingstring.Substring(Cursor_Postion + 1, 1) = shiftingchr Then
                        digit = checkingstring.Substring(Cursor_Postion + 1, 1)
                    End If
                    _SecondValue = Chr(Key) & digit
                ElseIf Cursor_Postion = 4 Then
                    ' 4 position on time field
                    Dim digit As Integer = 0
                    If Not checkingstring.Substring(Cursor_Postion - 1, 1) = shiftingchr Then
                        digit = checkingstring.Substring(Cursor_Postion - 1, 1)
                    End If
                    _SecondValue = digit & Chr(Key)
                End If


                ' Hours up to 23 and minutes up to 59 pass; only larger values are refused.
                If Val(_FirstValue) > 23 Then
                    Beep()
                    ChkTimeValue = False
                    Exit Function

                ElseIf Val(_SecondValue) > 59 Then
                    Beep()
                    ChkTimeValue = False
                    Exit Function
                End If
            End If
            ' Backspace clears the digit before the caret, stepping back over the colon when the
            ' caret sits right after it. It returns False because the edit is done here.
            If Key = Windows.Forms.Keys.Back Then
                If Cursor_Postion = 0 Then
                    ChkTimeValue = False
                    Exit Function
                ElseIf Cursor_Postion = 3 Then
                    Cursor_Postion = 2
                End If
                checkingstring = checkingstring.Substring(0, Cursor_Postion - 1) & shiftingchr & checkingstring.Substring(Cursor_Postion, checkingstring.Length - Cursor_Postion)
                Cursor_Postion = Cursor_Postion - 1
                ChkTimeValue = False
            Else
                If Cursor_Postion = 2 Then
                    Cursor_Postion = 3
                End If
                ' Removes the placeholder under the caret, shortening the mask by one before the
                ' write-back.
                checkingstring = checkingstring.Substring(0, Cursor_Postion) & checkingstring.Substring(Cursor_Postion + 1, checkingstring.Length - (Cursor_Postion + 1))
            End If


            ' The new text and caret are written to the late-bound control on both paths.
            With sender
                .Text = checkingstring
                .SelectionStart = Cursor_Postion
            End With
        Catch ex As Exception
            ShowErrorMsg("ModKeyPress", "ChkTimeValue", ex, "")
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Truncates toward zero: 7.8 becomes 7, and -7.8 becomes -7.
    ''' </summary>
    Public Function Get_Int_From_Double(ByVal Value_2_Int As Double) As Integer
        Try
            ' Mod 1 keeps the sign of the dividend, so it gives 0.8 for 7.8 and -0.8 for -7.8.
            ' Subtracting it leaves the whole part in both cases.
            Dim tmp_Numeric As Double = Value_2_Int Mod 1
            tmp_Numeric = Value_2_Int - tmp_Numeric
            ' The value is already whole, so converting it to Integer does no rounding.
            Get_Int_From_Double = tmp_Numeric
        Catch ex As Exception
            ShowErrorMsg("ModKeyPress", "Offers - Get Integer from double", ex, "")
            ' After reporting the error, the original Double is converted and returned.
            Get_Int_From_Double = Value_2_Int
        End Try
    End Function

End Module
