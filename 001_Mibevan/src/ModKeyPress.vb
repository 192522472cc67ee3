''' <summary>
''' Validates single keystrokes for form text boxes before they are accepted, and checks a completed
''' date against an allowed range. Each Chk function takes the pressed key as a Keys value whose
''' number is used as a character code, and returns True to let the key through or False, after a
''' beep, to refuse it. The date and time checkers also keep a fixed underscore mask in the control
''' themselves, rewriting its Text and SelectionStart through late binding, so the caller must pass
''' the control as sender. Check_Date_Between acts on a full-length entry and returns an error text
''' or an empty string. Failures inside the Chk functions and Get_Int_From_Double go to
''' ShowErrorMsg.
''' </summary>
Module ModKeyPress
    ''' <summary>
    ''' Formats passed to ChkNumericValue; there, only Numeric changes the behaviour, by refusing a
    ''' decimal point.
    ''' </summary>
    Enum Enum_Text_Format
        General = 0
        Numeric = 1
        Money = 2
        AlphaNumeric = 3
        Date_Format = 4
        Time_Format = 5
    End Enum
    ''' <summary>
    ''' Chooses the mask used by ChkDateValue and the comparison key built by Check_Date_Between;
    ''' with None, ChkDateValue sets no mask and moves no cursor.
    ''' </summary>
    Enum Enum_Text_YearFormat
        None = 0
        DD_MM_YYYY = 1
        MM_YYYY = 2
    End Enum
    Enum Enum_Text_HourFormat
        None = 0
        Hr_24 = 1
    End Enum
    ''' <summary>
    ''' Refuses the quote codes that the flags forbid and the code tested in the third check, and
    ''' refuses any key once the text is already longer than MaxLength.
    ''' </summary>
    Function ChkAlphaNumeric(ByVal Key As System.Windows.Forms.Keys, ByVal checkingstring As String, Optional ByVal MaxLength As Integer = 0, Optional ByVal AllowSingle_Quote As Boolean = False, Optional ByVal AllowDouble_Quote As Boolean = False) As Boolean
        Try
            ' Set first, so an exception caught below still leaves the result True.
            ChkAlphaNumeric = True
            If AllowSingle_Quote = False Then
                ' Keys values are compared by their numbers, so this member stands for the
                ' character code the caller passes in, not an arrow key; the quote is refused
                ' unless its flag allows it.
                If Key = Keys.Right Then     ''''39
                    Beep()
                    Return False
                End If
            End If
            If AllowDouble_Quote = False Then
                If Key = Keys.Next Then    ''''34
                    Beep()
                    Return False
                End If
            End If
            ' Or combines two enum values into one number; this key is refused whatever the flags
            ' say.
            If Key = (Keys.B Or Keys.IMEAccept) Then    ''''94
                Beep()
                Return False
            End If
            ' MaxLength 0 turns the check off. The comparison uses >, so with MaxLength 5 a
            ' 5-character text still accepts the key and a 6-character text refuses it.
            If checkingstring.Length > MaxLength And MaxLength > 0 Then
                Beep()
                Return False
            End If
        Catch ex As Exception
            ShowErrorMsg("ModKeyPress", "ChkAlphaNumeric", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Accepts digits, one decimal point and a leading minus, and limits the digits after the point
    ''' to DecimalPoint. When MaxValue is positive, it also refuses a key whose result would exceed
    ''' that value. Backspace is always accepted.
    ''' </summary>
    Function ChkNumericValue(ByVal Prop_Format As Enum_Text_Format, ByVal Key As System.Windows.Forms.Keys, ByVal checkingstring As String, ByVal Cursor_Postion As Integer, ByVal DecimalPoint As Integer, ByVal Paise As Integer, Optional ByVal negativeallowed As Boolean = False, Optional ByVal MaxValue As Double = 0, Optional ByVal NumErrMsg As String = "", Optional ByVal NumErrMsgTitle As String = "") As Boolean
        Try
            '' paise means after point value
            Dim b() As String
            ' Same default-True pattern as ChkAlphaNumeric, which is also the value returned after
            ' an exception.
            ChkNumericValue = True
            ' Backspace skips every check, because removing a character cannot break the format
            ' rules tested here.
            If Key <> Keys.Back Then
                ' D0 to D9 share their numbers with the digit characters, so Chr(Key) below gives
                ' back the typed digit.
                If Key >= Keys.D0 And Key <= Keys.D9 Then
                ElseIf Key = Keys.Delete Then
                    ' This branch is reached for the key whose number matches the decimal point
                    ' character. It is refused in Numeric format and when a point is already
                    ' present, so the text holds at most one point.
                    If Prop_Format = Enum_Text_Format.Numeric Or InStr(checkingstring, ".", CompareMethod.Text) > 0 Then
                        Beep()
                        Return False
                    End If
                ElseIf Key = Keys.Insert Then
                    ' Insert here matches the minus sign. It is allowed only at the start of the
                    ' text, only when negativeallowed is set, and only once.
                    If Cursor_Postion > 0 Then
                        Beep()
                        Return False
                    Else
                        If negativeallowed = False Then
                            Beep()
                            Return False
                        Else
                            If InStr(checkingstring, "-", CompareMethod.Text) > 0 Then
                                Beep()
                                Return False
                            End If
                        End If
                    End If
                Else
                    Beep()
                    Return False
                End If
                ' With "12.34", DecimalPoint 2 and the cursor at 4, b(1) has 2 characters and 4 >
                ' 2, so the key is refused; at cursor 1 the integer part can still grow. Split
                ' relies on there being at most one point.
                If InStr(checkingstring, ".", CompareMethod.Text) > 0 Then
                    b = Split(checkingstring, ".")
                    If b(1).Length >= DecimalPoint And Cursor_Postion > b(0).Length Then
                        Beep()
                        Return False
                    End If
                End If


                ' Builds the text as it would be after the key lands at the cursor, then compares
                ' its Val with MaxValue. For example, "12" with the cursor at 2 and key 5 gives
                ' "125", which is refused when MaxValue is 100. A negative MaxValue still builds
                ' the string but never refuses.
                If MaxValue <> 0 Then
                    If Cursor_Postion = 0 Then
                        checkingstring = Chr(Key) + checkingstring
                    ElseIf Cursor_Postion >= checkingstring.Length Then
                        checkingstring = checkingstring + Chr(Key)
                    Else
                        checkingstring = checkingstring.Substring(0, Cursor_Postion) + Chr(Key) + checkingstring.Substring(Cursor_Postion, (checkingstring.Length - Cursor_Postion))
                    End If
                    ' Val reads only the leading numeric characters, so a lone "-" or "." counts
                    ' as 0.
                    If Val(checkingstring) > MaxValue And MaxValue > 0 Then
                        Beep()
                        Return False
                    End If
                End If
            End If

        Catch ex As Exception
            ShowErrorMsg("ModKeyPress", "ChkNumericValue", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Handles one key in a masked date box. Only digits and Backspace pass. Day and month digits
    ''' are checked against 31 and 12 together with their neighbouring cell, and the mask text and
    ''' cursor are rewritten on the control. Backspace is done entirely here and returns False.
    ''' </summary>
    Function ChkDateValue(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys, ByVal checkingstring As String, Optional ByVal DaysBeforeToDate As Integer = -1, Optional ByVal DaysAfterToDate As Integer = -1, Optional ByVal DateFormat As Enum_Text_YearFormat = Enum_Text_YearFormat.DD_MM_YYYY, Optional ByVal DateErrmsg As String = "", Optional ByVal DateErrmsgTitle As String = "", Optional ByVal DateBeforeDate As Date = Nothing, Optional ByVal DateAfterDate As Date = Nothing) As Boolean
        Dim DayTxt As Integer, MonthTxt As Integer
        Dim Cur_Pos As Integer
        Dim KeyChar As String = "_"
        ' sender is late-bound, so it must expose SelectionStart and Text, as a TextBox does.
        Cur_Pos = sender.SelectionStart
        Try
            ' An empty box starts from the full underscore mask for the chosen format; otherwise
            ' the caller's checkingstring is taken as the current text.
            If sender.text = String.Empty Then
                If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                    checkingstring = "__/__/____"
                End If
                If DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                    checkingstring = "__/____"
                End If
            End If
            ChkDateValue = True
            If Key >= Keys.D0 And Key <= Keys.D9 Then
            ElseIf Key = Keys.Back Then
            Else
                Beep()
                Return False
            End If
            If Key <> Keys.Back Then
                ' A cursor at or past the last cell means the mask is full, so more digits are
                ' refused.
                If Cur_Pos >= 10 And DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                    Beep()
                    Return False
                End If
                '''''''''Error se ye 7 kiya ha 8 Se so careful
                If Cur_Pos >= 7 And DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                    Beep()
                    Return False
                End If
                If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                    ' The two-digit day is built by joining the typed digit and the other day cell
                    ' as strings, with an underscore counting as 0. Cursor 0 with key 4 over "__"
                    ' gives "40", which is refused below, so a day can only start with 0 to 3.
                    If Cur_Pos = 0 Then
                        Dim x As Integer = 0
                        If checkingstring.Substring(Cur_Pos + 1, 1) <> "_" Then
                            x = (checkingstring.Substring(Cur_Pos + 1, 1))
                        End If
                        DayTxt = Chr(Key) + CStr(x)
                    ElseIf Cur_Pos = 1 Then
                        Dim x As Integer = 0
                        If checkingstring.Substring(0, 1) <> "_" Then
                            x = (checkingstring.Substring(0, 1))
                        End If
                        DayTxt = CStr(x) + Chr(Key)
                    End If
                    ' A cursor on the slash moves to the first month cell before the month is
                    ' checked.
                    If Cur_Pos = 2 Then
                        Cur_Pos = 3
                    End If
                    ' Same pairing for the month: cursor 3 with key 2 and a 5 in cell 4 gives 25,
                    ' which is refused below.
                    If Cur_Pos = 3 Then
                        Dim x As Integer = 0
                        If checkingstring.Substring(Cur_Pos + 1, 1) <> "_" Then
                            x = (checkingstring.Substring(Cur_Pos + 1, 1))
                        End If
                        MonthTxt = Chr(Key) + CStr(x)

                    ElseIf Cur_Pos = 4 Then
                        Dim x As Integer = 0
                        If checkingstring.Substring(Cur_Pos - 1, 1) <> "_" Then
                            x = (checkingstring.Substring(Cur_Pos - 1, 1))
                        End If
                        MonthTxt = CStr(x) + Chr(Key)
                    End If
                ElseIf DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                    If Cur_Pos = 0 Then
                        Dim x As Integer = 0
                        If checkingstring.Substring(Cur_Pos + 1, 1) <> "_" Then
                            x = (checkingstring.Substring(Cur_Pos + 1, 1))
                        End If
                        MonthTxt = Chr(Key) + CStr(x)

                    ElseIf Cur_Pos = 1 Then
                        Dim x As Integer = 0
                        If checkingstring.Substring(0, 1) <> "_" Then
                            x = (checkingstring.Substring(0, 1))
                        End If
                        MonthTxt = CStr(x) + Chr(Key)
                    End If
                End If
                ' Cursor positions in the year leave DayTxt and MonthTxt at 0, so year digits
                ' always pass.
                If Val(DayTxt) > 31 Then
                    Beep()
                    Return False
                End If
                If Val(MonthTxt) > 12 Then
                    Beep()
                    Return False
                End If
            End If
            If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                ' Backspace at 3 or 6 steps over the slash, turns the cell before the cursor into
                ' an underscore and moves the cursor left. For example, "12/__/____" with the
                ' cursor at 3 becomes "1_/__/____" with the cursor at 1. False is returned because
                ' the change is already made.
                If Key = Keys.Back Then
                    If Cur_Pos = 0 Then
                        Return False
                    ElseIf Cur_Pos = 3 Then
                        Cur_Pos = 2
                    ElseIf Cur_Pos = 6 Then
                        Cur_Pos = 5
                    End If
                    checkingstring = checkingstring.Substring(0, Cur_Pos - 1) + KeyChar + checkingstring.Substring(Cur_Pos, checkingstring.Length - Cur_Pos)
                    Cur_Pos = Cur_Pos - 1
                    ChkDateValue = False
                Else
                    ' For a digit, the cursor skips a slash and the cell under it is removed,
                    ' which shortens the text by one; the digit itself is not written here.
                    If Cur_Pos = 2 Then
                        Cur_Pos = 3
                    ElseIf Cur_Pos = 5 Then
                        Cur_Pos = 6
                    End If
                    checkingstring = checkingstring.Substring(0, Cur_Pos) + checkingstring.Substring(Cur_Pos + 1, checkingstring.Length - (Cur_Pos + 1))
                End If
                ' Text is assigned before SelectionStart because assigning Text resets the caret,
                ' so the position is put back afterwards.
                With sender
                    .Text = checkingstring
                    .SelectionStart = Cur_Pos
                End With
            ElseIf DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                ' Same Backspace rule for month-year, which has only one slash, at 2.
                If Key = Keys.Back Then
                    If Cur_Pos = 0 Then
                        Return False
                    ElseIf Cur_Pos = 3 Then
                        Cur_Pos = 2
                    End If
                    checkingstring = checkingstring.Substring(0, Cur_Pos - 1) + KeyChar + checkingstring.Substring(Cur_Pos, checkingstring.Length - Cur_Pos)
                    Cur_Pos = Cur_Pos - 1
                    ChkDateValue = False
                Else
                    If Cur_Pos = 2 Then
                        Cur_Pos = 3
                    End If
                    checkingstring = checkingstring.Substring(0, Cur_Pos) + checkingstring.Substring(Cur_Pos + 1, checkingstring.Length - (Cur_Pos + 1))
                End If
                With sender
                    .Text = checkingstring
                    .SelectionStart = Cur_Pos
                End With
            End If
        Catch ex As Exception
            ' An exception, such as a checkingstring too short for the Substring calls, is
            ' reported here, and the function returns True because that value was already set.
            ShowErrorMsg("ModKeyPress", "ChkDateValue", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Checks a completed date text against a window. It returns the error message when the date is
    ''' outside the window, and an empty string when it is inside, when the length does not match,
    ''' or when no message was given.
    ''' </summary>
    Function Check_Date_Between(ByVal sender As Object, ByVal checkingstring As String, Optional ByVal DaysBeforeToDate As Integer = -1, Optional ByVal DaysAfterToDate As Integer = -1, Optional ByVal DateFormat As Enum_Text_YearFormat = Enum_Text_YearFormat.DD_MM_YYYY, Optional ByVal DateErrmsg As String = "", Optional ByVal DateErrmsgTitle As String = "", Optional ByVal DateBeforeDate As Date = Nothing, Optional ByVal DateAfterDate As Date = Nothing) As String
        Dim Cur_val As Long, Before_val As Long, After_val As Long

        ' Only full entries are checked: 10 characters for DD/MM/YYYY and 7 for MM/YYYY; any other
        ' length returns "" at once.
        If Len(Trim(checkingstring)) = 10 Or Len(Trim(checkingstring)) = 7 Then

            If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY And Len(Trim(checkingstring)) = 10 Then
                ' Rearranges DD/MM/YYYY into the number YYYYMMDD, so comparing the numbers
                ' compares the dates.
                Cur_val = Val(Mid(checkingstring, 7, 4) & Mid(checkingstring, 4, 2) & Mid(checkingstring, 1, 2))
                ' -1 means no lower bound, because setting Before_val to Cur_val makes that side
                ' always pass. Otherwise the bound is the date from Mod_Date_Function.GetSqlDate
                ' moved back by that many days.
                If DaysBeforeToDate = -1 Then
                    Before_val = Cur_val
                Else
                    Before_val = Val(Format(Mod_Date_Function.GetSqlDate.AddDays(-1 * DaysBeforeToDate), "yyyyMMdd"))
                End If

                If DaysAfterToDate = -1 Then
                    After_val = Cur_val
                Else
                    After_val = Val(Format(Mod_Date_Function.GetSqlDate.AddDays(DaysAfterToDate), "yyyyMMdd"))
                End If
                ' An explicit bound date overrides the day offset; the marker date written in the
                ' code and Nothing both mean that no bound was given.
                If DateBeforeDate <> CDate("01/01/1900") And DateBeforeDate <> Nothing Then
                    Before_val = Val(Format(DateBeforeDate, "yyyyMMdd"))
                End If
                If DateAfterDate <> CDate("01/01/1900") And DateAfterDate <> Nothing Then
                    After_val = Val(Format(DateAfterDate, "yyyyMMdd"))
                End If
            ElseIf DateFormat = Enum_Text_YearFormat.MM_YYYY And Len(Trim(checkingstring)) = 7 Then
                ' Month-year uses the number YYYYMM, and here any negative day count, not just -1,
                ' removes the bound.
                Cur_val = Val(Mid(checkingstring, 4, 4) & Mid(checkingstring, 1, 2))
                If DaysBeforeToDate < 0 Then
                    Before_val = Cur_val
                Else
                    Before_val = Val(Format(Mod_Date_Function.GetSqlDate.AddDays(-1 * DaysBeforeToDate), "yyyyMM"))
                End If

                If DaysAfterToDate < 0 Then
                    After_val = Cur_val
                Else
                    After_val = Val(Format(Mod_Date_Function.GetSqlDate.AddDays(DaysAfterToDate), "yyyyMM"))
                End If
                If DateBeforeDate <> CDate("01/01/1900") And DateBeforeDate <> Nothing Then
                    Before_val = Val(Format(DateBeforeDate, "yyyyMM"))
                End If
                If DateAfterDate <> CDate("01/01/1900") And DateAfterDate <> Nothing Then
                    After_val = Val(Format(DateAfterDate, "yyyyMM"))
                End If
            End If

            ' If the format and the length disagree, such as 7 characters with DD_MM_YYYY, all
            ' three numbers stay 0 and the entry passes.
            If Cur_val >= Before_val And Cur_val <= After_val Then
            Else

                If DateErrmsg <> "" Then
                    If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                        ' "<<>>" in the message is replaced with the entry; for month-year, the
                        ' entry is first passed through Format with a month-name pattern.
                        DateErrmsg = Replace(DateErrmsg, "<<>>", checkingstring)
                    ElseIf DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                        DateErrmsg = Replace(DateErrmsg, "<<>>", Format((Mid(checkingstring, 1, 2) & "/" & Mid(checkingstring, 4, 4)), "MMM 'yyyy"))
                    End If
                    Return (DateErrmsg)
                Else
                    ' With no message, the last character is dropped from the control's text, and
                    ' the function still returns an empty string.
                    checkingstring = Mid(checkingstring, 1, Len(checkingstring) - 1)
                    With sender
                        .Text = checkingstring
                    End With
                End If
            End If

        End If
        Return ("")
    End Function

    ''' <summary>
    ''' Time version of ChkDateValue for a "__:__" mask. It uses the same digit and Backspace
    ''' handling, with the hour pair limited to 23 and the minute pair to 59.
    ''' </summary>
    Function ChkTimeValue(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys, ByVal checkingstring As String) As Boolean
        Dim HourTxt As Integer, MinTxt As Integer
        Dim Cur_Pos As Integer
        Dim KeyChar As String = "_"
        Cur_Pos = sender.SelectionStart
        Try
            If sender.text = String.Empty Then
                checkingstring = "__:__"
            End If
            ChkTimeValue = True
            If Key >= Keys.D0 And Key <= Keys.D9 Then
            ElseIf Key = Keys.Back Then
            Else
                Beep()
                Return False
            End If


            If Key <> Keys.Back Then
                ' Position 5 is past the last minute cell.
                If Cur_Pos >= 5 Then
                    Beep()
                    Return False
                End If
                ' Cursor 0 with key 3 over "__" gives 30, which is refused, so hours start with 0,
                ' 1 or 2; at cursor 1 after a 2, keys 4 to 9 are refused.
                If Cur_Pos = 0 Then
                    Dim x As Integer = 0
                    If checkingstring.Substring(Cur_Pos + 1, 1) <> "_" Then
                        x = (checkingstring.Substring(Cur_Pos + 1, 1))
                    End If
                    HourTxt = Chr(Key) + CStr(x)

                ElseIf Cur_Pos = 1 Then
                    Dim x As Integer = 0
                    If checkingstring.Substring(0, 1) <> "_" Then
                        x = (checkingstring.Substring(0, 1))
                    End If
                    HourTxt = CStr(x) + Chr(Key)
                End If
                If Cur_Pos = 2 Then
                    Cur_Pos = 3
                End If
                ' Cursor 3 with key 6 gives at least 60, so minutes can only start with 0 to 5.
                If Cur_Pos = 3 Then
                    Dim x As Integer = 0
                    If checkingstring.Substring(Cur_Pos + 1, 1) <> "_" Then
                        x = (checkingstring.Substring(Cur_Pos + 1, 1))
                    End If
                    MinTxt = Chr(Key) + CStr(x)

                ElseIf Cur_Pos = 4 Then
                    Dim x As Integer = 0
                    If checkingstring.Substring(Cur_Pos - 1, 1) <> "_" Then
                        x = (checkingstring.Substring(Cur_Pos - 1, 1))
                    End If
                    MinTxt = CStr(x) + Chr(Key)
                End If

                ' Hours up to 23 and minutes up to 59 pass; only larger values are refused.
                If Val(HourTxt) > 23 Then
                    Beep()
                    Return False
                End If

                If Val(MinTxt) > 59 Then
                    Beep()
                    Return False
                End If
            End If
            ' Backspace at 3 steps over the colon and blanks the cell before the cursor. It
            ' returns False after rewriting the control itself.
            If Key = Keys.Back Then
                If Cur_Pos = 0 Then
                    Return False
                ElseIf Cur_Pos = 3 Then
                    Cur_Pos = 2
                End If
                checkingstring = checkingstring.Substring(0, Cur_Pos - 1) + KeyChar + checkingstring.Substring(Cur_Pos, checkingstring.Length - Cur_Pos)
                Cur_Pos = Cur_Pos - 1
                ChkTimeValue = False
            Else
                ' For a digit, the colon is skipped and the cell under the cursor is removed; the
                ' digit is not written here.
                If Cur_Pos = 2 Then
                    Cur_Pos = 3
                End If
                checkingstring = checkingstring.Substring(0, Cur_Pos) + checkingstring.Substring(Cur_Pos + 1, checkingstring.Length - (Cur_Pos + 1))
            End If
            ' Text is set before SelectionStart because assigning Text moves the caret.
            With sender
                .Text = checkingstring
                .SelectionStart = Cur_Pos
            End With
        Catch ex As Exception
            ShowErrorMsg("ModKeyPress", "ChkTimeValue", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Cuts the value toward zero or, with Round_Upper, moves any value with a fractional part up
    ''' to the next integer.
    ''' </summary>
    Function Get_Int_From_Double(ByVal Value_2_Int As Double, Optional ByVal Round_Upper As Boolean = False) As Integer
        Try
            ' Mod 1 keeps the sign. 7.25 gives 0.25 and an integer part of 7, which becomes 8 with
            ' Round_Upper. -7.25 gives -0.25 and an integer part of -7, which becomes -6 with
            ' Round_Upper.
            Dim Value_After_Point As String = CStr(Value_2_Int Mod 1)
            Dim Value_Int_Only As String = CStr(Value_2_Int - Val(Value_After_Point))
            If Val(Value_After_Point) <> 0 And Round_Upper = True Then
                Value_Int_Only = CStr(Val(Value_Int_Only) + 1)
            End If
            ' CInt throws for values outside the Integer range, which sends them to the catch.
            Return CInt(Value_Int_Only)
        Catch ex As Exception
            ShowErrorMsg("ModKeyPress", "Offers - Get Integer from double", ex, "", MsgBoxStyle.Critical)
            ' The fallback uses CInt, which rounds halves to the even number, so 2.5 gives 2.
            Return CInt(Value_2_Int)
        End Try

    End Function

End Module
