' Applies a list of offer codes to the open bill. For each code it reads print flags, works out
' how many times the offer qualifies, loads the offer's issue rows and, for each row, selects the
' matching bill lines from Mast_Tran_Process and hands a computed value and quantity to
' Apply_Offers_Action, or raises discount and print events. Results reach callers through the
' Offer_Apply, Offer_Cash_Dis_Perc and Offer_Cash_Dis_Amt events, through
' Prop_Offer_Header_Details and Prop_Offer_Applied, and through missed-offer lists passed to
' LoadMissed_List once every code is done. Every query goes through Con into a named table of
' Con_DataSet that is removed and refilled before each use, so a name reused later holds only the
' latest results. Pro_Max_Qty, the qualifying count, is settled before the issue rows are read,
' and it scales several rewards when the offer's Off_Head_Allow_Extant is nonzero.
Partial Public Class Cls_Offers

    ''' <summary>
    ''' Each code in the list is processed completely before the next one starts, so events already
    ''' raised and header details already appended for earlier codes stay in place. Quantities and
    ''' rewards are worked out separately for each code. The missed lists gather entries from all
    ''' codes and are handed on only after the last code.
    ''' </summary>
    Private Sub Apply_Offers(ByVal Offer_List_Code As String)
        Dim View_Confirmation_Offer_List As New DataView
        Dim View_Apply_Offers As New DataView
        Dim View_Apply_Offers_Extent As New DataView
        Dim View_Apply_Offers_Direct As New DataView
        Dim View_Apply_Offers_Qty As New DataView
        Dim Offer_List_Array As Array
        Dim Current_Row As Integer
        ' The missed strings hold entries joined by "@$^*". Each entry has five fields joined by
        ' "!#%&": item code, a value, offer code, the earliest matching bill serial, and a last
        ' field that is 0 except in DR_Missed_Item, where it carries the offer value.
        Dim DR_Missed_Offer As String = ""
        Dim DR_Missed_Item As String = ""
        Dim GV_Missed_Offer As String = ""
        Dim GV_Missed_Item As String = ""
        Dim Offer_Missed_Item As String = ""
        ' Dis_Allow_Scheme is not changed anywhere in this method, so every print-token row below
        ' raises its event.
        Dim Dis_Allow_Scheme As Boolean = False
        ' DR_Offer_Value is shared across issue rows and across offers, and it is assigned again
        ' just before each use.
        Dim DR_Offer_Value As Double

        ' Condition_Inside_Offer_Value is the multiplier written into missed entries. It is
        ' Pro_Max_Qty, raised to 1 when that is 0, and forced to 1 when the offer is not extant.
        Dim Condition_Inside_Offer_Value As Double = 0

        Try
            With Prop_Bp_Item
                ' Finds the first grid row from the billing table's last row onward whose Name
                ' cell is empty; new offer lines are placed from there. For example, with 5
                ' billing rows and a grid RowCount of 7, grid rows 4, 5 and 6 are checked. If none
                ' is empty, Current_Row stays 0.
                For Count = Con_DataSet.Tables(Prop_Billing_Table_Name).Rows.Count - 1 To .RowCount - 1
                    If .Item("Name", Count).Value = "" Then
                        Current_Row = Count
                        Exit For
                    End If
                Next
            End With

            ' Codes arrive wrapped and run together. For example, "<<12>><<15>>" becomes
            ' "<<12,15>>" after the first Replace and "12,15" after the next two, which Split
            ' turns into "12" and "15".
            Offer_List_Code = Replace(Offer_List_Code, ">><<", ",")
            Offer_List_Code = Replace(Offer_List_Code, "<<", "")
            Offer_List_Code = Replace(Offer_List_Code, ">>", "")

            Offer_List_Array = Split(Offer_List_Code, ",")
            For i As Integer = 0 To UBound(Offer_List_Array)

                ' Only offers with a print token or flyer flag above 0 come back. Because of the
                ' inner join, an offer with no image rows returns nothing here and raises no print
                ' events.
                SqlQry = " select Off_Head_Print_Token, Off_Head_Print_Flyer, Off_Img_Sno"
                SqlQry += " From " & Mast_Offer_Head
                SqlQry += " Inner Join " & Mast_Offer_Image & " on Off_Img_Offer_Code = Off_Head_Code"
                SqlQry += " where Off_Head_Code = " & Val(Offer_List_Array(i))
                SqlQry += " and (Off_Head_Print_Token > 0 or Off_Head_Print_Flyer > 0)"

                Con.Remove_DataTable("Confirmation_Offer_List", True)
                Con.Fill_DataSet(SqlQry, "Confirmation_Offer_List")
                View_Confirmation_Offer_List = New DataView(Con_DataSet.Tables("Confirmation_Offer_List"), "", "", DataViewRowState.CurrentRows)

                ' SNo ends as the largest Off_Img_Sno among rows whose flyer flag is exactly 1.
                ' For example, flyer rows with serials 2, 5 and 3 leave 5. A flag above 1 passes
                ' the query but is not counted.
                Dim SNo As Integer = 0

                For Count = 0 To View_Confirmation_Offer_List.Count - 1
                    If Val(View_Confirmation_Offer_List.Item(Count)("Off_Head_Print_Flyer")) = 1 Then
                        If SNo < Val(View_Confirmation_Offer_List.Item(Count)("Off_Img_Sno")) Then
                            SNo = Val(View_Confirmation_Offer_List.Item(Count)("Off_Img_Sno"))
                        End If
                    End If

                    ' The token event is raised once for each returned row with a token flag of 1,
                    ' so an offer with several image rows raises it several times.
                    If Val(View_Confirmation_Offer_List.Item(Count)("Off_Head_Print_Token")) = 1 Then
                        If Dis_Allow_Scheme = False Then
                            RaiseEvent Offer_Apply(-1, -97, 0, 0)
                        End If
                    End If
                Next

                ' The flyer event passes the raw code text from the list as its first argument,
                ' while the token event above passes -1.
                If SNo > 0 Then
                    RaiseEvent Offer_Apply(Offer_List_Array(i), -96, 0, Val(SNo))
                End If

                ' The offer's promotion types decide which count queries run. The view is then
                ' filtered again on the raw code text, which must therefore read as a valid number
                ' in a DataView filter.
                SqlQry = "select Offer_Type, Offer_Promotion_Type_Code from " & View_Offer_Promotion_Type
                SqlQry += " where Offer_Promotion_Type_Code = " & Val(Offer_List_Array(i))
                Con.Remove_DataTable("View_Offer_Promotion_Type")
                Con.Fill_DataSet(SqlQry, "View_Offer_Promotion_Type")
                View_Confirmation_Offer_List = New DataView(Con_DataSet.Tables("View_Offer_Promotion_Type"), "Offer_Promotion_Type_Code = " & Offer_List_Array(i), "", DataViewRowState.CurrentRows)

                ' These counters are declared inside the code loop, so they start again at 0 and
                ' unset for every offer code.
                Dim Bill_Qty As Double = 0
                Dim All_Qty As Double = 0

                Dim Pro_Max_Qty As Double = 0
                Dim Pro_Max_Set As Boolean = False
                Dim Offer_Type As String

                For Current_View_Row = 0 To View_Confirmation_Offer_List.Count - 1

                    Offer_Type = View_Confirmation_Offer_List.Item(Current_View_Row)("Offer_Type").ToString.ToUpper

                    ' Pro_Max_Qty keeps the lowest count across the offer types this row names,
                    ' and the first result always replaces it, even when it is 0. For example,
                    ' BILL giving 3 and then GROUP giving 2 leaves 2. Contains is used, so a type
                    ' naming several keywords runs several count queries. "ALL" also matches any
                    ' type text that contains those letters.
                    If Offer_Type.Contains("BILL") Then
                        SqlQry = Get_Query_Offer_Apply(Offer_List_Array(i), True, "BILL")
                        Con.Remove_DataTable("Apply_Offers_Qury", True)
                        Con.Fill_DataSet(SqlQry, "Apply_Offers_Qury")
                        View_Apply_Offers = New DataView(Con_DataSet.Tables("Apply_Offers_Qury"), "", "", DataViewRowState.CurrentRows)
                        ' Only the first cell of the first row is read. An empty result makes
                        ' Item(0) throw, and the Catch then ends the whole method, including any
                        ' offer codes not yet processed.
                        Bill_Qty = Get_Int_From_Double(Val(View_Apply_Offers.Item(0).Item(0) & ""), False)
                        If Bill_Qty < Pro_Max_Qty Or Not Pro_Max_Set Then Pro_Max_Qty = Bill_Qty : Pro_Max_Set = True
                    End If

                    If Offer_Type.Contains("ALL") Then
                        SqlQry = Get_Query_Offer_Apply(Offer_List_Array(i), True, "ALL")
                        Con.Remove_DataTable("Apply_Offers_Qury", True)
                        Con.Fill_DataSet(SqlQry, "Apply_Offers_Qury")
                        View_Apply_Offers = New DataView(Con_DataSet.Tables("Apply_Offers_Qury"), "", "", DataViewRowState.CurrentRows)
                        Bill_Qty = Get_Int_From_Double(Val(View_Apply_Offers.Item(0).Item(0) & ""), False)
                        If Bill_Qty < Pro_Max_Qty Or Not Pro_Max_Set Then Pro_Max_Qty = Bill_Qty : Pro_Max_Set = True
                    End If

                    If Offer_Type.Contains("THIS OR THAT") Then
                        SqlQry = Get_Query_Offer_Apply(Offer_List_Array(i), True, "THIS OR THAT")
                        Con.Remove_DataTable("Apply_Offers_Qury", True)
                        Con.Fill_DataSet(SqlQry, "Apply_Offers_Qury")
                        View_Apply_Offers = New DataView(Con_DataSet.Tables("Apply_Offers_Qury"), "", "", DataViewRowState.CurrentRows)
                        Bill_Qty = Get_Int_From_Double(Val(View_Apply_Offers.Item(0).Item(0) & ""), False)
                        If Bill_Qty < Pro_Max_Qty Or Not Pro_Max_Set Then Pro_Max_Qty = Bill_Qty : Pro_Max_Set = True
                    End If

                    If Offer_Type.Contains("GROUP") Then
                        SqlQry = Get_Query_Offer_Apply(Offer_List_Array(i), True, "GROUP")
                        Con.Remove_DataTable("Apply_Offers_Qury", True)
                        Con.Fill_DataSet(SqlQry, "Apply_Offers_Qury")
                        View_Apply_Offers = New DataView(Con_DataSet.Tables("Apply_Offers_Qury"), "", "", DataViewRowState.CurrentRows)
                        Bill_Qty = Get_Int_From_Double(Val(View_Apply_Offers.Item(0).Item(0) & ""), False)
                        If Bill_Qty < Pro_Max_Qty Or Not Pro_Max_Set Then Pro_Max_Qty = Bill_Qty : Pro_Max_Set = True
                    End If

                    If Offer_Type.Contains("CATEGORY") Then
                        SqlQry = Get_Query_Offer_Apply(Offer_List_Array(i), True, "CATEGORY")
                        Con.Remove_DataTable("Apply_Offers_Qury", True)
                        Con.Fill_DataSet(SqlQry, "Apply_Offers_Qury")
                        View_Apply_Offers = New DataView(Con_DataSet.Tables("Apply_Offers_Qury"), "", "", DataViewRowState.CurrentRows)
                        Bill_Qty = Get_Int_From_Double(Val(View_Apply_Offers.Item(0).Item(0) & ""), False)
                        If Bill_Qty < Pro_Max_Qty Or Not Pro_Max_Set Then Pro_Max_Qty = Bill_Qty : Pro_Max_Set = True
                    End If

                    If Offer_Type.Contains("VARIANT") Then
                        SqlQry = Get_Query_Offer_Apply(Offer_List_Array(i), True, "VARIANT")
                        Con.Remove_DataTable("Apply_Offers_Qury", True)
                        Con.Fill_DataSet(SqlQry, "Apply_Offers_Qury")
                        View_Apply_Offers = New DataView(Con_DataSet.Tables("Apply_Offers_Qury"), "", "", DataViewRowState.CurrentRows)
                        Bill_Qty = Get_Int_From_Double(Val(View_Apply_Offers.Item(0).Item(0) & ""), False)
                        If Bill_Qty < Pro_Max_Qty Or Not Pro_Max_Set Then Pro_Max_Qty = Bill_Qty : Pro_Max_Set = True
                    End If

                    ' Bill_Qty here holds the count from the last keyword this row matched. If no
                    ' keyword matched, it still holds the value carried from the previous row.
                    If Bill_Qty <> 0 And Bill_Qty < Pro_Max_Qty Then
                        Pro_Max_Qty = Bill_Qty
                    End If

                    ' A row that matched no keyword takes the running minimum. That value is
                    ' discarded right after the loop.
                    If Bill_Qty = 0 Then
                        Bill_Qty = Pro_Max_Qty
                    End If

                Next
                ' Only Pro_Max_Qty leaves the type loop. Bill_Qty is cleared so the issue rows
                ' below start from 0.
                Bill_Qty = 0

                ' Only the first promotion-type row decides between the DIRECT and the general
                ' issue query. If the offer has no such row, Item(0) throws and the Catch ends
                ' processing.
                Offer_Type = View_Confirmation_Offer_List.Item(0)("Offer_Type").ToString.ToUpper

                ' The second argument is False here, unlike the count queries above, and the rows
                ' returned are read below as issue rows through the Off_Iss_ columns.
                If Offer_Type.Contains("DIRECT") Then
                    SqlQry = Get_Query_Offer_Apply(Offer_List_Array(i), False, "DIRECT")
                Else
                    SqlQry = Get_Query_Offer_Apply(Offer_List_Array(i), False)
                End If
                Con.Remove_DataTable("Apply_Offers_Qury", True)
                Con.Fill_DataSet(SqlQry, "Apply_Offers_Qury")
                View_Apply_Offers_Direct = New DataView(Con_DataSet.Tables("Apply_Offers_Qury"), "", "", DataViewRowState.CurrentRows)

                ' No issue rows skips this offer. Later offers in the list are still processed.
                If View_Apply_Offers_Direct.Count = 0 Then
                    Prop_Offer_Applied = False
                    Continue For
                End If

                ' Each issue row is handled on its own. Pro_Max_Qty, however, can be changed by a
                ' row (DIRECT recount, MON RATION), and the changed value carries into later rows
                ' of the same offer.
                For Current_View_Row2 = 0 To View_Apply_Offers_Direct.Count - 1
                    'Fetch API extant to Delete Applied Free Qty
                    SqlQry = "Select isnull(Off_Head_Allow_Extant, 0) Off_Head_Allow_Extant from " & Mast_Offer_Head
                    SqlQry += " where Off_Head_Code = " & Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_Code") & "")

                    Con.Remove_DataTable("Apply_Offers_Extent", True)
                    Con.Fill_DataSet(SqlQry, "Apply_Offers_Extent")
                    View_Apply_Offers_Extent = New DataView(Con_DataSet.Tables("Apply_Offers_Extent"), "", "", DataViewRowState.CurrentRows)
                    ' A nonzero IsExtant means the offer repeats: rewards are multiplied by
                    ' Pro_Max_Qty. When it is 0, the reward is given once. An offer missing from
                    ' Mast_Offer_Head returns no row, and Item(0) then throws.
                    Dim IsExtant As Integer = Val(View_Apply_Offers_Extent.Item(0).Item(0) & "")
                    ' A bill offer's reward stands on item 0 (FrmOffers' bill issue): a percentage or a value off
                    ' the whole bill, the value once per multiple of the bill's amount when the offer allows them.
                    Dim Bill_Offer_Value As Double = Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & "")
                    ' Only two type codes are handled here for rows with no item code. Each raises
                    ' its event and skips the rest of this issue row. Any other type with item
                    ' code 0 goes on to the bill-line query below.
                    If Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Item_Code") & "") = 0 Then
                        Select Case Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "")
                            Case Cls_Offer_Type.m_Amt_Perc_Off
                                RaiseEvent Offer_Cash_Dis_Perc(Bill_Offer_Value)
                                Continue For
                            Case Cls_Offer_Type.m_Value_Perc_Off
                                ' For example, with IsExtant 1, Pro_Max_Qty 3 and a value of 50,
                                ' the amount raised is 150. With IsExtant 0 it is 50.
                                RaiseEvent Offer_Cash_Dis_Amt(If(IsExtant = 0, 1, Pro_Max_Qty) * Bill_Offer_Value)
                                Continue For
                        End Select
                    End If

                    ' The first column is 0 when a bill line's quantity reaches the issue row's
                    ' offerqty and 1 otherwise, so ordering by it puts such lines first. For
                    ' example, with offerqty 2, a line of quantity 3 sorts before a line of
                    ' quantity 1, and ties then go to the lower rate and then the lower serial.
                    SqlQry = "Select "
                    SqlQry += " case when " & Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "") & " > Tran_Proc_Qty then 1 else 0 end,"
                    SqlQry += " Tran_Proc_Sno, Tran_Proc_Qty, Tran_Proc_Vol"
                    SqlQry += " from " & Mast_Tran_Process

                    ' THIS OR THAT, GROUP and VARIANT rows join the sub-issue rows of this offer
                    ' whose sub code equals the issue item code. ALL and DIRECT rows need no join
                    ' because they match the bill line's own code.
                    If (View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Offer_On") & "").ToString.ToUpper.Contains("THIS OR THAT") Then
                        SqlQry += " left outer join " & Mast_Offer_Sub_Issue & " on Off_SubIss_offer_Code = " & Val(Offer_List_Array(i)) & " And Off_SubIss_sub_Code = " & _
                            Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Item_Code") & "")
                    ElseIf (View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Offer_On") & "").ToString.ToUpper.Contains("GROUP") Then
                        SqlQry += " left outer join " & Mast_Offer_Sub_Issue & " on Off_SubIss_offer_Code = " & Val(Offer_List_Array(i)) & " And Off_SubIss_sub_Code = " & _
                            Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Item_Code") & "")
                    ElseIf (View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Offer_On") & "").ToString.ToUpper.Contains("CATEGORY") Then
                        SqlQry += " left outer join " & View_Offer_Mast_Item & " on Item_Code = Tran_Proc_Code"
                        SqlQry += " left outer join " & Mast_Offer_Sub_Issue & " on Off_SubIss_offer_Code = " & Val(Offer_List_Array(i)) & " And Off_SubIss_sub_Code = " & _
                            Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Item_Code") & "")
                        ' For CATEGORY rows, each bill line is tied to its item master row, and
                        ' Off_SubIss_category_id picks the column compared: 1 major, 2 minor, 3
                        ' inter category, 4 manufacturer, 5 brand.
                        SqlQry += " left outer join " & View_Offer_Issue & " on Off_Iss_offer_Code = " & Val(Offer_List_Array(i)) & " And Off_Iss_item_code = " & _
                            "case when Off_SubIss_category_id = 1 then Item_Cat_Major" & _
                            " when Off_SubIss_category_id = 2 then Item_Cat_Minor" & _
                            " when Off_SubIss_category_id = 3 then Item_Cat_Inter" & _
                            " when Off_SubIss_category_id = 4 then Item_Mfr" & _
                            " when Off_SubIss_category_id = 5 then Item_Brand end"
                    ElseIf (View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Offer_On") & "").ToString.ToUpper.Contains("VARIANT") Then
                        SqlQry += " left outer join " & Mast_Offer_Sub_Issue & " on Off_SubIss_offer_Code = " & Val(Offer_List_Array(i)) & " And Off_SubIss_sub_Code = " & _
                            Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Item_Code") & "")
                    End If

                    SqlQry += " where "

                    ' The checks run in this order and use Contains, so Offer_On text holding
                    ' "ALL" takes the first branch even if it also names another kind.
                    If (View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Offer_On") & "").ToString.ToUpper.Contains("ALL") Then
                        SqlQry += " Tran_Proc_Code = " & Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Item_Code") & "")
                    ElseIf (View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Offer_On") & "").ToString.ToUpper.Contains("DIRECT") Then
                        SqlQry += " Tran_Proc_Code = " & Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Item_Code") & "")
                    ElseIf (View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Offer_On") & "").ToString.ToUpper.Contains("THIS OR THAT") Then
                        ' The bill line must be one of the sub-issue items joined above for this
                        ' offer and issue item.
                        SqlQry += " Tran_Proc_Code = Off_SubIss_item_code"
                    ElseIf (View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Offer_On") & "").ToString.ToUpper.Contains("GROUP") Then
                        SqlQry += " Tran_Proc_Code = Off_SubIss_item_code"
                    ElseIf (View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Offer_On") & "").ToString.ToUpper.Contains("CATEGORY") Then
                        ' The category value is chosen by Off_SubIss_category_id, as in the join
                        ' above. A line whose chosen column is empty compares as 0.
                        SqlQry += " isnull(case when Off_SubIss_category_id = 1 then Item_Cat_Major" & _
                            " when Off_SubIss_category_id = 2 then Item_Cat_Minor" & _
                            " when Off_SubIss_category_id = 3 then Item_Cat_Inter" & _
                            " when Off_SubIss_category_id = 4 then Item_Mfr" & _
                        " when Off_SubIss_category_id = 5 then Item_Brand end, 0) = Off_SubIss_item_code"
                    ElseIf (View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Offer_On") & "").ToString.ToUpper.Contains("VARIANT") Then
                        ' VARIANT rows match on the batch code rather than the item code.
                        SqlQry += " Tran_Proc_Batch_Code = Off_SubIss_Item_Code"
                    End If

                    ' A nonzero exception flag limits the bill lines to the item codes in the list
                    ' built by Get_Query_Offer_Promotion_Exception for this offer.
                    If Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Pro_Offer_Exception") & "") <> 0 Then
                        SqlQry += " and Tran_Proc_Code in " & Get_Query_Offer_Promotion_Exception("ITEMCODE", Val(Offer_List_Array(i)))
                    End If

                    ' VARIANT rows get no batch exclusion. For every other row, the subquery has
                    ' no offer-code filter, so a batch listed as a VARIANT product in any offer is
                    ' left out.
                    If (View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Offer_On") & "").ToString.ToUpper.Contains("VARIANT") Then
                    Else
                        ' Variant offer items should not allow in normal offer product
                        SqlQry += " and Tran_Proc_Batch_Code not in (select Off_SubPro_item_Code from " & Mast_Offer_Product
                        SqlQry += " inner join " & Mast_Offer_Sub_Product & " on Off_SubPro_offer_Code = Off_Pro_offer_Code and Off_SubPro_sub_Code = Off_Pro_item_code"
                        SqlQry += " where off_Pro_Offer_On = 'VARIANT')"
                    End If

                    ' Type 9 takes the bill lines in bill order. Every other type uses the
                    ' offerqty flag, then rate, then serial.
                    If Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Offer_Type") & "") = 9 Then
                        SqlQry += " Order by Tran_Proc_Sno"
                    Else
                        SqlQry += " Order by 1, Tran_Proc_Rate, Tran_Proc_Sno"
                    End If
                    Con.Remove_DataTable("Apply_Offers_Qury_Qty", True)
                    Con.Fill_DataSet(SqlQry, "Apply_Offers_Qury_Qty")
                    View_Apply_Offers = New DataView(Con_DataSet.Tables("Apply_Offers_Qury_Qty"), "", "", DataViewRowState.CurrentRows)

                    ' A DIRECT row counts again for its own item and overwrites Pro_Max_Qty. The
                    ' new value stays in force for the later issue rows of this offer.
                    If (View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Offer_On") & "").ToString.ToUpper.Contains("DIRECT") Then
                        SqlQry = Get_Query_Offer_Apply(Offer_List_Array(i), True, "DIRECT", Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_Item_Code") & ""))
                        Con.Remove_DataTable("Apply_Offers_Qury", True)
                        Con.Fill_DataSet(SqlQry, "Apply_Offers_Qury")
                        View_Apply_Offers_Qty = New DataView(Con_DataSet.Tables("Apply_Offers_Qury"), "", "", DataViewRowState.CurrentRows)
                        Pro_Max_Qty = Get_Int_From_Double(Val(View_Apply_Offers_Qty.Item(0).Item(0) & ""), False)
                    End If

                    ' The quantity handed to Apply_Offers_Action starts at the qualifying count.
                    ' The steps below override it in order, so a later matching rule wins.
                    Bill_Qty = Pro_Max_Qty
                    ' Extra condition 1 with offer condition 1 multiplies the count. For example,
                    ' Pro_Max_Qty 2 and ConditionQty 3 give 6. With any other offer condition, it
                    ' sums quantity and volume over the matched bill lines.
                    If Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_extra_condition") & "") = 1 Then
                        If Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Pro_offer_condition") & "") = 1 Then
                            Bill_Qty = Pro_Max_Qty * Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("ConditionQty") & "")
                        Else
                            Bill_Qty = 0
                            All_Qty = 0
                            For Count = 0 To View_Apply_Offers.Count - 1
                                Bill_Qty += Val(View_Apply_Offers.Item(Count)("Tran_Proc_Qty") & "")
                                All_Qty += Val(View_Apply_Offers.Item(Count)("Tran_Proc_Vol") & "")
                            Next
                        End If
                    End If

                    ' A nonzero offerqty replaces the quantity. For example, with offerqty 2 and
                    ' Pro_Max_Qty 3, an extant offer gives 6 and a non-extant one gives 2.
                    If Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "") <> 0 Then
                        If Val(IsExtant) = 0 Then
                            Bill_Qty = Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "")
                            All_Qty = Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "")
                        Else
                            Bill_Qty = Pro_Max_Qty * Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "")
                            All_Qty = Pro_Max_Qty * Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "")
                        End If
                    End If

                    ' RATION takes offerqty as it is, whether or not the offer is extant, and
                    ' overrides the step above.
                    If Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_satisfied") & "").ToUpper = "RATION" Then  ' Max qty based on specific item
                        Bill_Qty = Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "")
                        All_Qty = Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "")
                    End If

                    ' Setting Pro_Max_Qty to 1 also changes what Apply_Offers_Action receives and
                    ' what later issue rows of this offer see.
                    If Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_satisfied") & "").ToUpper = "MON RATION" Then  ' Qty should be 1
                        Pro_Max_Qty = 1
                        Bill_Qty = Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "")
                        All_Qty = Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "")
                    End If
                    ' Type 3 lets the quantity through only when it reaches the offer value. For
                    ' example, with IsExtant 0 and a value of 100, a quantity of 150 becomes 100
                    ' and a quantity of 80 becomes 0. When the offer is extant, the value is
                    ' multiplied by Pro_Max_Qty first.
                    If Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 3 Then
                        ' item offer on Value Type Conversion
                        If Val(IsExtant) = 0 Then
                            DR_Offer_Value = Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & "")
                        Else
                            DR_Offer_Value = Pro_Max_Qty * Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & "")
                        End If

                        If Bill_Qty < DR_Offer_Value Then
                            Bill_Qty = 0
                        Else
                            Bill_Qty = DR_Offer_Value
                        End If
                    End If
                    ' Under extra condition 1, ALL, DIRECT and GIFT VOUCHER rows of type 3 or 4
                    ' are not applied here. They are written to the missed lists, and Bill_Qty is
                    ' cleared so the apply step below skips them.
                    If Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_extra_condition") & "") = 1 Then
                        If Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_on") & "").ToUpper.Contains("ALL") _
                            Or Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_on") & "").ToUpper.Contains("DIRECT") _
                            Or Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_on") & "").ToUpper.Contains("GIFT VOUCHER") Then

                            If Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 3 Then
                                If Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_on") & "").ToUpper.Contains("ALL") Or Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_on") & "").ToUpper.Contains("DIRECT") Then
                                    ' A separator is added only when the list already has an
                                    ' entry, so the string never starts with "@$^*".
                                    If DR_Missed_Offer <> "" Then
                                        DR_Missed_Offer = DR_Missed_Offer & "@$^*"
                                    End If
                                ElseIf Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_on") & "").ToUpper.Contains("GIFT VOUCHER") Then
                                    If GV_Missed_Offer <> "" Then
                                        GV_Missed_Offer = GV_Missed_Offer & "@$^*"
                                    End If
                                End If

                                ' For example, an extant offer with Pro_Max_Qty 2 and a value of
                                ' 50 writes 100 into the entry. A count of 0, or a non-extant
                                ' offer, writes 50.
                                Condition_Inside_Offer_Value = Pro_Max_Qty
                                If Condition_Inside_Offer_Value = 0 Then Condition_Inside_Offer_Value = 1
                                If Val(IsExtant) = 0 Then Condition_Inside_Offer_Value = 1

                                ' Finds the smallest bill serial among lines that match any
                                ' product of this offer. Off_SubPro_category_id 0 matches on item
                                ' code, 1 to 5 on the same category columns as above, and 6 on
                                ' batch code. The result is 0 when no line matches.
                                SqlQry = "select isnull(min(Tran_Proc_Sno),0)"
                                SqlQry += " From " & Mast_Tran_Process
                                SqlQry += " left outer join " & View_Offer_Mast_Item & " on Item_Code = Tran_Proc_Code"
                                SqlQry += " left outer join " & View_Offer_Product & " on Off_Pro_item_code = case" & _
                                    " when Off_SubPro_category_id = 0 then Tran_Proc_Code when Off_SubPro_category_id = 1 then Item_Cat_Major" & _
                                    " when Off_SubPro_category_id = 2 then Item_Cat_Minor when Off_SubPro_category_id = 3 then Item_Cat_Inter" & _
                                    " when Off_SubPro_category_id = 4 then Item_Mfr when Off_SubPro_category_id = 5 then Item_Brand" & _
                                    " when Off_SubPro_category_id = 6 then Tran_Proc_Batch_Code end and Off_Pro_offer_Code = " & Val(Offer_List_Array(i))


                                SqlQry += " where isnull(Off_Pro_item_code,0) <> 0"

                                Con.Remove_DataTable("Apply_Offers_Qury_Sno", True)
                                Con.Fill_DataSet(SqlQry, "Apply_Offers_Qury_Sno")
                                View_Apply_Offers_Extent = New DataView(Con_DataSet.Tables("Apply_Offers_Qury_Sno"), "", "", DataViewRowState.CurrentRows)

                                Dim Earlier_Sno As Integer = Val(View_Apply_Offers_Extent.Item(0).Item(0) & "")

                                If Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_on") & "").ToUpper.Contains("ALL") Or Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_on") & "").ToUpper.Contains("DIRECT") Then
                                    DR_Missed_Offer = DR_Missed_Offer & Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_item_code") & "") & "!#%&" & Condition_Inside_Offer_Value * Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & "") & "!#%&" & Offer_List_Array(i) & "!#%&" & Earlier_Sno & "!#%&" & 0
                                ElseIf Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_on") & "").ToUpper.Contains("GIFT VOUCHER") Then
                                    GV_Missed_Offer = GV_Missed_Offer & Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_item_code") & "") & "!#%&" & Condition_Inside_Offer_Value * Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & "") & "!#%&" & Offer_List_Array(i) & "!#%&" & Earlier_Sno & "!#%&" & 0
                                End If
                                ' With Bill_Qty at 0, a type 3 row fails the apply test below,
                                ' since only types 5 and 6 pass without a quantity.
                                Bill_Qty = 0
                            End If

                            ' Type 4 rows without an offer condition go to DR_Missed_Item. Types 3
                            ' and 4 exclude each other, so at most one of these two blocks runs
                            ' for a row.
                            If Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Pro_offer_condition") & "") = 0 And Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 4 Then
                                If DR_Missed_Item <> "" Then
                                    DR_Missed_Item = DR_Missed_Item & "@$^*"
                                End If

                                Condition_Inside_Offer_Value = Pro_Max_Qty
                                If Condition_Inside_Offer_Value = 0 Then Condition_Inside_Offer_Value = 1
                                If Val(IsExtant) = 0 Then Condition_Inside_Offer_Value = 1

                                SqlQry = "select isnull(min(Tran_Proc_Sno),0)"
                                SqlQry += " From " & Mast_Tran_Process
                                SqlQry += " left outer join " & View_Offer_Mast_Item & " on Item_Code = Tran_Proc_Code"
                                SqlQry += " left outer join " & View_Offer_Product & " on Off_Pro_item_code = case" & _
                                    " when Off_SubPro_category_id = 0 then Tran_Proc_Code when Off_SubPro_category_id = 1 then Item_Cat_Major" & _
                                    " when Off_SubPro_category_id = 2 then Item_Cat_Minor when Off_SubPro_category_id = 3 then Item_Cat_Inter" & _
                                    " when Off_SubPro_category_id = 4 then Item_Mfr when Off_SubPro_category_id = 5 then Item_Brand" & _
                                    " when Off_SubPro_category_id = 6 then Tran_Proc_Batch_Code end and Off_Pro_offer_Code = " & Val(Offer_List_Array(i))
                                SqlQry += " where isnull(Off_Pro_item_code,0) <> 0"
                                Con.Remove_DataTable("Apply_Offers_Qury_Sno", True)
                                Con.Fill_DataSet(SqlQry, "Apply_Offers_Qury_Sno")
                                View_Apply_Offers_Extent = New DataView(Con_DataSet.Tables("Apply_Offers_Qury_Sno"), "", "", DataViewRowState.CurrentRows)

                                Dim Earlier_Sno As Integer = Val(View_Apply_Offers_Extent.Item(0).Item(0) & "")

                                ' Unlike the other lists, the value field holds only the
                                ' multiplier, and the offer value goes in the last field.
                                DR_Missed_Item = DR_Missed_Item & Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_item_code") & "") & "!#%&" & Condition_Inside_Offer_Value * 1 & "!#%&" & Offer_List_Array(i) & "!#%&" & Earlier_Sno & "!#%&" & Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & "")

                                Bill_Qty = 0

                            End If
                        End If
                    End If

                    ' Reward types need a positive quantity and a nonzero value. Header and footer
                    ' text, types 5 and 6, go through even with a quantity of 0. Any type code
                    ' without a branch below applies nothing.
                    If (Bill_Qty > 0 And Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & "") <> 0) Or (Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 5 Or Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 6) Then
                        If Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 1 Then 'Percentage
                            Apply_Offers_Action(Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_Code") & ""), View_Apply_Offers, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & ""), Current_Row, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & ""), Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_extra_condition") & ""), Bill_Qty, Pro_Max_Qty, Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_satisfied") & ""))
                        ElseIf Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 2 Then  'Rate
                            ' Rate is the only one of the first four types whose value is
                            ' multiplied by Pro_Max_Qty before it is passed on.
                            Apply_Offers_Action(Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_Code") & ""), View_Apply_Offers, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & ""), Current_Row, Pro_Max_Qty * Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & ""), Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_extra_condition") & ""), Bill_Qty, Pro_Max_Qty, Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_satisfied") & ""))
                        ElseIf Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 3 Then  'Value
                            Apply_Offers_Action(Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_Code") & ""), View_Apply_Offers, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & ""), Current_Row, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & ""), Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_extra_condition") & ""), Bill_Qty, Pro_Max_Qty, Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_satisfied") & ""))
                        ElseIf Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 4 Then  'Item
                            Apply_Offers_Action(Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_Code") & ""), View_Apply_Offers, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & ""), Current_Row, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & ""), Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_extra_condition") & ""), Bill_Qty, Pro_Max_Qty, Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_satisfied") & ""))
                        ElseIf Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 5 Then  'Header Text
                            ' Header and footer entries are appended as code, type and value, with
                            ' "!#%&" between fields and "@$^*" between entries. The value goes
                            ' through Val, so only its leading number is kept.
                            If Prop_Offer_Header_Details <> "" Then
                                Prop_Offer_Header_Details = Prop_Offer_Header_Details & "@$^*"
                            End If
                            Prop_Offer_Header_Details = Prop_Offer_Header_Details & Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_Code") & "") & "!#%&" & Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") & "!#%&" & Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & "")
                            RaiseEvent Offer_Apply(-1, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & ""), Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & ""), 0)
                        ElseIf Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 6 Then  'Footer Text
                            If Prop_Offer_Header_Details <> "" Then
                                Prop_Offer_Header_Details = Prop_Offer_Header_Details & "@$^*"
                            End If
                            Prop_Offer_Header_Details = Prop_Offer_Header_Details & Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_Code") & "") & "!#%&" & Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") & "!#%&" & Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & "")
                            RaiseEvent Offer_Apply(-1, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & ""), Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & ""), 0)
                        ElseIf Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 8 Then  'Weight
                            If Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "") <> 0 Then
                                DR_Offer_Value = Pro_Max_Qty * (Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "") * Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & ""))
                            Else
                                DR_Offer_Value = Bill_Qty * Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & "")
                            End If
                            Apply_Offers_Action(Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_Code") & ""), View_Apply_Offers, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & ""), Current_Row, DR_Offer_Value, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_extra_condition") & ""), Bill_Qty, Pro_Max_Qty, Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_satisfied") & ""))
                        ElseIf Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 9 Then  'Weight Amount
                            If Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "") <> 0 Then
                                DR_Offer_Value = Pro_Max_Qty * (Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "") * Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & ""))
                            Else
                                ' Uses All_Qty, the summed volume, and passes it as the quantity.
                                ' All_Qty is summed here from the matched bill lines of this row.
                                All_Qty = 0
                                For Count = 0 To View_Apply_Offers.Count - 1
                                    All_Qty += Val(View_Apply_Offers.Item(Count)("Tran_Proc_Vol") & "")
                                Next
                                DR_Offer_Value = Pro_Max_Qty * (All_Qty * Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & ""))
                            End If
                            ' Weight Amount passes All_Qty as the quantity, where the other types
                            ' pass Bill_Qty.
                            Apply_Offers_Action(Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_Code") & ""), View_Apply_Offers, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & ""), Current_Row, DR_Offer_Value, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_extra_condition") & ""), All_Qty, Pro_Max_Qty, Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_satisfied") & ""))
                        ElseIf Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 10 Then  'Count
                            Apply_Offers_Action(Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_Code") & ""), View_Apply_Offers, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & ""), Current_Row, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & ""), Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_extra_condition") & ""), Bill_Qty, Pro_Max_Qty, Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_satisfied") & ""))
                        ElseIf Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 11 Then  'Vocher or Pocket
                            Apply_Offers_Action(Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_Code") & ""), View_Apply_Offers, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & ""), Current_Row, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & ""), Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_extra_condition") & ""), Bill_Qty, Pro_Max_Qty, Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_satisfied") & ""))
                        ElseIf Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 12 Then  'Balance Free
                            ' Balance Free works out its value the same way as Weight, either from
                            ' offerqty and the count or from Bill_Qty.
                            If Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "") <> 0 Then
                                DR_Offer_Value = Pro_Max_Qty * (Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "") * Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & ""))
                            Else
                                DR_Offer_Value = Bill_Qty * Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & "")
                            End If
                            Apply_Offers_Action(Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_Code") & ""), View_Apply_Offers, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & ""), Current_Row, DR_Offer_Value, Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_extra_condition") & ""), Bill_Qty, Pro_Max_Qty, Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_satisfied") & ""))
                        End If
                    End If
                    ' Under extra condition 3 with an offerqty, an ALL row of type 3 that found no
                    ' bill lines, or a count of 0, is recorded in Offer_Missed_Item instead of
                    ' being applied.
                    If (View_Apply_Offers.Count = 0 Or Pro_Max_Qty = 0) And (Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_extra_condition") & "") = 3 And Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("offerqty") & "") <> 0) Then
                        If Trim(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_on") & "").ToUpper.Contains("ALL") Then
                            If Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_type") & "") = 3 Then
                                If Offer_Missed_Item <> "" Then
                                    Offer_Missed_Item = Offer_Missed_Item & "@$^*"
                                End If

                                ' Pro_Max_Qty is often 0 on this path, so the multiplier usually
                                ' falls back to 1.
                                Condition_Inside_Offer_Value = Pro_Max_Qty
                                If Condition_Inside_Offer_Value = 0 Then Condition_Inside_Offer_Value = 1
                                If Val(IsExtant) = 0 Then Condition_Inside_Offer_Value = 1

                                SqlQry = "select isnull(min(Tran_Proc_Sno),0)"
                                SqlQry += " From " & Mast_Tran_Process
                                SqlQry += " left outer join " & View_Offer_Mast_Item & " on Item_Code = Tran_Proc_Code"
                                SqlQry += " left outer join " & View_Offer_Product & " on Off_Pro_item_code = case" & _
                                    " when Off_SubPro_category_id = 0 then Tran_Proc_Code when Off_SubPro_category_id = 1 then Item_Cat_Major" & _
                                    " when Off_SubPro_category_id = 2 then Item_Cat_Minor when Off_SubPro_category_id = 3 then Item_Cat_Inter" & _
                                    " when Off_SubPro_category_id = 4 then Item_Mfr when Off_SubPro_category_id = 5 then Item_Brand" & _
                                    " when Off_SubPro_category_id = 6 then Tran_Proc_Batch_Code end and Off_Pro_offer_Code = " & Val(Offer_List_Array(i))
                                SqlQry += " where isnull(Off_Pro_item_code,0) <> 0"
                                Con.Remove_DataTable("Apply_Offers_Qury_Sno", True)
                                Con.Fill_DataSet(SqlQry, "Apply_Offers_Qury_Sno")
                                View_Apply_Offers_Extent = New DataView(Con_DataSet.Tables("Apply_Offers_Qury_Sno"), "", "", DataViewRowState.CurrentRows)

                                Dim Earlier_Sno As Integer = Val(View_Apply_Offers_Extent.Item(0).Item(0) & "")
                                Offer_Missed_Item = Offer_Missed_Item & Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_item_code") & "") & "!#%&" & Condition_Inside_Offer_Value * Val(View_Apply_Offers_Direct.Item(Current_View_Row2)("Off_Iss_offer_value") & "") & "!#%&" & Offer_List_Array(i) & "!#%&" & Earlier_Sno & "!#%&" & 0
                            End If
                        End If
                    End If
                Next
            Next
            ' Each list is handed on once, after every offer code has been processed, so one call
            ' carries the entries from all offers.
            If Offer_Missed_Item <> "" Then
                LoadMissed_List(Offer_Missed_Item, True)
            End If
            If DR_Missed_Offer <> "" Then
                LoadMissed_List(DR_Missed_Offer, False)
            End If
            If DR_Missed_Item <> "" Then
                LoadMissed_List(DR_Missed_Item, False, True)
            End If
            If GV_Missed_Offer <> "" Then
            End If

        Catch ex As Exception
            ' Any failure, such as reading Item(0) from an empty result, ends the whole method
            ' with an error message. Events already raised and details already appended stay in
            ' place.
            Bp_Confirm(ex.Message, "Offers - Apply_Offers", Windows.Forms.MessageBoxIcon.Error)
        Finally
            ' The views are disposed here even after a failure. Each variable holds only the last
            ' view assigned to it.
            View_Confirmation_Offer_List.Dispose()
            View_Apply_Offers.Dispose()
            View_Apply_Offers_Extent.Dispose()
            View_Apply_Offers_Direct.Dispose()
        End Try
    End Sub
End Class
