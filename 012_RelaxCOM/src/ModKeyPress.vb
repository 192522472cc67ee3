''' <summary>
''' Checks keystrokes for text boxes: each Chk function takes the key code and the current text, and
''' returns False to refuse a key (usually after a beep) or True to accept it. The date and time
''' checks also work on the box itself through a late-bound sender. They lay a fixed underscore mask
''' over an empty box, rewrite its Text and move SelectionStart so digits fill the mask slot by
''' slot. Check_Date_Between is meant for a finished date text and tests it against a range built
''' from day offsets or explicit dates. Get_Int_From_Double takes the whole part of a Double,
''' optionally rounding up, and the Chk functions and Get_Int_From_Double report exceptions through
''' ShowErrorMsg instead of throwing.
''' </summary>
Module ModKeyPress
    ''' <summary>
    ''' Picks the rules ChkNumericValue applies; only Numeric is tested there, where it forbids a
    ''' decimal point.
    ''' </summary>
    Public Enum Enum_Text_Format
        General
        Numeric
        Money
        AlphaNumeric
        Date_Format
        Time_Format
    End Enum

    Public Enum Enum_Text_HourFormat
        None
        Hr_24
    End Enum

    ''' <summary>
    ''' Chooses the mask and slot layout in the date checks: DD_MM_YYYY uses "__/__/____" (10
    ''' characters) and MM_YYYY uses "__/____" (7).
    ''' </summary>
    Public Enum Enum_Text_YearFormat
        None
        DD_MM_YYYY
        MM_YYYY
    End Enum
    ''' <summary>
    ''' Starts from True and refuses three fixed character codes plus any key past MaxLength; it
    ''' never looks at the key's position in the text.
    ''' </summary>
    Public Function ChkAlphaNumeric(ByVal Key As System.Windows.Forms.Keys, ByVal checkingstring As String, Optional ByVal MaxLength As Integer = 0, Optional ByVal AllowSingle_Quote As Boolean = False, Optional ByVal AllowDouble_Quote As Boolean = False) As Boolean
        Try
            ChkAlphaNumeric = True
            ' Character code 39 is the apostrophe and 34 the double quote, so each is refused
            ' unless its Allow flag is set.
            If AllowSingle_Quote = False And Key = 39 Then
                Beep()
                ChkAlphaNumeric = False


                Exit Function
            End If

            If AllowDouble_Quote = False And Key = 34 Then
                Beep()
                ChkAlphaNumeric = False
                Exit Function
            End If
            If Key = 94 Then
                Beep()
                ChkAlphaNumeric = False
                Exit Function
            End If

            ' A MaxLength of 0 means no limit. The key is refused once the text already
            ' reaches MaxLength, except Backspace.
            If checkingstring.Length >= MaxLength And MaxLength > 0 And Key <> System.Windows.Forms.Keys.Back Then
                Beep()
                ChkAlphaNumeric = False
                Exit Function
            End If

        Catch ex As Exception
            Call ShowErrorMsg("ModKeyPress", "ChkAlphaNumeric", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Accepts Backspace and digits, and treats two other Keys values as the decimal point and
    ''' minus sign; later checks limit decimal places and, optionally, the value the text would have
    ''' after the key.
    ''' </summary>
    Public Function ChkNumericValue(ByVal Prop_Format As Enum_Text_Format, ByVal Key As System.Windows.Forms.Keys, ByVal checkingstring As String, ByVal Cursor_Postion As Integer, ByVal DecimalPoint As Integer, ByVal Paise As Integer, Optional ByVal negativeallowed As Boolean = False, Optional ByVal MaxValue As Double = 0, Optional ByVal NumErrMsg As String = "", Optional ByVal NumErrMsgTitle As String = "") As Boolean
        Dim TempArr() As String
        Try
            ChkNumericValue = True

            'Only Numeric Value is allowed
            If Key <> System.Windows.Forms.Keys.Back Then
                If (Key >= 48 And Key <= 57) Then
                ElseIf Key = System.Windows.Forms.Keys.Delete Then
                    If Prop_Format = Enum_Text_Format.Numeric Or Microsoft.VisualBasic.InStr(checkingstring, ".", CompareMethod.Text) > 0 Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If
                ElseIf Key = Keys.Insert Then
                    If Cursor_Postion > 0 Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If
                    If negativeallowed = False Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If
                    If InStr(checkingstring, "-", CompareMethod.Text) > 0 Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If
                Else
                    Beep()
                    ChkNumericValue = False
                    Exit Function
                End If

                'Only one decimal point is allowed
                If InStr(checkingstring, ".", CompareMethod.Text) > 0 Then
                    TempArr = Split(checkingstring, ".")
                    If TempArr(1).Length >= DecimalPoint And Cursor_Postion > TempArr(0).Length Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If
                End If

                'Max Value TextLength Checking
                If MaxValue <> 0 Then
                    If Cursor_Postion = 0 Then
                        checkingstring = Chr(Key) & checkingstring
                    ElseIf Cursor_Postion >= checkingstring.Length Then
                        checkingstring = checkingstring & Chr(Key)
                    Else
                        checkingstring = checkingstring.Substring(0, Cursor_Postion) & Chr(Key) & checkingstring.Substring(Cursor_Postion, checkingstring.Length - Cursor_Postion)
                    End If
                    ' Only a positive MaxValue limits the value; Val reads the leading number, so
                    ' "-" alone counts as 0.
                    If Val(checkingstring) > MaxValue And MaxValue > 0 Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If
                End If
            End If

        Catch ex As Exception
            Call ShowErrorMsg("ModKeyPress", "ChkNumericValue", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Validates one digit or Backspace typed into a masked date box and, when it passes, rewrites
    ''' sender.Text and SelectionStart itself; a True result means the slot at the cursor has been
    ''' cleared for the digit.
    ''' </summary>
    Public Function ChkDateValue(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys, ByVal checkingstring As String, Optional ByVal DaysBeforeToDate As Integer = -1, Optional ByVal DaysAfterToDate As Integer = -1, Optional ByVal DateFormat As Enum_Text_YearFormat = Enum_Text_YearFormat.DD_MM_YYYY, Optional ByVal DateErrmsg As String = "", Optional ByVal DateErrmsgTitle As String = "", Optional ByVal DateBeforeDate As DateTime = Nothing, Optional ByVal DateAfterDate As DateTime = Nothing) As Boolean
        ' sender is used late-bound and must expose SelectionStart and Text, as a TextBox does.
        Dim LastPos As Integer = sender.SelectionStart
        Dim DateChar As Integer, MonChar As Integer, TmpChar As Integer
        Dim separater As String
        Try
            ' An empty box is treated as the blank mask, so the slot arithmetic below always has a
            ' full-length string.
            If sender.text = String.Empty Then
                If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then checkingstring = "__/__/____"
                If DateFormat = Enum_Text_YearFormat.MM_YYYY Then checkingstring = "__/____"
            End If
            separater = "_"
            ChkDateValue = True
            'Only Numeric Value is allowed

            If (Key >= 48 And Key <= 57) Or Key = 8 Then
            Else
                Beep()
                ChkDateValue = False
                Exit Function
            End If


            If Key <> 8 Then
                ' A cursor at or past the mask end means every slot is used, so no further digit
                ' fits.
                If LastPos >= 10 And DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                    Beep()
                    ChkDateValue = False
                    Exit Function
                ElseIf LastPos >= 7 And DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                    Beep()
                    ChkDateValue = False
                    Exit Function
                End If

                If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                    ' The two day digits are paired, with a blank slot read as 0. Typing '4' at
                    ' position 0 over a blank gives 40 and is refused, while '3' gives 30 and
                    ' passes.
                    If LastPos = 0 Then
                        TmpChar = 0
                        If checkingstring.Substring(LastPos + 1, 1) <> "_" Then TmpChar = checkingstring.Substring(LastPos + 1, 1)
                        DateChar = Chr(Key) & TmpChar
                    ElseIf LastPos = 1 Then
                        TmpChar = 0
                        If checkingstring.Substring(0, 1) <> "_" Then TmpChar = checkingstring.Substring(0, 1)
                        DateChar = TmpChar & Chr(Key)
                    End If


                    ' A cursor on the '/' is moved past it, so the digit counts as the first month
                    ' digit; this moved LastPos is also used when the text is rewritten.
                    If LastPos = 2 Then LastPos = 3
                    If LastPos = 3 Then
                        TmpChar = 0
                        If checkingstring.Substring(LastPos + 1, 1) <> "_" Then TmpChar = checkingstring.Substring(LastPos + 1, 1)
                        MonChar = Chr(Key) & TmpChar
                    ElseIf LastPos = 4 Then
                        TmpChar = 0
                        If checkingstring.Substring(LastPos - 1, 1) <> "_" Then TmpChar = checkingstring.Substring(LastPos - 1, 1)
                        MonChar = TmpChar & Chr(Key)
                    End If
                ElseIf DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                    If LastPos = 0 Then
                        TmpChar = 0
                        If checkingstring.Substring(LastPos + 1, 1) <> "_" Then TmpChar = checkingstring.Substring(LastPos + 1, 1)
                        MonChar = Chr(Key) & TmpChar
                    ElseIf LastPos = 1 Then
                        TmpChar = 0
                        If checkingstring.Substring(0, 1) <> "_" Then TmpChar = checkingstring.Substring(0, 1)
                        MonChar = TmpChar & Chr(Key)
                    End If
                End If

                ' DateChar and MonChar stay 0 when the cursor is outside their slots, so those
                ' checks pass; a first month digit above 1 (e.g. '2' over a blank gives 20) is
                ' refused.
                If Val(DateChar) > 31 Then
                    Beep()
                    ChkDateValue = False
                    Exit Function
                End If

                If Val(MonChar) > 12 Then
                    Beep()
                    ChkDateValue = False
                    Exit Function
                End If

            End If

            If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                ' Backspace replaces the character left of the cursor with '_' and steps back,
                ' first jumping over a '/'. With "12/05/____" and the cursor at 3, LastPos becomes
                ' 2 and the result is "1_/05/____" with the cursor at 1; False is returned.
                If Key = 8 Then
                    If LastPos = 0 Then
                        ChkDateValue = False
                        Exit Function
                    End If
                    If LastPos = 3 Then LastPos = 2
                    If LastPos = 6 Then LastPos = 5

                    checkingstring = checkingstring.Substring(0, LastPos - 1) & separater & checkingstring.Substring(LastPos, checkingstring.Length - LastPos)
                    LastPos = LastPos - 1
                    ChkDateValue = False
                Else
                    ' For a digit, the character at the slot (after skipping a '/') is removed and
                    ' the typed digit is not written, so the text is one character short with the
                    ' cursor on that slot.
                    If LastPos = 2 Then LastPos = 3
                    If LastPos = 5 Then LastPos = 6
                    checkingstring = checkingstring.Substring(0, LastPos) & checkingstring.Substring(LastPos + 1, checkingstring.Length - (LastPos + 1))
                End If
                With sender
                    .Text = checkingstring
                    .SelectionStart = LastPos
                End With
            ElseIf DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                If Key = 8 Then
                    If LastPos = 0 Then
                        ChkDateValue = False
                        Exit Function
                    End If
                    If LastPos = 3 Then LastPos = 2

                    checkingstring = checkingstring.Substring(0, LastPos - 1) & separater & checkingstring.Substring(LastPos, checkingstring.Length - LastPos)
                    LastPos = LastPos - 1
                    ChkDateValue = False
                Else
                    If LastPos = 2 Then LastPos = 3
                    checkingstring = checkingstring.Substring(0, LastPos) & checkingstring.Substring(LastPos + 1, checkingstring.Length - (LastPos + 1))
                End If
                With sender
                    .Text = checkingstring
                    .SelectionStart = LastPos
                End With
            End If

        Catch ex As Exception
            Call ShowErrorMsg("ModKeyPress", "ChkDateValue", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Returns an error message when a complete date lies outside the allowed range, and ""
    ''' otherwise. Texts of other lengths, or whose length does not match DateFormat, always return
    ''' "" because all three numbers stay 0.
    ''' </summary>
    Public Function Check_Date_Between(ByVal sender As Object, ByVal checkingstring As String, Optional ByVal DaysBeforeToDate As Integer = -1, Optional ByVal DaysAfterToDate As Integer = -1, Optional ByVal DateFormat As Enum_Text_YearFormat = Enum_Text_YearFormat.DD_MM_YYYY, Optional ByVal DateErrmsg As String = "", Optional ByVal DateErrmsgTitle As String = "", Optional ByVal DateBeforeDate As DateTime = Nothing, Optional ByVal DateAfterDate As DateTime = Nothing) As String
        Dim startdate As Long, Endate As Long, Checkdate As Long
        If Len(Trim(checkingstring)) = 10 Or Len(Trim(checkingstring)) = 7 Then
            If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY And Len(Trim(checkingstring)) = 10 Then
                ' Repacks "dd/MM/yyyy" as the number yyyyMMdd, so numeric order matches calendar
                ' order and a plain comparison checks the range.
                Checkdate = Val(Mid(checkingstring, 7, 4) & Mid(checkingstring, 4, 2) & Mid(checkingstring, 1, 2))
                ' Only -1 leaves that side open, by using the date itself as the bound; any other
                ' value counts days back (or forward, for DaysAfterToDate) from the date
                ' GetSqlDate gives.
                If DaysBeforeToDate = -1 Then
                    startdate = Checkdate
                Else
                    startdate = Val(Format(GetSqlDate.AddDays(DaysBeforeToDate * -1), "yyyyMMdd"))
                End If
                If DaysAfterToDate = -1 Then
                    Endate = Checkdate
                Else
                    Endate = Val(Format(GetSqlDate.AddDays(DaysAfterToDate), "yyyyMMdd"))
                End If

                ' Any DateBeforeDate or DateAfterDate other than the unset default or the
                ' 01/01/1900 compared here replaces the bound derived from days.
                If DateBeforeDate <> Nothing AndAlso CDate(DateBeforeDate) <> CDate("01/01/1900") Then startdate = Val(Format(DateBeforeDate, "yyyyMMdd"))
                If DateAfterDate <> Nothing AndAlso CDate(DateAfterDate) <> CDate("01/01/1900") Then Endate = Val(Format(DateAfterDate, "yyyyMMdd"))
            ElseIf DateFormat = Enum_Text_YearFormat.MM_YYYY And Len(Trim(checkingstring)) = 7 Then
                Checkdate = Val(Mid(checkingstring, 4, 4) & Mid(checkingstring, 1, 2))
                ' For MM_YYYY any negative value leaves the side open, and the bounds are compared
                ' as yyyyMM, so days inside a month are ignored.
                If DaysBeforeToDate < 0 Then
                    startdate = Checkdate
                Else
                    startdate = Val(Format(GetSqlDate.AddDays(DaysBeforeToDate * -1), "yyyyMM"))
                End If
                If DaysAfterToDate < 0 Then
                    Endate = Checkdate
                Else
                    Endate = Val(Format(GetSqlDate.AddDays(DaysAfterToDate), "yyyyMM"))
                End If

                If DateBeforeDate <> Nothing AndAlso CDate(DateBeforeDate) <> CDate("01/01/1900") Then startdate = Val(Format(DateBeforeDate, "yyyyMM"))
                If DateAfterDate <> Nothing AndAlso CDate(DateAfterDate) <> CDate("01/01/1900") Then Endate = Val(Format(DateAfterDate, "yyyyMM"))
            End If

            If (Checkdate >= startdate And Checkdate <= Endate) = False Then
                ' With a message, "<<>>" is replaced by the entered text, or for MM_YYYY by the
                ' month shown in the form "MMM 'yyyy", and that message is returned.
                If DateErrmsg <> "" Then
                    If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                        DateErrmsg = Replace(DateErrmsg, "<<>>", checkingstring)
                    ElseIf DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                        DateErrmsg = Replace(DateErrmsg, "<<>>", Format(DateSerial(CInt(Mid(checkingstring, 4, 4)), CInt(Mid(checkingstring, 1, 2)), 1), "MMM \'yyyy"))
                    End If
                    Return DateErrmsg
                Else
                    ' Without a message, the out-of-range date is rejected by cutting its last
                    ' character from the box, and "" is returned.
                    checkingstring = Mid(checkingstring, 1, Len(checkingstring) - 1)
                    With sender
                        .Text = checkingstring
                    End With
                End If

            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Time version of ChkDateValue on the "__:__" mask: hours are in slots 0–1, minutes in 3–4,
    ''' and the colon at 2 is skipped the same way.
    ''' </summary>
    Public Function ChkTimeValue(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys, ByVal checkingstring As String) As Boolean
        Dim LastPos As Integer = sender.SelectionStart
        Dim HrChar As Integer, MinChar As Integer, TmpChar As Integer
        Dim separater As String
        Try
            If sender.text = String.Empty Then checkingstring = "__:__"
            separater = "_"
            ChkTimeValue = True
            'Only Numeric Value is allowed
            If (Key >= 48 And Key <= 57) Or Key = 8 Then
            Else
                Beep()
                ChkTimeValue = False
                Exit Function
            End If


            If Key <> 8 Then
                ' Position 5 or later means both hour and minute slots are filled.
                If LastPos >= 5 Then
                    Beep()
                    ChkTimeValue = False
                    Exit Function
                End If
                ' Each digit is paired with its neighbour slot, a blank read as 0, so the value
                ' checked is what the hour or minute would read after the key.
                If LastPos = 0 Then
                    TmpChar = 0
                    If checkingstring.Substring(LastPos + 1, 1) <> "_" Then TmpChar = checkingstring.Substring(LastPos + 1, 1)
                    HrChar = Chr(Key) & TmpChar
                ElseIf LastPos = 1 Then
                    TmpChar = 0
                    If checkingstring.Substring(0, 1) <> "_" Then TmpChar = checkingstring.Substring(0, 1)
                    HrChar = TmpChar & Chr(Key)
                End If

                If LastPos = 2 Then LastPos = 3
                If LastPos = 3 Then
                    TmpChar = 0
                    If checkingstring.Substring(LastPos + 1, 1) <> "_" Then TmpChar = checkingstring.Substring(LastPos + 1, 1)
                    MinChar = Chr(Key) & TmpChar
                ElseIf LastPos = 4 Then
                    TmpChar = 0
                    If checkingstring.Substring(LastPos - 1, 1) <> "_" Then TmpChar = checkingstring.Substring(LastPos - 1, 1)
                    MinChar = TmpChar & Chr(Key)
                End If


                ' The hour digits are paired as in the date check, so a '3' typed first gives 30
                ' and is refused, and 24 is refused too.
                If Val(HrChar) > 23 Then
                    Beep()
                    ChkTimeValue = False
                    Exit Function
                End If

                ' Minutes up to 59 pass.
                If Val(MinChar) > 59 Then
                    Beep()
                    ChkTimeValue = False
                    Exit Function
                End If

            End If
            ' Backspace blanks the character left of the cursor, jumping back over the colon from
            ' position 3, and returns False; at position 0 nothing changes.
            If Key = 8 Then
                If LastPos = 0 Then
                    ChkTimeValue = False
                    Exit Function
                End If
                If LastPos = 3 Then LastPos = 2

                checkingstring = checkingstring.Substring(0, LastPos - 1) & separater & checkingstring.Substring(LastPos, checkingstring.Length - LastPos)
                LastPos = LastPos - 1
                ChkTimeValue = False
            Else
                ' A digit removes the slot character at the cursor (after the colon if needed)
                ' without writing the digit, as in ChkDateValue.
                If LastPos = 2 Then LastPos = 3
                checkingstring = checkingstring.Substring(0, LastPos) & checkingstring.Substring(LastPos + 1, checkingstring.Length - (LastPos + 1))
            End If
            With sender
                .Text = checkingstring
                .SelectionStart = LastPos
            End With

        Catch ex As Exception
            Call ShowErrorMsg("ModKeyPress", "ChkTimeValue", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Returns the whole part of a Double, or the next integer up when Round_Upper is set and there
    ''' is a fractional part.
    ''' </summary>
    Public Function Get_Int_From_Double(ByVal Value_2_Int As Double, Optional ByVal Round_Upper As Boolean = False) As Integer
        Dim f_strInt As String, f_strfloat As Double
        Try
            ' Mod 1 gives the fractional part, and subtracting it leaves the whole part: 2.3 gives
            ' 0.3 and 2, and with Round_Upper the result is 3. The String variable is converted
            ' back to Integer on return.
            f_strfloat = Value_2_Int Mod 1
            f_strInt = Value_2_Int - f_strfloat
            If f_strfloat <> 0 And Round_Upper Then f_strInt = Val(f_strInt) + 1
            Return f_strInt
        Catch ex As Exception
            Call ShowErrorMsg("ModKeyPress", "Offers - Get Integer from double", ex, "", MsgBoxStyle.Critical)
            ' On any exception, the input is returned converted to Integer instead of the computed
            ' whole part.
            Return Value_2_Int
        End Try
    End Function
End Module
