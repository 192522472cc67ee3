''' <summary>
''' Keystroke filters for text boxes: each Chk function takes the pressed key as a character code,
''' tests it against vbKey constants and passes it to Chr, and returns True to accept it or False
''' after a Beep. ChkAlphaNumeric and ChkNumericValue judge the key against the current text only.
''' ChkDateValue, ChkTimeValue and ChkSerialValue take the box itself as a late-bound Object, seed
''' an empty box with an underscore mask, and rewrite its Text and SelectionStart.
''' Check_Date_Between range-checks a finished date string and returns an error text or an empty
''' string. Every function except Check_Date_Between reports caught exceptions through
''' MyMsg.Show_Msg.
''' </summary>
Module ModKeyPress
    ''' <summary>
    ''' Only Numeric is tested in this module: ChkNumericValue refuses the decimal point for it, and
    ''' every other value, Money included, allows one.
    ''' </summary>
    Public Enum Enum_Text_Format
        General = 0
        Numeric = 1
        Money = 2
        AlphaNumeric = 3
        Date_Format = 4
        Time_Format = 5
    End Enum

    Public Enum Enum_Text_HourFormat
        None = 0
        Hr_24 = 1
    End Enum

    ''' <summary>
    ''' Selects the mask in ChkDateValue and the parsing in Check_Date_Between; None matches neither
    ''' branch in either function.
    ''' </summary>
    Public Enum Enum_Text_YearFormat
        None = 0
        DD_MM_YYYY = 1
        MM_YYYY = 2
    End Enum

    ''' <summary>
    ''' Accepts the key unless it is a quote that is not allowed, code 94, or the current text is
    ''' already longer than MaxLength. Key codes double as characters here, so vbKeyRight (39) is
    ''' the apostrophe and vbKeyPageDown (34) the double quote that the two Allow flags govern.
    ''' </summary>
    Public Function ChkAlphaNumeric(ByVal Key As Keys _
                          , ByVal checkingstring As String, Optional ByVal MaxLength As Integer = 0 _
                          , Optional ByVal AllowSingle_Quote As Boolean = False, Optional ByVal AllowDouble_Quote As Boolean = False) As Boolean
        Try
            ' Set first, so any exception caught below leaves the key accepted; a Nothing
            ' checkingstring, for instance, throws on .Length after this point.
            ChkAlphaNumeric = True
            If (AllowSingle_Quote = False And Key = vbKeyRight) Then
                Beep()
                ChkAlphaNumeric = False
                Exit Function
            End If
            If (AllowDouble_Quote = False And Key = vbKeyPageDown) Then
                Beep()
                ChkAlphaNumeric = False
                Exit Function
            End If

            If (Key = CType(94, Keys)) Then
                Beep()
                ChkAlphaNumeric = False
                Exit Function
            End If

            ' The test is strict and uses the text before the key: with MaxLength 5, the text
            ' 'abcde' still accepts a sixth key, and only 'abcdef' is refused. MaxLength 0 or less
            ' turns the limit off.
            If checkingstring.Length > MaxLength And MaxLength > 0 Then
                Beep()
                ChkAlphaNumeric = False
                Exit Function
            End If
        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, "ModKeyPress - ChkDateValue")
        End Try
    End Function

    ''' <summary>
    ''' Allows digits, one '.' and a leading '-', then limits decimal places and the resulting
    ''' value; Backspace skips every test. vbKeyDelete (46) is the code for '.', and vbKeyInsert
    ''' (45) the code for '-', matching the characters searched for in checkingstring.
    ''' </summary>
    Public Function ChkNumericValue(ByVal Prop_Format As Enum_Text_Format _
                          , ByVal Key As Keys _
                          , ByVal checkingstring As String, ByVal Cursor_Postion As Integer, ByVal DecimalPoint As Integer, ByVal Paise As Integer _
                          , Optional ByVal negativeallowed As Boolean = False _
                          , Optional ByVal MaxValue As Double = 0 _
                          , Optional NumErrMsg As String = "" _
                          , Optional NumErrMsgTitle As String = "") As Boolean
        Try
            ChkNumericValue = True
            If Key <> vbKeyBack Then
                If (Key >= vbKey0 And Key <= vbKey9) Then

                ElseIf Key = vbKeyDelete Then
                    ' A point is refused for Numeric or when the text already holds one, which
                    ' keeps typed text to a single '.' so the Split below gives two parts.
                    If Prop_Format = Enum_Text_Format.Numeric Or InStr(checkingstring, ".", CompareMethod.Text) > 0 Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If
                ElseIf Key = vbKeyInsert Then
                    ' A minus sign is valid only as the first character, only when negatives are
                    ' allowed, and only once.
                    If (Cursor_Postion > 0) Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If
                    If (negativeallowed = False) Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If
                    If (InStr(checkingstring, "-", CompareMethod.Text) > 0) Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If


                Else
                    Beep()
                    ChkNumericValue = False
                    Exit Function
                End If



                ' With DecimalPoint 2 and the text '12.34', a key at cursor 5 is refused because
                ' mycheck(1) already has 2 digits and 5 > 2. A key at cursor 1, or at cursor 2
                ' just before the point, counts as integer side and passes.
                If InStr(checkingstring, ".", CompareMethod.Text) > 0 Then
                    Dim mycheck() As String
                    mycheck = Split(checkingstring, ".")
                    If mycheck(1).Length >= DecimalPoint And Cursor_Postion > mycheck(0).Length Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If
                End If

                ' MaxValue 0 disables the check. A negative MaxValue passes this test but fails
                ' the > 0 condition below, so it disables the check too.
                If Not MaxValue = 0 Then
                    ' Builds the text as it would read with the key inserted at the cursor; a
                    ' selection is not replaced. For example, the text '50' with cursor 0 and key
                    ' '1' gives '150'.
                    If Cursor_Postion = 0 Then
                        checkingstring = Chr(Key) & checkingstring
                    ElseIf Cursor_Postion >= checkingstring.Length Then
                        checkingstring = checkingstring & Chr(Key)
                    Else
                        checkingstring = checkingstring.Substring(0, Cursor_Postion) & Chr(Key) & checkingstring.Substring(Cursor_Postion, checkingstring.Length - Cursor_Postion)
                    End If
                    ' Val reads the leading number, so '-12' gives -12. With the text '99', the
                    ' key '9' at the end and MaxValue 500, the would-be value is 999, so the key
                    ' is refused.
                    If Val(checkingstring) > MaxValue And MaxValue > 0 Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If
                End If
            End If
        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, "ModKeyPress - ChkNumericValue")
        End Try
    End Function

    ''' <summary>
    ''' Drives the mask '__/__/____' or '__/____' one key at a time. Digits overwrite the
    ''' placeholder at the cursor, backspace blanks the previous position, and separators are jumped
    ''' over. For both mask formats, backspace returns False after doing its own edit.
    ''' </summary>
    Public Function ChkDateValue(ByVal sender As Object _
                         , ByVal Key As Keys _
                         , ByVal checkingstring As String _
                         , Optional DaysBeforeToDate As Integer = -1 _
                         , Optional DaysAfterToDate As Integer = -1 _
                         , Optional DateFormat As Enum_Text_YearFormat = Enum_Text_YearFormat.DD_MM_YYYY _
                         , Optional DateErrmsg As String = "" _
                         , Optional DateErrmsgTitle As String = "" _
                         , Optional DateBeforeDate As Date = Nothing _
                         , Optional DateAfterDate As Date = Nothing) As Boolean


        ' Read outside the Try, so a sender without SelectionStart throws to the caller instead of
        ' reaching Show_Msg.
        Dim SelectionStart As Integer = sender.SelectionStart
        Dim myDate As Integer
        Dim myMonth As Integer
        Try
            If sender.text = String.Empty Then
                If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                    checkingstring = "__/__/____"
                End If
                If DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                    checkingstring = "__/____"
                End If
            End If

            Dim Blankchr As String = "_"
            ' Set after the mask setup, so an exception from here on returns True after the
            ' message.
            ChkDateValue = True

            If Key >= vbKey0 And Key <= vbKey9 Then


            ElseIf Key = vbKeyBack Then
            Else
                Beep()
                ChkDateValue = False
                Exit Function
            End If

            If Key <> vbKeyBack Then
                If SelectionStart >= 10 And DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                    Beep()
                    ChkDateValue = False
                    Exit Function
                End If
                If SelectionStart >= 7 And DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                    Beep()
                    ChkDateValue = False
                    Exit Function
                End If

                Dim mychr As Integer
                If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then

                    ' The day is taken as it would read after the key, with a blank counting as 0.
                    ' For example, '4' typed at position 0 over a blank gives 40 and is refused,
                    ' while '3' gives 30 and passes, so a first day digit above 3 is always
                    ' refused.
                    If SelectionStart = 0 Then
                        mychr = 0
                        If checkingstring.Substring(SelectionStart + 1, 1) <> "_" Then
                            ' mychr is Integer, so the character is converted implicitly, and the
                            ' concatenation below, for example '25', is converted back to Integer.
                            mychr = checkingstring.Substring(SelectionStart + 1, 1)
                        End If
                        myDate = Chr(Key) & mychr
                    ElseIf SelectionStart = 1 Then
                        mychr = 0
                        If checkingstring.Substring(0, 1) <> "_" Then mychr = checkingstring.Substring(0, 1)
                        myDate = mychr & Chr(Key)
                    End If

                    ' A key typed on the slash goes into the first month digit.
                    If SelectionStart = 2 Then
                        SelectionStart = 3
                    End If
                    ' The month is built like the day: '2' typed at position 3 over a blank gives
                    ' 20 and is refused, so only 0 or 1 can start the month.
                    If SelectionStart = 3 Then
                        mychr = 0
                        If checkingstring.Substring(SelectionStart + 1, 1) <> "_" Then mychr = checkingstring.Substring(SelectionStart + 1, 1)
                        myMonth = Chr(Key) & mychr
                    ElseIf SelectionStart = 4 Then
                        mychr = 0
                        If checkingstring.Substring(SelectionStart - 1, 1) <> "_" Then mychr = checkingstring.Substring(SelectionStart - 1, 1)
                        myMonth = mychr & Chr(Key)
                    End If
                ElseIf DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                    If SelectionStart = 0 Then
                        mychr = 0
                        If checkingstring.Substring(SelectionStart + 1, 1) <> "_" Then
                            mychr = checkingstring.Substring(SelectionStart + 1, 1)
                        End If
                        myMonth = Chr(Key) & mychr
                    ElseIf SelectionStart = 1 Then
                        mychr = 0
                        If checkingstring.Substring(0, 1) <> "_" Then mychr = checkingstring.Substring(0, 1)
                        myMonth = mychr & Chr(Key)
                    End If
                End If
                ' Only the upper bounds 31 and 12 are applied; 00 passes, and the day is not
                ' compared with the month. Year positions leave both values at 0.
                If Val(myDate) > 31 Then
                    Beep()
                    ChkDateValue = False
                    Exit Function
                End If
                If Val(myMonth) > 12 Then
                    Beep()
                    ChkDateValue = False
                    Exit Function
                End If
            End If

            If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                ' Backspace blanks the character before the cursor after stepping over a slash.
                ' For example, '12/05/2024' with the cursor at 3 is treated as 2: index 1 becomes
                ' '_', giving '1_/05/2024', and the cursor ends at 1.
                If Key = vbKeyBack Then
                    If SelectionStart = 0 Then
                        ChkDateValue = False
                        Exit Function
                    ElseIf SelectionStart = 3 Then
                        SelectionStart = 2
                    ElseIf SelectionStart = 6 Then
                        SelectionStart = 5
                    End If
                    checkingstring = checkingstring.Substring(0, SelectionStart - 1) & Blankchr _
                        & checkingstring.Substring(SelectionStart, checkingstring.Length - SelectionStart)
                    SelectionStart = SelectionStart - 1
                    ChkDateValue = False
                Else
                    If SelectionStart = 2 Then
                        SelectionStart = 3
                    ElseIf SelectionStart = 5 Then
                        SelectionStart = 6
                    End If

                    ' Only the placeholder at the cursor is removed, so the string is left one
                    ' character short. The typed digit is not written here, so the mask length
                    ' returns to 10 only if the caller lets the key be inserted after a True
                    ' return.
                    checkingstring = checkingstring.Substring(0, SelectionStart) _
                    & checkingstring.Substring(SelectionStart + 1, checkingstring.Length - (SelectionStart + 1))
                End If


                With sender
                    .Text = checkingstring
                    .SelectionStart = SelectionStart
                End With
            ElseIf DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                ' Same rules for the 7-character month mask, whose only separator is at index 2.
                If Key = vbKeyBack Then
                    If SelectionStart = 0 Then
                        ChkDateValue = False
                        Exit Function
                    ElseIf SelectionStart = 3 Then
                        SelectionStart = 2
                    End If
                    checkingstring = checkingstring.Substring(0, SelectionStart - 1) & Blankchr _
                        & checkingstring.Substring(SelectionStart, checkingstring.Length - SelectionStart)
                    SelectionStart = SelectionStart - 1
                    ChkDateValue = False
                Else
                    If SelectionStart = 2 Then SelectionStart = 3
                    checkingstring = checkingstring.Substring(0, SelectionStart) _
                        & checkingstring.Substring(SelectionStart + 1, checkingstring.Length - (SelectionStart + 1))
                End If

                With sender
                    .Text = checkingstring
                    .SelectionStart = SelectionStart
                End With
            End If

        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, "ModKeyPress - ChkDateValue")
        End Try

    End Function

    ''' <summary>
    ''' Returns the error text when the date is out of range and DateErrmsg is given, otherwise an
    ''' empty string. Text that is neither 10 nor 7 characters after trimming returns Nothing
    ''' without any check.
    ''' </summary>
    Public Function Check_Date_Between(ByVal sender As Object _
                                    , ByVal checkingstring As String _
                                    , Optional ByVal DaysBeforeToDate As Integer = -1 _
                                    , Optional ByVal DaysAfterToDate As Integer = -1 _
                                    , Optional ByVal DateFormat As Enum_Text_YearFormat = Enum_Text_YearFormat.DD_MM_YYYY _
                                    , Optional DateErrmsg As String = "" _
                                    , Optional DateErrmsgTitle As String = "" _
                                    , Optional DateBeforeDate As Date = Nothing _
                                    , Optional DateAfterDate As Date = Nothing) As String


        Dim myFromdate As Long
        Dim myTodate As Long
        Dim myBudget As Long
        If Len(Trim(checkingstring)) = 10 Or Len(Trim(checkingstring)) = 7 Then
            'Blank not allowed
            If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY And Len(Trim(checkingstring)) = 10 Then
                ' Reorders dd/mm/yyyy into a yyyymmdd number so that numeric order is date order;
                ' for example, '05/03/2024' becomes 20240305.
                myFromdate = Val(Mid(checkingstring, 7, 4) & Mid(checkingstring, 4, 2) & Mid(checkingstring, 1, 2))
                ' -1 sets the lower bound to the entered date itself, so that side always passes;
                ' otherwise the lower bound is DaysBeforeToDate days before GetSqlDate.
                If DaysBeforeToDate = -1 Then
                    myTodate = myFromdate
                Else
                    myTodate = Val(Format(GetSqlDate.AddDays(-1 * DaysBeforeToDate), "yyyyMMdd"))
                End If
                ' The upper bound works the same way; DaysBeforeToDate 0 with DaysAfterToDate 30
                ' allows the GetSqlDate day through 30 days after it.
                If DaysAfterToDate = -1 Then
                    myBudget = myFromdate
                Else
                    myBudget = Val(Format(GetSqlDate.AddDays(DaysAfterToDate), "yyyyMMdd"))
                End If

                ' An explicit date replaces the computed bound, while the default Nothing, or
                ' 01/01/1900, leaves the computed bound in place.
                If DateBeforeDate <> "01/01/1900" And DateBeforeDate <> Nothing Then myTodate = Val(Format(DateBeforeDate, "yyyyMMdd"))
                If DateAfterDate <> "01/01/1900" And DateAfterDate <> Nothing Then myBudget = Val(Format(DateAfterDate, "yyyyMMdd"))
            ElseIf DateFormat = Enum_Text_YearFormat.MM_YYYY And Len(Trim(checkingstring)) = 7 Then
                ' Reduces mm/yyyy to yyyymm, so '03/2024' becomes 202403, and the bounds below use
                ' the same form.
                myFromdate = Val(Mid(checkingstring, 4, 4) & Mid(checkingstring, 1, 2))
                ' Here any negative day count drops the bound, whereas the day form tests only for
                ' -1.
                If DaysBeforeToDate < 0 Then
                    myTodate = myFromdate
                Else
                    myTodate = Val(Format(GetSqlDate.AddDays(-1 * DaysBeforeToDate), "yyyyMM"))
                End If
                If DaysAfterToDate < 0 Then
                    myBudget = myFromdate
                Else
                    myBudget = Val(Format(GetSqlDate.AddDays(DaysAfterToDate), "yyyyMM"))
                End If

                If DateBeforeDate <> "01/01/1900" And DateBeforeDate <> Nothing Then myTodate = Val(Format(DateBeforeDate, "yyyyMM"))
                If DateAfterDate <> "01/01/1900" And DateAfterDate <> Nothing Then myBudget = Val(Format(DateAfterDate, "yyyyMM"))
            End If
            ' If the format and the length disagree, neither branch ran and all three values are
            ' 0, so the test passes and an empty string is returned.
            If Not (myFromdate >= myTodate And myFromdate <= myBudget) Then
                ' Without a message, the last character of the entry is dropped from the box and
                ' the function still returns an empty string.
                If DateErrmsg = "" Then
                    checkingstring = Mid(checkingstring, 1, Len(checkingstring) - 1)
                    With sender
                        .Text = checkingstring
                    End With
                Else
                    ' '<<>>' in the message is replaced by the entered text, or, for the month
                    ' form, by a formatted month and year.
                    If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                        DateErrmsg = Replace(DateErrmsg, "<<>>", checkingstring)
                    ElseIf DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                        DateErrmsg = Replace(DateErrmsg, "<<>>", _
                        Format(Mid(checkingstring, 1, 2) & "/" & Mid(checkingstring, 4, 4), "MMM 'yyyy"))
                    End If
                    Check_Date_Between = DateErrmsg
                    Exit Function
                End If
            End If
            Check_Date_Between = ""
        Else
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Same mask handling as ChkDateValue, applied to '__:__' with the colon at index 2. The first
    ''' pair may not exceed 24 and the second may not exceed 60.
    ''' </summary>
    Public Function ChkTimeValue(ByVal sender As Object _
                         , ByVal Key As Keys _
                         , ByVal checkingstring As String) As Boolean

        Dim SelectionStart As Integer = sender.SelectionStart
        Dim myMinute As Integer
        Dim myHr As Integer
        Try

            If sender.text = String.Empty Then
                checkingstring = "__:__"
            End If

            Dim Blankchr As String = "_"
            ChkTimeValue = True

            If Key >= vbKey0 And Key <= vbKey9 Then

            ElseIf Key = vbKeyBack Then
            Else
                Beep()
                ChkTimeValue = False
                Exit Function

            End If

            If Key <> vbKeyBack Then
                If SelectionStart >= 5 Then
                    Beep()
                    ChkTimeValue = False
                    Exit Function
                End If

                Dim mychr As Integer
                ' A blank counts as 0, so '3' typed at position 0 over a blank gives 30 and is
                ' refused. Both bounds are inclusive, so 24 and 60 pass.
                If SelectionStart = 0 Then
                    mychr = 0
                    If checkingstring.Substring(SelectionStart + 1, 1) <> "_" Then
                        mychr = checkingstring.Substring(SelectionStart + 1, 1)
                    End If
                    myMinute = Chr(Key) & mychr
                ElseIf SelectionStart = 1 Then
                    mychr = 0
                    If checkingstring.Substring(0, 1) <> "_" Then mychr = checkingstring.Substring(0, 1)
                    myMinute = mychr & Chr(Key)
                End If

                If SelectionStart = 2 Then
                    SelectionStart = 3
                End If
                ' '7' typed at position 3 over a blank gives 70 and is refused.
                If SelectionStart = 3 Then
                    mychr = 0
                    If checkingstring.Substring(SelectionStart + 1, 1) <> "_" Then mychr = checkingstring.Substring(SelectionStart + 1, 1)
                    myHr = Chr(Key) & mychr
                ElseIf SelectionStart = 4 Then
                    mychr = 0
                    If checkingstring.Substring(SelectionStart - 1, 1) <> "_" Then mychr = checkingstring.Substring(SelectionStart - 1, 1)
                    myHr = mychr & Chr(Key)
                End If
                If Val(myMinute) > 24 Then
                    Beep()
                    ChkTimeValue = False
                    Exit Function
                End If
                If Val(myHr) > 60 Then
                    Beep()
                    ChkTimeValue = False
                    Exit Function
                End If
            End If

            ' Backspace at cursor 3 steps over the colon, so '12:30' becomes '1_:30' with the
            ' cursor at 1.
            If Key = vbKeyBack Then
                If SelectionStart = 0 Then
                    ChkTimeValue = False
                    Exit Function
                ElseIf SelectionStart = 3 Then
                    SelectionStart = 2
                End If
                checkingstring = checkingstring.Substring(0, SelectionStart - 1) & Blankchr _
                    & checkingstring.Substring(SelectionStart, checkingstring.Length - SelectionStart)
                SelectionStart = SelectionStart - 1
                ChkTimeValue = False
            Else
                If SelectionStart = 2 Then
                    SelectionStart = 3
                End If

                checkingstring = checkingstring.Substring(0, SelectionStart) _
                & checkingstring.Substring(SelectionStart + 1, checkingstring.Length - (SelectionStart + 1))
            End If


            With sender
                .Text = checkingstring
                .SelectionStart = SelectionStart
            End With

        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, "ModKeyPress - ChkTimeValue")
        End Try

    End Function

    ''' <summary>
    ''' Fills a 32-character mask of six four-character groups and a final pair, separated by
    ''' dashes, accepting digits and uppercase letter codes. vbKeyA to vbKeyZ are codes 65 to 90, so
    ''' lowercase codes are refused.
    ''' </summary>
    Public Function ChkSerialValue(ByVal sender As Object _
                         , ByVal Key As Keys _
                         , ByVal checkingstring As String) As Boolean

        Dim SelectionStart As Integer = sender.SelectionStart
        Try

            If sender.text = String.Empty Then
                checkingstring = "____-____-____-____-____-____-__"
            End If

            Dim Blankchr As String = "_"

            ChkSerialValue = True
            If (Key >= vbKey0 And Key <= vbKey9) Then

            ElseIf (Key >= vbKeyA And Key <= vbKeyZ) Then
            ElseIf Key = vbKeyBack Then
            Else
                Beep()
                ChkSerialValue = False
                Exit Function

            End If

            If Key <> vbKeyBack Then
                If SelectionStart >= 32 Then
                    Beep()
                    ChkSerialValue = False
                    Exit Function
                End If
            End If

            If Key = vbKeyBack Then
                ' Dashes sit at indexes 4, 9, 14, 19, 24 and 29. A cursor at a multiple of 5 is
                ' just after a dash: cursor 5 becomes 4, index 3 is blanked, and the cursor ends
                ' at 3. Position 0 is handled first because 0 Mod 5 is also 0.
                If SelectionStart = 0 Then
                    ChkSerialValue = False
                    Exit Function
                ElseIf (SelectionStart Mod 5 = 0) Then
                    SelectionStart = SelectionStart - 1
                End If
                checkingstring = checkingstring.Substring(0, SelectionStart - 1) & Blankchr _
                    & checkingstring.Substring(SelectionStart, checkingstring.Length - SelectionStart)
                SelectionStart = SelectionStart - 1
                ChkSerialValue = False
            Else
                ' A cursor on a dash moves into the next group; for example, cursor 4 becomes 5.
                If (SelectionStart + 1) Mod 5 = 0 Then
                    SelectionStart = SelectionStart + 1
                End If

                checkingstring = checkingstring.Substring(0, SelectionStart) _
                & checkingstring.Substring(SelectionStart + 1, checkingstring.Length - (SelectionStart + 1))
            End If


            With sender
                .Text = checkingstring
                .SelectionStart = SelectionStart
            End With
        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, "ModKeyPress - ChkSerialValue")
        End Try
    End Function

    ''' <summary>
    ''' Truncates toward zero: 7.75 Mod 1 is 0.75, so 7 is returned, and -7.75 Mod 1 is -0.75, so -7
    ''' is returned.
    ''' </summary>
    Public Function Get_Int_From_Double(ByVal Value_2_Int As Double) As Integer
        Try

            Dim myValue As String = CDbl(Value_2_Int) Mod 1
            myValue = CDbl(Value_2_Int) - CDbl(myValue)
            Return CInt(myValue)
        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, "ModKeyPress - Offers - Get Integer from double")
            ' A whole part outside Integer range makes CInt throw, and this fallback converts the
            ' same value, so such input still throws after the message.
            Return CInt(Value_2_Int)
        End Try
    End Function
End Module
