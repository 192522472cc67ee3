' Reconciles the rows of the sheet view Dv_Gst against the rows of the Dgv_Item grid, and writes a
' remark and a fore colour onto each grid row it can classify. Each sheet row whose column 0
' passes a digit-then-letter test is compared with every grid row. The comparison covers GSTIN,
' invoice number, invoice amount, GST percentage, taxable value and the three tax amounts. Amounts
' are compared after rounding both sides up to whole numbers, and the invoice amount also accepts
' a difference of one whole unit. The grid's Remarks cells are the only shared state: they are
' both the output and the record that the Matched skip reads back on later sheet rows and later
' runs.
Imports System.Math
Imports System.Data.OleDb

Partial Public Class FrmDistItem
    Inherits Form

#Region "Functions"
    ''' <summary>
    ''' The result is delivered through the grid's Remarks cells and row colours; the Boolean only
    ''' reports whether the whole pass finished.
    ''' </summary>
    Private Function Get_Matched_Records() As Boolean
        Try
            ' Sheet rows are read by position 0 for the GSTIN and by the column names F3, F6 and
            ' F9 to F13. Each of these is compared with the grid column for invoice number,
            ' invoice amount, percentage, taxable value, IGST, CGST and SGST respectively.
            For i As Integer = 0 To Dv_Gst.Count - 1
                ' Joining with an empty string turns a DBNull cell into text before Mid, so the
                ' two pieces are always strings, possibly shorter than two characters.
                Dim Firsttwo As String = Mid(Dv_Gst(i)(0) & "", 1, 2)
                Dim Secondtwo As String = Mid(Dv_Gst(i)(0) & "", 3, 2)

                ' The two-character strings stand where a Char is expected, so only their first
                ' characters are tested. The row goes on only when the GSTIN's first character is
                ' a digit and its third is a letter, so a value starting with a letter is skipped.
                ' And evaluates both tests.
                If Char.IsNumber(Firsttwo) And Char.IsLetter(Secondtwo) Then

                    ' Every sheet row is compared with every grid row, so a later sheet row can
                    ' overwrite the remark set by an earlier one, except a Matched row, which keeps
                    ' its match. A grid row that no branch reaches keeps whatever colour and remark
                    ' it already had.
                    For j As Integer = 0 To Dgv_Item.RowCount - 1
                        ' The remark cell serves as the loop's memory, so this test sees what
                        ' earlier sheet rows, or an earlier run, wrote there.
                        If Dgv_Item(FlexGst_Remarks, j).Value & "" = "Matched" Then Continue For
#Region "GSTNumber InvNo InvDate matched"
                        ' When the GSTIN is equal, the outcome depends next on the invoice number
                        ' in F3. When it differs, control falls to the final Else, which only
                        ' flags rows whose amounts agree.
                        If Dv_Gst(i)(0) & "" = Dgv_Item(FlexGST_GstNumber, j).Value Then
                            ' With the same GSTIN and invoice number, the amounts decide between
                            ' Matched, one specific amount remark, or Invoice Amount Mismatched.
                            If Dv_Gst(i)("F3") & "" = Dgv_Item(FlexGst_InvNo, j).Value Then
                                ' Invoice amounts are compared as whole numbers rounded up; if
                                ' that fails, the sheet amount plus one and then minus one are
                                ' tried. Example: sheet 1000.40 against grid 1001.20 gives 1001
                                ' and 1002, so this test fails, but 1001.40 rounds to 1002 and the
                                ' +1 branch runs the same checks. Val reads a blank or non-numeric
                                ' grid cell as 0.
                                If Ceiling((Dv_Gst(i)("F6"))) = Ceiling(Val(Dgv_Item(FlexGst_InvAmt, j).Value)) Then
                                    ' F9 must be non-empty and equal to the grid percentage read
                                    ' through Val. When this fails, the row is left untouched, so
                                    ' it gets neither Matched nor any mismatch remark.
                                    If Dv_Gst(i)("F9") & "" <> "" AndAlso Dv_Gst(i)("F9") & "" = Val(Dgv_Item(FlexGst_Gstperc, j).Value) Then
#Region "Taxamt Gstamt Igst Cgst Sgst Matched"
                                        ' The checks run taxable, IGST, CGST, SGST in that order,
                                        ' and the first difference picks the remark. A row with
                                        ' both a wrong taxable value and a wrong IGST is therefore
                                        ' reported only as a taxable mismatch.
                                        If Ceiling((Dv_Gst(i)("F10"))) = Ceiling(Val(Dgv_Item(FlexGst_Taxable, j).Value)) Then
                                            ' A DBNull tax amount on the sheet counts as 0, so it
                                            ' matches a grid row whose IGST reads as 0 through
                                            ' Val.
                                            If Ceiling(If(IsDBNull(Dv_Gst(i)("F11")), 0, Dv_Gst(i)("F11"))) = Ceiling(Val(Dgv_Item(FlexGst_Igst, j).Value)) Then
                                                If Ceiling(If(IsDBNull(Dv_Gst(i)("F12")), 0, Dv_Gst(i)("F12"))) = Ceiling(Val(Dgv_Item(FlexGst_Cgst, j).Value)) Then
                                                    If Ceiling(If(IsDBNull(Dv_Gst(i)("F13")), 0, Dv_Gst(i)("F13"))) = Ceiling(Val(Dgv_Item(FlexGst_Sgst, j).Value)) Then
                                                        ' Reached only when all seven checks agree; the
                                                        ' Matched remark then shields this row from every
                                                        ' later sheet row.
                                                        Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.DarkGreen
                                                        Dgv_Item(FlexGst_Remarks, j).Value = "Matched"
                                                    Else
                                                        Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.Blue
                                                        Dgv_Item(FlexGst_Remarks, j).Value = "Sgst/Cgst Amt Mismatched"
                                                    End If
                                                Else
                                                    ' When CGST differs, the row gets the Sgst/Cgst remark
                                                    ' whether SGST matches or not.
                                                    Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.Blue
                                                    Dgv_Item(FlexGst_Remarks, j).Value = "Sgst/Cgst Amt Mismatched"
                                                End If
                                            Else
                                                ' Only reached when the taxable value agreed, so an
                                                ' IGST remark implies the taxable amounts match
                                                ' after rounding.
                                                Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.FromArgb(255, 102, 0)
                                                Dgv_Item(FlexGst_Remarks, j).Value = "IGST Amount Mismatched"
                                            End If
                                        Else
                                            ' Taxable is checked before any tax amount, so a row
                                            ' with this remark may have other differences too.
                                            Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.DarkRed
                                            Dgv_Item(FlexGst_Remarks, j).Value = "Taxable Amount Mismatched"
                                        End If
#End Region
                                    End If
                                ElseIf Ceiling((Dv_Gst(i)("F6") + 1)) = Ceiling(Val(Dgv_Item(FlexGst_InvAmt, j).Value)) Then
                                    ' Same checks as the exact-amount branch; only the invoice
                                    ' amount tolerance differs, so a change to the tax tests has
                                    ' to be made in all three copies.
                                    If Dv_Gst(i)("F9") & "" <> "" AndAlso Dv_Gst(i)("F9") & "" = Val(Dgv_Item(FlexGst_Gstperc, j).Value) Then
#Region "Taxamt Gstamt Igst Cgst Sgst Matched"
                                        If Ceiling((Dv_Gst(i)("F10"))) = Ceiling(Val(Dgv_Item(FlexGst_Taxable, j).Value)) Then
                                            If Ceiling(If(IsDBNull(Dv_Gst(i)("F11")), 0, Dv_Gst(i)("F11"))) = Ceiling(Val(Dgv_Item(FlexGst_Igst, j).Value)) Then
                                                If Ceiling(If(IsDBNull(Dv_Gst(i)("F12")), 0, Dv_Gst(i)("F12"))) = Ceiling(Val(Dgv_Item(FlexGst_Cgst, j).Value)) Then
                                                    If Ceiling(If(IsDBNull(Dv_Gst(i)("F13")), 0, Dv_Gst(i)("F13"))) = Ceiling(Val(Dgv_Item(FlexGst_Sgst, j).Value)) Then
                                                        Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.DarkGreen
                                                        Dgv_Item(FlexGst_Remarks, j).Value = "Matched"
                                                    Else
                                                        Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.Blue
                                                        Dgv_Item(FlexGst_Remarks, j).Value = "Sgst/Cgst Amt Mismatched"
                                                    End If
                                                Else
                                                    Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.Blue
                                                    Dgv_Item(FlexGst_Remarks, j).Value = "Sgst/Cgst Amt Mismatched"
                                                End If
                                            Else
                                                Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.FromArgb(255, 102, 0)
                                                Dgv_Item(FlexGst_Remarks, j).Value = "IGST Amount Mismatched"
                                            End If
                                        Else
                                            Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.DarkRed
                                            Dgv_Item(FlexGst_Remarks, j).Value = "Taxable Amount Mismatched"
                                        End If
#End Region
                                    End If
                                ElseIf Ceiling((Dv_Gst(i)("F6") - 1)) = Ceiling(Val(Dgv_Item(FlexGst_InvAmt, j).Value)) Then
                                    ' Example: sheet 1001.20 rounds to 1002 against grid 1000.50
                                    ' rounding to 1001, so the exact and +1 tests fail, but
                                    ' 1000.20 rounds to 1001 and this branch applies.
                                    If Dv_Gst(i)("F9") & "" <> "" AndAlso Dv_Gst(i)("F9") & "" = Val(Dgv_Item(FlexGst_Gstperc, j).Value) Then
#Region "Taxable Gstamt Igst Cgst Sgst Matched"
                                        If Ceiling((Dv_Gst(i)("F10"))) = Ceiling(Val(Dgv_Item(FlexGst_Taxable, j).Value)) Then
                                            If Ceiling(If(IsDBNull(Dv_Gst(i)("F11")), 0, Dv_Gst(i)("F11"))) = Ceiling(Val(Dgv_Item(FlexGst_Igst, j).Value)) Then
                                                If Ceiling(If(IsDBNull(Dv_Gst(i)("F12")), 0, Dv_Gst(i)("F12"))) = Ceiling(Val(Dgv_Item(FlexGst_Cgst, j).Value)) Then
                                                    If Ceiling(If(IsDBNull(Dv_Gst(i)("F13")), 0, Dv_Gst(i)("F13"))) = Ceiling(Val(Dgv_Item(FlexGst_Sgst, j).Value)) Then
                                                        Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.DarkGreen
                                                        Dgv_Item(FlexGst_Remarks, j).Value = "Matched"
                                                    Else
                                                        Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.Blue
                                                        Dgv_Item(FlexGst_Remarks, j).Value = "Sgst/Cgst Amt Mismatched"
                                                    End If
                                                Else
                                                    Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.Blue
                                                    Dgv_Item(FlexGst_Remarks, j).Value = "Sgst/Cgst Amt Mismatched"
                                                End If
                                            Else
                                                Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.FromArgb(255, 102, 0)
                                                Dgv_Item(FlexGst_Remarks, j).Value = "IGST Amount Mismatched"
                                            End If
                                        Else
                                            Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.DarkRed
                                            Dgv_Item(FlexGst_Remarks, j).Value = "Taxable Amount Mismatched"
                                        End If
#End Region
                                    End If
                                Else
                                    ' Reached only when the rounded amounts differ by more than
                                    ' one unit; the percentage and tax amounts are not examined.
                                    Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.FromArgb(63, 84, 76)
                                    Dgv_Item(FlexGst_Remarks, j).Value = "Invoice Amount Mismatched"
                                End If

                            ElseIf Ceiling((Dv_Gst(i)("F6") + 1)) = Ceiling(Val(Dgv_Item(FlexGst_InvAmt, j).Value)) Then
                                ' The invoice number differs here while the grid amount rounds to
                                ' one unit more than the sheet's. The row is flagged as an invoice
                                ' number mistake only if the percentage agrees and the taxable
                                ' value is close; otherwise nothing is written.
                                If Dv_Gst(i)("F9") & "" <> "" AndAlso Dv_Gst(i)("F9") & "" = Val(Dgv_Item(FlexGst_Gstperc, j).Value) Then
                                    ' The +1, -1 and exact taxable tests all give the same remark,
                                    ' so together they accept a rounded taxable value within one
                                    ' unit either way. Tax amounts are not compared in this path.
                                    If Ceiling((Dv_Gst(i)("F10") + 1)) = Ceiling(Val(Dgv_Item(FlexGst_Taxable, j).Value)) Then
                                        Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.FromArgb(126, 128, 93)
                                        Dgv_Item(FlexGst_Remarks, j).Value = "Invoice Number Mismatched"
                                    ElseIf Ceiling((Dv_Gst(i)("F10") - 1)) = Ceiling(Val(Dgv_Item(FlexGst_Taxable, j).Value)) Then
                                        Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.FromArgb(126, 128, 93)
                                        Dgv_Item(FlexGst_Remarks, j).Value = "Invoice Number Mismatched"
                                    Else
                                        If Ceiling((Dv_Gst(i)("F10"))) = Ceiling(Val(Dgv_Item(FlexGst_Taxable, j).Value)) Then
                                            Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.FromArgb(126, 128, 93)
                                            Dgv_Item(FlexGst_Remarks, j).Value = "Invoice Number Mismatched"
                                        End If
                                    End If
                                End If
                            ElseIf Ceiling((Dv_Gst(i)("F6") - 1)) = Ceiling(Val(Dgv_Item(FlexGst_InvAmt, j).Value)) Then
                                ' Mirror of the +1 case, for a grid amount rounding to one unit
                                ' less than the sheet's.
                                If Dv_Gst(i)("F9") & "" <> "" AndAlso Dv_Gst(i)("F9") & "" = Val(Dgv_Item(FlexGst_Gstperc, j).Value) Then
                                    If Ceiling((Dv_Gst(i)("F10") + 1)) = Ceiling(Val(Dgv_Item(FlexGst_Taxable, j).Value)) Then
                                        Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.FromArgb(126, 128, 93)
                                        Dgv_Item(FlexGst_Remarks, j).Value = "Invoice Number Mismatched"
                                    ElseIf Ceiling((Dv_Gst(i)("F10") - 1)) = Ceiling(Val(Dgv_Item(FlexGst_Taxable, j).Value)) Then
                                        Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.FromArgb(126, 128, 93)
                                        Dgv_Item(FlexGst_Remarks, j).Value = "Invoice Number Mismatched"
                                    Else
                                        If Ceiling((Dv_Gst(i)("F10"))) = Ceiling(Val(Dgv_Item(FlexGst_Taxable, j).Value)) Then
                                            Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.FromArgb(126, 128, 93)
                                            Dgv_Item(FlexGst_Remarks, j).Value = "Invoice Number Mismatched"
                                        End If
                                    End If
                                End If
                            Else

                                ' Here the exact invoice amount is tried after the +1 and -1
                                ' cases, whereas the invoice-number-equal path tries it first.
                                ' Since the bodies are identical, the order changes no outcome.
                                If Ceiling((Dv_Gst(i)("F6"))) = Ceiling(Val(Dgv_Item(FlexGst_InvAmt, j).Value)) Then
                                    ' If the percentage or taxable value disagrees as well, the
                                    ' row keeps its earlier remark and colour.
                                    If Dv_Gst(i)("F9") & "" <> "" AndAlso Dv_Gst(i)("F9") & "" = Val(Dgv_Item(FlexGst_Gstperc, j).Value) Then
                                        If Ceiling((Dv_Gst(i)("F10") + 1)) = Ceiling(Val(Dgv_Item(FlexGst_Taxable, j).Value)) Then
                                            Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.FromArgb(126, 128, 93)
                                            Dgv_Item(FlexGst_Remarks, j).Value = "Invoice Number Mismatched"
                                        ElseIf Ceiling((Dv_Gst(i)("F10") - 1)) = Ceiling(Val(Dgv_Item(FlexGst_Taxable, j).Value)) Then
                                            Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.FromArgb(126, 128, 93)
                                            Dgv_Item(FlexGst_Remarks, j).Value = "Invoice Number Mismatched"
                                        Else
                                            If Ceiling((Dv_Gst(i)("F10"))) = Ceiling(Val(Dgv_Item(FlexGst_Taxable, j).Value)) Then
                                                Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.FromArgb(126, 128, 93)
                                                Dgv_Item(FlexGst_Remarks, j).Value = "Invoice Number Mismatched"
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        Else
                            ' With a different GSTIN, the row is marked as a GSTIN entry error
                            ' when both invoice amount and taxable value agree after rounding up.
                            ' No tolerance applies and the invoice number is not checked. A row
                            ' already marked as an amount mismatch by a sheet row with its own
                            ' GSTIN can be relabelled here by a different sheet row with equal
                            ' amounts.
                            If Ceiling((Dv_Gst(i)("F6"))) = Ceiling(Val(Dgv_Item(FlexGst_InvAmt, j).Value)) And _
                                Ceiling((Dv_Gst(i)("F10"))) = Ceiling(Val(Dgv_Item(FlexGst_Taxable, j).Value)) Then
                                Dgv_Item.Rows(j).DefaultCellStyle.ForeColor = Color.FromArgb(27, 48, 107)
                                Dgv_Item(FlexGst_Remarks, j).Value = "GSTIN Wrongly Entered"
                            End If
                        End If

#End Region


                    Next


                End If
            Next


            ' Reached only when every sheet row was compared without an exception.
            Return True
        Catch ex As Exception
            ' An exception anywhere stops both loops, and rows classified so far keep their
            ' remarks. With no Return in this block, the function yields False after the message.
            ShowErrorMsg(Me.Name, "Get_Matched_Records", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

#End Region
End Class
