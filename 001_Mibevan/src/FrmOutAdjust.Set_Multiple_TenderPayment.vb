' Splits one encoded payment string across the rows of an adjustment grid, giving each row the
' share that covers its Adjust value while the rest is carried forward as a running remainder. The
' string holds records separated by "@$^*", and each record holds fields separated by "!#%&".
' Field 2 is a type code, and field 17 minus field 33 is the record's open balance. Field 15 is a
' percentage, and field 16 is the amount derived from it. Each row's share goes into its own slot
' of Split_Paym_Result; the extra last slot holds the remainder during the run and is reset to the
' input at the end. Within a row, type-5 records are drawn on first and the other records after
' them.
Partial Public Class FrmOutAdjust
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects an "Adjust" column in Bp_Out and at least 34 fields in every record, because index
    ''' 33 is read. A shorter record, or a blank field 17 reaching CDbl, raises an exception that
    ''' ends the whole run in the Catch.
    ''' </summary>
    Private Sub Set_Multiple_TenderPayment(ByVal Bp_Out As DataGridView, ByVal Payment_Result As String)
        Try
            'I 02.03.2022
            Dim Split_Rtn_Str_Compo_Paym As Array
            Dim Split_Str_Paym As Array
            Dim Split_Rtn_Str_Compo_Paym_Cnt As Array
            Dim Split_Str_Paym_Card As Array
            Dim Return_Str_Paym As String
            Dim Return_Str_Paym_Card As String

            Dim Payed_Paym As String
            Dim Payed_Paym_Card As String

            ' Right_TotLn_Asked_Amt is the part of the current row's Adjust still to be covered;
            ' it falls as records are drawn on.
            Dim Right_TotLn_Asked_Amt, Right_Balance As Double
            Dim Right_In_Card_No_Check As Boolean
            Dim Cnt_In_Split, Iny As Integer
            ' Becomes 1 when any row has a negative Adjust, which makes the outer loop run a
            ' second pass.
            Dim Cnt_Minus As Integer = 0
            With Bp_Out
                ' ReDim without Preserve discards earlier contents. The array ends with RowCount +
                ' 1 empty slots: one per row plus the remainder slot at index RowCount.
                ReDim Split_Paym_Result(0)
                ReDim Split_Paym_Result(.RowCount)
                Split_Paym_Result(.RowCount) = Payment_Result
                For Cnt_In_Split = 0 To .RowCount - 1
                    ' With Adjust values 10, -5 and 20, Cnt_Minus ends as 1.
                    If Val(.Item("Adjust", Cnt_In_Split).Value) < 0 Then Cnt_Minus = 1
                Next
                For Cnt_Card_Paym As Integer = 0 To Cnt_Minus
                    For Cnt_In_Split = 0 To .RowCount - 1
                        ' When a negative row exists, pass 0 handles only rows with Adjust <= 0
                        ' and pass 1 only rows with Adjust > 0. All non-positive rows are
                        ' therefore settled against the remainder before any positive row.
                        If Cnt_Card_Paym = 0 And Cnt_Minus = 1 And Val(.Item("Adjust", Cnt_In_Split).Value) > 0 Then Continue For
                        If Cnt_Card_Paym = 1 And Cnt_Minus = 1 And Val(.Item("Adjust", Cnt_In_Split).Value) <= 0 Then Continue For
                        ' The row slot first gets a copy of the remainder. The copy is split at
                        ' the next lines as the template for the row's share records and is
                        ' overwritten before the row ends.
                        Split_Paym_Result(Cnt_In_Split) = Split_Paym_Result(.RowCount)
                        Split_Rtn_Str_Compo_Paym = Split(Split_Paym_Result(.RowCount), "@$^*")
                        Split_Rtn_Str_Compo_Paym_Cnt = Split(Split_Paym_Result(Cnt_In_Split), "@$^*")
                        Return_Str_Paym = ""
                        Return_Str_Paym_Card = ""
                        Right_TotLn_Asked_Amt = Val(.Item("Adjust", Cnt_In_Split).Value)
                        Payed_Paym = ""
                        Payed_Paym_Card = ""
                        For Loop_Payment As Integer = 0 To UBound(Split_Rtn_Str_Compo_Paym)
                            Split_Str_Paym = Split(Split_Rtn_Str_Compo_Paym(Loop_Payment), "!#%&")
                            Split_Str_Paym_Card = Split(Split_Rtn_Str_Compo_Paym_Cnt(Loop_Payment), "!#%&")
                            If Val(Split_Str_Paym(2)) = 5 Then
                                ' Balance is field 17 minus field 33. For example, 100 and 20 give
                                ' 80.
                                Right_Balance = Val(Split_Str_Paym(17)) - Val(Split_Str_Paym(33))
                                Right_In_Card_No_Check = False
                                If Val(Right_Balance) > 0 Then
                                    ' Partial take, used only while asked is positive and below
                                    ' the balance. It is skipped when the remainder holds one
                                    ' record and this is the last row. Example: balance 100 and
                                    ' asked 30 leave remainder field 17 at 70, set the share's
                                    ' fields 17 and 1 to 30, and set asked to 0.
                                    If (UBound(Split_Rtn_Str_Compo_Paym) <> 0 Or Cnt_In_Split <> .RowCount - 1) And Val(Right_TotLn_Asked_Amt) > 0 And Val(Right_TotLn_Asked_Amt) < Val(Right_Balance) Then
                                        Right_In_Card_No_Check = True
                                        Split_Str_Paym(17) = CDbl(Split_Str_Paym(17)) - Right_TotLn_Asked_Amt
                                        Split_Str_Paym_Card(17) = Right_TotLn_Asked_Amt
                                        Split_Str_Paym_Card(1) = Split_Str_Paym_Card(17)
                                        Split_Str_Paym_Card(33) = 0
                                        Right_TotLn_Asked_Amt = 0
                                        If Val(Split_Str_Paym(15)) <> 0 Then
                                            ' The share's derived amount is its field 17 times
                                            ' field 15 percent, rounded to 2 places. For example,
                                            ' 30 at 2 gives 0.6. That amount is taken off the
                                            ' remainder's field 16.
                                            Split_Str_Paym_Card(16) = Math.Round(Val(Split_Str_Paym_Card(17)) * (Val(Split_Str_Paym_Card(15)) / 100), 2)
                                            ' A blank field 16 becomes 0 here, since CDbl cannot
                                            ' convert an empty string.
                                            If Split_Str_Paym(16) = "" Then Split_Str_Paym(16) = 0
                                            Split_Str_Paym(16) = CDbl(Split_Str_Paym(16)) - CDbl(Split_Str_Paym_Card(16))
                                            If Val(Split_Str_Paym(2)) = 4 Then
                                                Split_Str_Paym_Card(17) = CDbl(Split_Str_Paym_Card(17)) + Split_Str_Paym_Card(16)
                                                Split_Str_Paym_Card(1) = Split_Str_Paym_Card(17)
                                            ElseIf Val(Split_Str_Paym(2)) = 10 Then
                                                Split_Str_Paym_Card(17) = CDbl(Split_Str_Paym_Card(17)) + Split_Str_Paym_Card(16)
                                                Split_Str_Paym_Card(1) = Split_Str_Paym_Card(17)
                                            ElseIf Val(Split_Str_Paym(2)) = 5 Then
                                                ' For type 5 the derived amount is added back to
                                                ' asked, so the row still needs it covered. In the
                                                ' example, asked goes from 0 to 0.6.
                                                Right_TotLn_Asked_Amt = Right_TotLn_Asked_Amt + CDbl(Split_Str_Paym_Card(16))
                                            End If
                                        End If
                                    End If
                                    ' And binds tighter than Or. The test is therefore (single
                                    ' record and last row) or (positive balance and asked at least
                                    ' the balance). In the first case the last row takes the
                                    ' record whatever asked is. Example: asked 150 and balance 100
                                    ' leave asked at 50 for later records.
                                    If UBound(Split_Rtn_Str_Compo_Paym) = 0 And Cnt_In_Split = .RowCount - 1 Or Val(Right_Balance) > 0 And Val(Right_TotLn_Asked_Amt) >= Val(Right_Balance) Then
                                        Right_In_Card_No_Check = True
                                        Right_TotLn_Asked_Amt = Right_TotLn_Asked_Amt - Right_Balance
                                        ' The share takes all of field 17, although only the
                                        ' balance (17 minus 33) was taken off asked.
                                        Split_Str_Paym_Card(17) = Split_Str_Paym(17)
                                        Split_Str_Paym_Card(1) = Split_Str_Paym_Card(17)
                                        Split_Str_Paym(17) = 0
                                        If Val(Split_Str_Paym(15)) <> 0 Then
                                            Split_Str_Paym_Card(16) = Math.Round(Val(Split_Str_Paym_Card(17)) * (Val(Split_Str_Paym_Card(15)) / 100), 2)
                                            If Split_Str_Paym(16) = "" Then Split_Str_Paym(16) = 0
                                            Split_Str_Paym(16) = CDbl(Split_Str_Paym(16)) - CDbl(Split_Str_Paym_Card(16))
                                            If Val(Split_Str_Paym(2)) = 4 Then
                                                Split_Str_Paym_Card(1) = CDbl(Split_Str_Paym_Card(17)) + Split_Str_Paym_Card(16)
                                            ElseIf Val(Split_Str_Paym(2)) = 10 Then
                                                Split_Str_Paym_Card(1) = CDbl(Split_Str_Paym_Card(17)) + Split_Str_Paym_Card(16)
                                            End If
                                            If Val(Split_Str_Paym(2)) = 5 Then
                                                Right_TotLn_Asked_Amt = Right_TotLn_Asked_Amt + CDbl(Split_Str_Paym_Card(16))
                                            End If
                                        End If
                                    End If
                                    Payed_Paym = ""
                                    Payed_Paym_Card = ""
                                    ' Both arrays are rejoined field by field, so the share keeps
                                    ' the remainder record's field layout.
                                    For Iny = 0 To UBound(Split_Str_Paym)
                                        If Trim(Payed_Paym) <> "" Then
                                            Payed_Paym = Payed_Paym & "!#%&"
                                            Payed_Paym_Card = Payed_Paym_Card & "!#%&"
                                        End If
                                        Payed_Paym = Payed_Paym & Split_Str_Paym(Iny)
                                        Payed_Paym_Card = Payed_Paym_Card & Split_Str_Paym_Card(Iny)
                                    Next Iny
                                    ' If nothing was taken from this record, it yields no share
                                    ' record and stays only in the remainder.
                                    If Right_In_Card_No_Check = False Then
                                        Payed_Paym_Card = ""
                                    End If
                                Else
                                    ' A type-5 record with no positive balance passes into the
                                    ' remainder unchanged.
                                    Payed_Paym = ""
                                    Payed_Paym_Card = ""
                                    For Iny = 0 To UBound(Split_Str_Paym)
                                        If Trim(Payed_Paym) <> "" Then Payed_Paym = Payed_Paym & "!#%&"
                                        Payed_Paym = Payed_Paym & Split_Str_Paym(Iny)
                                    Next Iny
                                End If
                            Else
                                ' Handle if its Not Debit Card for Split 
                                Payed_Paym = ""
                                ' Records of other types are copied unchanged in this pass; the
                                ' second pass below allocates them.
                                Payed_Paym_Card = ""
                                For Iny = 0 To UBound(Split_Str_Paym)
                                    If Trim(Payed_Paym) <> "" Then Payed_Paym = Payed_Paym & "!#%&"
                                    Payed_Paym = Payed_Paym & Split_Str_Paym(Iny)
                                Next Iny
                            End If
                            ' Remainder records are rejoined with the record separator. Share
                            ' records are collected the same way in Return_Str_Paym_Card.
                            If Payed_Paym <> "" Then
                                If Trim(Return_Str_Paym) <> "" Then Return_Str_Paym = Return_Str_Paym & "@$^*"
                                Return_Str_Paym = Return_Str_Paym & Payed_Paym
                            End If
                            If Payed_Paym_Card <> "" Then
                                If Trim(Return_Str_Paym_Card) <> "" Then Return_Str_Paym_Card = Return_Str_Paym_Card & "@$^*"
                                Return_Str_Paym_Card = Return_Str_Paym_Card & Payed_Paym_Card
                            End If
                        Next Loop_Payment
                        ' The remainder is committed before the second pass, so that pass sees the
                        ' type-5 reductions.
                        Split_Paym_Result(.RowCount) = Return_Str_Paym
                        Split_Rtn_Str_Compo_Paym = Split(Split_Paym_Result(.RowCount), "@$^*") 'I/O 12.05.2022 
                        Split_Str_Paym = Split(Split_Rtn_Str_Compo_Paym(0), "!#%&") 'I/O 12.05.2022 
                        ' If the remainder is a single type-5 record, the second pass is skipped,
                        ' and Return_Str_Paym already holds that remainder.
                        If UBound(Split_Rtn_Str_Compo_Paym) = 0 And Val(Split_Str_Paym(2)) = 5 Then
                        Else
                            ' Only the remainder string is restarted. Type-5 share records already
                            ' in Return_Str_Paym_Card stay in front of the shares added below.
                            Return_Str_Paym = ""
                            For Loop_Payment As Integer = 0 To UBound(Split_Rtn_Str_Compo_Paym)
                                Split_Str_Paym = Split(Split_Rtn_Str_Compo_Paym(Loop_Payment), "!#%&")
                                ' The share template still comes from the records as they stood
                                ' before the first pass. Records are matched by position.
                                Split_Str_Paym_Card = Split(Split_Rtn_Str_Compo_Paym_Cnt(Loop_Payment), "!#%&")
                                If Val(Split_Str_Paym(2)) <> 5 Then 'I/O 12.05.2022 
                                    Right_Balance = Val(Split_Str_Paym(17)) - Val(Split_Str_Paym(33))
                                    Right_In_Card_No_Check = False
                                    ' The test reduces to asked <> 0, so a negative asked also
                                    ' passes. Example: field 17 of 100, field 33 of 0 and asked of
                                    ' -20 raise the remainder's field 17 to 120 and give the share
                                    ' -20.
                                    If (Val(Right_TotLn_Asked_Amt) > 0 Or Val(Right_TotLn_Asked_Amt) <> 0) And Val(Right_TotLn_Asked_Amt) < Val(Right_Balance) Then
                                        Right_In_Card_No_Check = True
                                        Split_Str_Paym(17) = CDbl(Split_Str_Paym(17)) - Right_TotLn_Asked_Amt
                                        Split_Str_Paym_Card(17) = Right_TotLn_Asked_Amt
                                        Split_Str_Paym_Card(1) = Split_Str_Paym_Card(17)
                                        Split_Str_Paym_Card(33) = 0
                                        Right_TotLn_Asked_Amt = 0
                                    End If
                                    ' Full take: the whole field 17 moves to the share, and the
                                    ' remainder's fields 17 and 33 both become 0.
                                    If Val(Right_Balance) > 0 And Val(Right_TotLn_Asked_Amt) >= Val(Right_Balance) Then
                                        Right_In_Card_No_Check = True
                                        Right_TotLn_Asked_Amt = Right_TotLn_Asked_Amt - Right_Balance
                                        Split_Str_Paym_Card(17) = Split_Str_Paym(17)
                                        Split_Str_Paym_Card(1) = Split_Str_Paym_Card(17)
                                        Split_Str_Paym(17) = 0
                                        Split_Str_Paym(33) = 0
                                    End If
                                    ' The derived amount is computed only when this record gave
                                    ' something to the row. For types 4 and 10 it is added into
                                    ' the share's field 1, while field 17 stays the base amount.
                                    If Val(Split_Str_Paym(15)) <> 0 And Right_In_Card_No_Check Then
                                        Split_Str_Paym_Card(16) = Math.Round(Val(Split_Str_Paym_Card(17)) * (Val(Split_Str_Paym_Card(15)) / 100), 2)
                                        If Split_Str_Paym(16) = "" Then Split_Str_Paym(16) = 0
                                        Split_Str_Paym(16) = CDbl(Split_Str_Paym(16)) - CDbl(Split_Str_Paym_Card(16))
                                        If Val(Split_Str_Paym(2)) = 4 Then
                                            Split_Str_Paym_Card(1) = CDbl(Split_Str_Paym_Card(17)) + Split_Str_Paym_Card(16)
                                        ElseIf Val(Split_Str_Paym(2)) = 10 Then
                                            Split_Str_Paym_Card(1) = CDbl(Split_Str_Paym_Card(17)) + Split_Str_Paym_Card(16)
                                        ElseIf Val(Split_Str_Paym(2)) = 5 Then
                                            Right_TotLn_Asked_Amt = Right_TotLn_Asked_Amt + CDbl(Split_Str_Paym_Card(16))
                                        End If
                                    End If
                                    Payed_Paym = ""
                                    Payed_Paym_Card = ""
                                    For Iny = 0 To UBound(Split_Str_Paym)
                                        If Trim(Payed_Paym) <> "" Then
                                            Payed_Paym = Payed_Paym & "!#%&"
                                            Payed_Paym_Card = Payed_Paym_Card & "!#%&"
                                        End If
                                        Payed_Paym = Payed_Paym & Split_Str_Paym(Iny)
                                        Payed_Paym_Card = Payed_Paym_Card & Split_Str_Paym_Card(Iny)
                                    Next Iny
                                    ' A record that gave nothing keeps its place in the remainder
                                    ' but adds no share record.
                                    If Right_In_Card_No_Check = False Then
                                        Payed_Paym_Card = ""
                                    End If
                                Else
                                    Payed_Paym = ""
                                    Payed_Paym_Card = ""
                                    For Iny = 0 To UBound(Split_Str_Paym)
                                        If Trim(Payed_Paym) <> "" Then Payed_Paym = Payed_Paym & "!#%&"
                                        Payed_Paym = Payed_Paym & Split_Str_Paym(Iny)
                                    Next Iny
                                End If
                                If Payed_Paym <> "" Then
                                    If Trim(Return_Str_Paym) <> "" Then Return_Str_Paym = Return_Str_Paym & "@$^*"
                                    Return_Str_Paym = Return_Str_Paym & Payed_Paym
                                End If
                                If Payed_Paym_Card <> "" Then
                                    If Trim(Return_Str_Paym_Card) <> "" Then Return_Str_Paym_Card = Return_Str_Paym_Card & "@$^*"
                                    Return_Str_Paym_Card = Return_Str_Paym_Card & Payed_Paym_Card
                                End If
                            Next Loop_Payment
                        End If
                        ' The reduced remainder becomes the input for the next row, and the row
                        ' slot gets the share records gathered from both passes.
                        Split_Paym_Result(.RowCount) = Return_Str_Paym
                        Split_Paym_Result(Cnt_In_Split) = Return_Str_Paym_Card
                        ' A row with no share record and an Adjust of zero or below gets a single
                        ' cash record. The amounts in fields 1 and 17 of that record are 0, and
                        ' its type field 2 is 1.
                        If Val(.Item("Adjust", Cnt_In_Split).Value) = 0 And Return_Str_Paym_Card = "" Then
                            Split_Paym_Result(Cnt_In_Split) = "A. Cash!#%&" & 0 & "!#%&1!#%&" & "1" & "0000001!#%&1!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&!#%&!#%&!#%&!#%&!#%&!#%&" & 0 & "!#%&!#%&1!#%&0!#%&0!#%&!#%&!#%&!#%&!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&1!#%&0!#%&0!#%&"
                        ElseIf Val(.Item("Adjust", Cnt_In_Split).Value) < 0 And Return_Str_Paym_Card = "" Then
                            Split_Paym_Result(Cnt_In_Split) = "A. Cash!#%&" & 0 & "!#%&1!#%&" & "1" & "0000001!#%&1!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&!#%&!#%&!#%&!#%&!#%&!#%&" & 0 & "!#%&!#%&1!#%&0!#%&0!#%&!#%&!#%&!#%&!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&1!#%&0!#%&0!#%&"
                        ElseIf Val(Split(Split_Paym_Result(.RowCount), "!#%&").ToArray()(1)) = 0 And Return_Str_Paym_Card = "" Then
                            If Val(.Item("Adjust", Cnt_In_Split).Value) <> 0 Then
                                Split_Paym_Result(Cnt_In_Split) = "A. Cash!#%&" & Val(.Item("Adjust", Cnt_In_Split).Value) & "!#%&1!#%&" & "1" & "0000001!#%&1!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&!#%&!#%&!#%&!#%&!#%&!#%&" & Val(.Item("Adjust", Cnt_In_Split).Value) & "!#%&!#%&1!#%&0!#%&0!#%&!#%&!#%&!#%&!#%&0!#%&0!#%&0!#%&0!#%&0!#%&!#%&1!#%&0!#%&0!#%&"
                            End If
                        End If
                    Next Cnt_In_Split
                Next Cnt_Card_Paym
                ' Once every row is handled, the last slot holds the original input again and the
                ' row slots hold the shares. The intermediate remainder is dropped.
                Split_Paym_Result(.RowCount) = Payment_Result
            End With
            'F 02.03.2022
        Catch ex As Exception
            ' Error handling only reports the exception. Row slots filled before the failure are
            ' kept, and the last slot keeps whatever remainder it held.
            ShowErrorMsg(Me.Name, "Set_Multiple_TenderPayment", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
