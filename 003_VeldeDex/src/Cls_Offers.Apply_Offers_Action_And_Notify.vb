' Applies a promotion's benefit across the bill rows of a DataView, adds grid rows for items an
' offer brings in, and tells the cashier about bill-amount offers that are close.
' Apply_Offers_Action spends a remaining offer quantity over the rows in view order. For each row
' it raises Offer_Apply and writes a "!#%&"-delimited record into that row's Offer_Details cell in
' Prop_Bp_Item. LoadMissed_List parses an "@$^*"-separated list of item records, loads each item
' into the first blank-named grid row through Offer_Apply, then sets its quantity, rate and
' Offer_Details. Show_Notify_Offer queries active bill offers whose notify amount the bill has
' reached but whose start amount it has not, keeps those Check_Offer_Eligible accepts, and shows
' them in one message.
Partial Public Class Cls_Offers

    ''' <summary>
    ''' Promotion_Offer_Qty is spent row by row. A row that fits in what is left gets its full
    ''' benefit, and the first row that does not fit gets the remainder. LastRowno is ByRef, so the
    ''' caller sees the row count after any split.
    ''' </summary>
    Private Sub Apply_Offers_Action(ByVal OfferId As Long, ByVal Tmp_Dv As DataView, ByVal OfferType As Integer, ByRef LastRowno As Integer,
                                    ByVal Promotion_Value As Double, ByVal Offer_Extra_condition As Integer, ByVal Promotion_Offer_Qty As Double, ByVal Offer_Avail_Qty As Double, ByVal Offer_Family_Type As String)
        Try

            ' The starting quantity is kept as the divisor for proportional shares while
            ' Promotion_Offer_Qty shrinks. Example: quantity 4 and value 100 give a row of qty 2 a
            ' share of 2/4*100 = 50.
            Dim OfferQtyBy1 As Double = Promotion_Offer_Qty
            Dim GetItemQty As Double

            Dim OfferAmt As Double

            For i As Integer = 0 To Tmp_Dv.Count - 1

                ' Appending "" turns DBNull into an empty string, which Val reads as 0.
                GetItemQty = Val(Tmp_Dv.Item(i)("Tran_Proc_Qty") & "")

                ' When OfferType is 9, rows are measured by Tran_Proc_Vol instead of
                ' Tran_Proc_Qty.
                If OfferType = 9 Then
                    GetItemQty = Val(Tmp_Dv.Item(i)("Tran_Proc_Vol") & "")
                End If

                OfferAmt = 0

                ' Once the quantity is fully spent, the remaining rows are left untouched.
                If Promotion_Offer_Qty = 0 Then
                    Exit For
                End If

                ' Whole-row case: the row's measure fits in what is left, so the measure is
                ' subtracted afterwards. Example: with 5 left, a row of 3 is covered and 2 remain.
                If Promotion_Offer_Qty >= GetItemQty Then

                    With Prop_Bp_Item

                        If OfferType = Cls_Offer_Type.m_Free_Item Then

                            ' Tran_Proc_Sno is one-based, so subtracting 1 gives the grid row
                            ' index used throughout.
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Promotion_Value, 0)
                            OfferAmt = Promotion_Value

                        ElseIf OfferType = Cls_Offer_Type.m_Amt_Perc_Off Then
                            ' The row's share is its quantity over the starting offer quantity,
                            ' times the promotion value.
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val(Tmp_Dv.Item(i)("Tran_Proc_Qty") & "") / OfferQtyBy1 * Promotion_Value, 0)
                            OfferAmt = Val(Tmp_Dv.Item(i)("Tran_Proc_Qty") & "") / OfferQtyBy1 * Promotion_Value

                        ElseIf OfferType = Cls_Offer_Type.m_Rate_Edit Then
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val(Tmp_Dv.Item(i)("Tran_Proc_Qty") & ""), 0)
                            OfferAmt = Val(Tmp_Dv.Item(i)("Tran_Proc_Qty") & "")

                        ElseIf OfferType = Cls_Offer_Type.m_SpecialRate Then
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val(Promotion_Value), 0)
                            OfferAmt = Promotion_Value

                        ElseIf OfferType = Cls_Offer_Type.m_Value_Perc_Off Then
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val(Tmp_Dv.Item(i)("Tran_Proc_Qty") & "") / OfferQtyBy1 * Promotion_Value, 0)
                            OfferAmt = Val(Tmp_Dv.Item(i)("Tran_Proc_Qty") & "") / OfferQtyBy1 * Promotion_Value

                        ElseIf OfferType = Cls_Offer_Type.m_Volume_Perc_Off Then
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val(Tmp_Dv.Item(i)("Tran_Proc_Vol") & "") / OfferQtyBy1 * Promotion_Value, 0)
                            OfferAmt = Val(Tmp_Dv.Item(i)("Tran_Proc_Vol") & "") / OfferQtyBy1 * Promotion_Value

                        ElseIf OfferType = Cls_Offer_Type.m_Free_Free Then
                            ' m_Free_Free and m_Free_Slab raise the event but leave OfferAmt at 0,
                            ' so their Offer_Details record carries 0.
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val(Promotion_Value), 0)

                        ElseIf OfferType = Cls_Offer_Type.m_Free_Slab Then
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val(Promotion_Value), 0)

                        ElseIf OfferType = Cls_Offer_Type.m_Slab_Rate_Edit Then
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val(Tmp_Dv.Item(i)("Tran_Proc_Qty") & "") / OfferQtyBy1 * Promotion_Value, 0)
                            OfferAmt = Val(Tmp_Dv.Item(i)("Tran_Proc_Qty") & "") / OfferQtyBy1 * Promotion_Value
                        End If

                        ' The record holds offer id, serial, offer type and amount in that order,
                        ' and it replaces whatever the cell held before.
                        .Item("Offer_Details", CInt(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1)).Value = OfferId & "!#%&" & Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") & "!#%&" & OfferType & "!#%&" & OfferAmt

                        ' RATION offers get one more "<<RATION>>" segment after the amount.
                        If Offer_Family_Type = "RATION" Then
                            .Item("Offer_Details", CInt(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1)).Value &= "!#%&<<RATION>>"
                        End If

                        Promotion_Offer_Qty = Promotion_Offer_Qty - GetItemQty

                    End With

                ElseIf Promotion_Offer_Qty <= GetItemQty Then

                    ' Partial-row case: the first branch already took remainders equal to the row,
                    ' so here the remainder is smaller. Example: with 2 left and a row of 5, the
                    ' benefit covers 2 and the quantity drops to 0.
                    With Prop_Bp_Item

                        ' m_Volume_Perc_Off rows are not split. They raise no -99 or -98 event and
                        ' leave LastRowno unchanged.
                        If OfferType = Cls_Offer_Type.m_Volume_Perc_Off Then

                        Else
                            ' The -99 event carries the remaining quantity and LastRowno before
                            ' the benefit event. The -98 event after it carries the same pair.
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, -99, Val(Promotion_Offer_Qty), LastRowno)
                        End If

                        If OfferType = Cls_Offer_Type.m_Free_Item Then
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val(Promotion_Value), 0)
                            OfferAmt = Promotion_Value

                        ElseIf OfferType = Cls_Offer_Type.m_Amt_Perc_Off Then
                            ' The share uses the remainder, not the row quantity. Example: 2 left
                            ' of a starting 4 at value 100 gives 50.
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val((Promotion_Offer_Qty / OfferQtyBy1) * Promotion_Value), 0)
                            OfferAmt = (Promotion_Offer_Qty / OfferQtyBy1) * Promotion_Value

                        ElseIf OfferType = Cls_Offer_Type.m_Rate_Edit Then
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val(Promotion_Offer_Qty), 0)
                            OfferAmt = Promotion_Offer_Qty

                        ElseIf OfferType = Cls_Offer_Type.m_SpecialRate Then
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val(Promotion_Value), 0)
                            OfferAmt = Promotion_Value

                        ElseIf OfferType = Cls_Offer_Type.m_Value_Perc_Off Then
                            ' In this partial case m_Value_Perc_Off passes the full
                            ' Promotion_Value, whereas the whole-row branch prorates it.
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val(Promotion_Value), 0)
                            OfferAmt = Promotion_Value

                        ElseIf OfferType = Cls_Offer_Type.m_Volume_Perc_Off Then
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val((Promotion_Offer_Qty / OfferQtyBy1) * Promotion_Value), 0)
                            OfferAmt = (Promotion_Offer_Qty / OfferQtyBy1) * Promotion_Value

                        ElseIf OfferType = Cls_Offer_Type.m_Free_Free Then
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val(Promotion_Value), 0)

                        ElseIf OfferType = Cls_Offer_Type.m_Free_Slab Then
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val(Promotion_Value), 0)

                        ElseIf OfferType = Cls_Offer_Type.m_Slab_Rate_Edit Then
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, OfferType, Val(Promotion_Value), 0)
                            OfferAmt = Promotion_Value

                        End If

                        ' This uses the same record layout as the whole-row branch, so readers of
                        ' Offer_Details need not tell the two cases apart.
                        .Item("Offer_Details", CInt(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1)).Value = OfferId & "!#%&" & Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") & "!#%&" & OfferType & "!#%&" & OfferAmt

                        If Offer_Family_Type = "RATION" Then
                            .Item("Offer_Details", CInt(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1)).Value &= "!#%&<<RATION>>"
                        End If


                        If OfferType = Cls_Offer_Type.m_Volume_Perc_Off Then

                        Else
                            RaiseEvent Offer_Apply(Val(Tmp_Dv.Item(i)("Tran_Proc_Sno") & "") - 1, -98, Val(Promotion_Offer_Qty), LastRowno)
                        End If

                        ' Zeroing the remainder makes the next pass leave the loop at the zero
                        ' check.
                        Promotion_Offer_Qty = 0

                    End With

                    If OfferType = Cls_Offer_Type.m_Volume_Perc_Off Then

                    Else
                        ' The row count grows by one, and row index LastRowno-1 is numbered
                        ' one-based. Example: 7 becomes 8, and row index 7 gets Sno 8.
                        LastRowno = LastRowno + 1
                        Prop_Bp_Item.Item("Sno", LastRowno - 1).Value = LastRowno
                    End If

                End If

            Next

        Catch ex As Exception
            ' The error is shown and the method returns. Events already raised and cells already
            ' written stay in place.
            Mod_Message.Bp_Confirm(ex.Message, "Offers - Apply_Offers_Action", MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Records are separated by "@$^*" and fields by "!#%&amp;". The fields are item code,
    ''' quantity, offer id, serial and, for special rates, the rate at index 4.
    ''' </summary>
    Private Sub LoadMissed_List(ByVal Missing_List As String, ByVal Get_Confirm_From_User_for_FreeIems As Boolean, Optional Apply_SpecialRate As Boolean = False)
        Try

            Dim EachItem_List As Array
            Dim Each_Item_Det_List As Object
            Dim A As Integer
            Dim Sql_Qry As String = ""

            Dim Miss_list As String

            Dim Tmp_Missing_List As String

            Dim GetAddedRowNo As Integer


            EachItem_List = Split(Missing_List, "@$^*")

            Sql_Qry = ""
            For A = 0 To UBound(EachItem_List)

                Each_Item_Det_List = Split(EachItem_List(A), "!#%&")

                If Sql_Qry <> "" Then
                    Sql_Qry = Sql_Qry & " union "
                End If

                Sql_Qry = Sql_Qry & "Select Item_Code, Item_Name, " &
                                    Each_Item_Det_List(1) & " Qty, " & Each_Item_Det_List(2) & " OfferId, " & Each_Item_Det_List(3) & " Sno" &
                                    " from Item_Head with (nolock) where Item_Code = " & Each_Item_Det_List(0)

            Next

            Tmp_Missing_List = ""

            ' When user confirmation is requested, Tmp_Missing_List stays empty, so no rows are
            ' added here.
            If Get_Confirm_From_User_for_FreeIems = True Then
            Else
                ' Need to add the Item qty "Union" to the main GridView after collecting from User.
                Tmp_Missing_List = Missing_List
            End If

            If Tmp_Missing_List <> "" Then

                With Prop_Bp_Item

                    ' This looks for the first row with a blank Name. If none is found,
                    ' GetAddedRowNo stays 0.
                    For A = 0 To .RowCount - 1
                        If Trim(.Item("Name", A).Value) = "" Then
                            GetAddedRowNo = A
                            Exit For
                        End If
                    Next

                    EachItem_List = Split(Tmp_Missing_List, "@$^*")

                    For A = 0 To UBound(EachItem_List)

                        Each_Item_Det_List = Split(EachItem_List(A), "!#%&")

                        ' The -100 event asks the handler to load the item code into the target
                        ' row. Success is judged by reading Name back afterwards.
                        RaiseEvent Offer_Apply(0, -100, Each_Item_Det_List(0), GetAddedRowNo)

                        ' A still-blank Name means the item was not loaded. The row number does
                        ' not advance, so the next record retries the same row.
                        If Trim(.Item("Name", GetAddedRowNo).Value) = "" Then
                            Mod_Message.Bp_Confirm("Offer not applied for the Item code : " & Each_Item_Det_List(0), "Offer not Applied", MessageBoxIcon.Warning)
                        Else

                            .Item("Qty", GetAddedRowNo).Value = Each_Item_Det_List(1)


                            If Apply_SpecialRate = True Then
                                ' With Apply_SpecialRate, field 4 goes as the special rate.
                                ' Otherwise the quantity field goes with m_Rate_Edit.
                                RaiseEvent Offer_Apply(GetAddedRowNo, Cls_Offer_Type.m_SpecialRate, Each_Item_Det_List(4), 0)
                            Else
                                RaiseEvent Offer_Apply(GetAddedRowNo, Cls_Offer_Type.m_Rate_Edit, Each_Item_Det_List(1), 0)
                            End If

                            ' This record has five fields, ending in 0, and always names
                            ' m_Rate_Edit as the type, even under a special rate.
                            .Item("Offer_Details", GetAddedRowNo).Value = Each_Item_Det_List(2) & "!#%&" & Each_Item_Det_List(3) & "!#%&" & Cls_Offer_Type.m_Rate_Edit & "!#%&" & Each_Item_Det_List(1) & "!#%&" & 0

                            ' Rows only reach this point when the flag is False, so every added
                            ' row gets the "<<FREE>>" segment.
                            If Get_Confirm_From_User_for_FreeIems = False Then
                                .Item("Offer_Details", GetAddedRowNo).Value &= "!#%&<<FREE>>"
                            End If

                            ' Moves to the next row and numbers it one-based. Example: after
                            ' filling index 3, index 4 gets Sno 5.
                            GetAddedRowNo = GetAddedRowNo + 1
                            .Item("Sno", GetAddedRowNo).Value = GetAddedRowNo + 1

                        End If
                    Next

                End With

            End If

        Catch ex As Exception
            Mod_Message.Bp_Confirm(ex.Message, "Offers - LoadMissed_List", MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Codes arrive either as "&lt;&lt;a&gt;&gt;&lt;&lt;b&gt;&gt;" markers or as a comma list, and
    ''' both end up as a comma list.
    ''' </summary>
    Private Sub Show_Notify_Offer(ByVal Offer_List_Code As String)
        Dim A As Integer
        Dim Dv_Offer_Notify As New DataView

        Dim Tmp_Offer_List_Code As String = Offer_List_Code

        Dim Final_Text As String = ""

        Try

            ' Example: "<<12>><<7>>" becomes "12,7" after the three replacements.
            Tmp_Offer_List_Code = Replace(Tmp_Offer_List_Code, ">><<", ",")
            Tmp_Offer_List_Code = Replace(Tmp_Offer_List_Code, "<<", "")
            Tmp_Offer_List_Code = Replace(Tmp_Offer_List_Code, ">>", "")

            SqlQry = " select Off_Head_Code, Off_Head_name,"
            SqlQry += " Off_Bill_start_amount, Off_Bill_end_amount, Off_Bill_notify_amount"

            SqlQry += " From " & Mast_Offer_Bill

            SqlQry += " inner join " & Mast_Offer_Head & " on Off_Head_Code = Off_Bill_offer_Code"

            SqlQry += " where Off_Head_status = 1"

            SqlQry += " and Off_Bill_notify_amount > 0 "

            ' The bill amount is embedded as a number through Val. The offer qualifies for notice
            ' once the bill reaches Off_Bill_notify_amount.
            SqlQry += " and " & Val(Prop_Bill_Amount) & " >= Off_Bill_notify_amount"

            ' When the start amount is 0, this compares the bill with itself and is false, so
            ' offers without a start amount are never notified.
            SqlQry += " and " & Val(Prop_Bill_Amount) & " <  case when Off_Bill_start_amount = 0 then " &
                        Val(Prop_Bill_Amount) & " else Off_Bill_start_amount end"


            If Tmp_Offer_List_Code <> "" Then
                Dim Code_List() As String = Split(Tmp_Offer_List_Code, ",")
                For A = 0 To UBound(Code_List)
                    ' Each code passes through Val and CLng, so only whole numbers enter the NOT
                    ' IN list. A non-numeric entry becomes 0.
                    Code_List(A) = CStr(CLng(Val(Code_List(A))))
                Next
                Tmp_Offer_List_Code = Join(Code_List, ",")

                SqlQry += " and Off_Bill_offer_Code not in (" & Tmp_Offer_List_Code & ")"
            End If

            ' The previous result table is dropped before filling, so old rows cannot mix into the
            ' view.
            Con.Remove_DataTable("Show_Bill_Nofity_Offer", True)
            Con.Fill_DataSet(SqlQry, "Show_Bill_Nofity_Offer", False)
            Dv_Offer_Notify = New DataView(Con_DataSet.Tables("Show_Bill_Nofity_Offer"), "", "", DataViewRowState.CurrentRows)

            Final_Text = ""

            For A = 0 To Dv_Offer_Notify.Count - 1

                ' Eligibility is checked per offer, so offers reached by amount but otherwise
                ' ineligible are not mentioned.
                If Check_Offer_Eligible(Val(Dv_Offer_Notify.Item(A)("Off_Head_Code") & ""), False) = True Then

                    If Trim(Final_Text) <> "" Then
                        Final_Text += vbLf & vbLf
                    End If

                    ' The gap is start amount minus bill. Example: start 1000 and bill 850 give
                    ' "Rs.150.00".
                    Final_Text = Final_Text & "You are just " &
                                "<B>" &
                                "Rs." & Format(Val(Dv_Offer_Notify.Item(A)("Off_Bill_start_amount") & "") - Val(Prop_Bill_Amount), "#0.00") &
                                "</B>" &
                                " away to enjoy the offer." & vbLf &
                                "Offer Name : <B>" &
                                Trim((Dv_Offer_Notify.Item(A)("Off_Head_Name") & "")) &
                                "</B>"

                End If

            Next

            If Final_Text.ToString <> "" Then
                Mod_Message.Bp_Confirm(Final_Text, "Offer Notification", MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            Mod_Message.Bp_Confirm(ex.Message, "Offers - Show_Notify_Offer", MessageBoxIcon.Error)
            Exit Sub
        Finally
            ' Finally disposes the view on both the success and the error path.
            Dv_Offer_Notify.Dispose()
        End Try
    End Sub

End Class
