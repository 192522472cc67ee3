' Filters a list of offer codes written as "<<code>>" tokens. Every Nth-bill offer in the list is
' removed, and only those whose bill-count condition is met by today's sales bills are added back
' at the end. Offer heads, today's bill count and bill-number range, and each offer's NBill
' schedule rows are read through Con into shared Con_DataSet tables. When a schedule fires, its
' stored bill number is moved past today's highest bill. While offline, no Nth-bill offer is added
' back.
Partial Public Class Cls_Offers
    Private Function Remove_Nth_Bill_Offer_List(ByVal Offer_List_Code As String)
        Dim Nth_BillData As New DataView
        Dim Nth_BT_Det As New DataView
        Dim Offer_List_Code1 As String = Offer_List_Code
        Dim nbs_List As String = ""

        Try
            ' Converts "<<1>><<5>>" into "1,5" so the codes can go straight into the SQL IN
            ' clause.
            Offer_List_Code1 = Replace(Offer_List_Code1, ">><<", ",")
            Offer_List_Code1 = Replace(Offer_List_Code1, "<<", "")
            Offer_List_Code1 = Replace(Offer_List_Code1, ">>", "")

            SqlQry = " select Off_Head_Code, Off_Head_Name"
            SqlQry += " From " & Mast_Offer_Head
            SqlQry += " where Off_Head_Code in (" & Offer_List_Code1 & ")"
            SqlQry += " and Off_Head_Nth_Bill = 1"
            Con.Remove_DataTable("NthBill_Offer_List", True)
            con.Fill_DataSet(SqlQry, "NthBill_Offer_List", False)
            Nth_BillData = New DataView(Con_DataSet.Tables("NthBill_Offer_List"), "", "", DataViewRowState.CurrentRows)

            ' When offline, nbs_List stays empty, so every Nth-bill offer is simply removed from
            ' the result.
            If Prop_Offline_Status = False Then
                For i = 0 To Nth_BillData.Count - 1
                    Dim bill_count As Int64
                    Dim min_bno As Int64
                    Dim max_bno As Int64
                    Dim nth_bno As Int64
                    Dim nth_bcount As Int64

                    ' On a day with no bills, MIN and MAX return null, which Val of an empty
                    ' string turns into 0, while the count is 0.
                    SqlQry = "Select count(Bill_no) Count, min(Bill_no) MinBno, max(Bill_no) MaxBno from Tran_Sales_Head where Bill_Date = '" & Prop_SystemDate & "'"
                    Con.Remove_DataTable("NthBill_Offer_Bill_Count", False)
                    con.Fill_DataSet(SqlQry, "NthBill_Offer_Bill_Count", False)
                    Nth_BT_Det = New DataView(Con_DataSet.Tables("NthBill_Offer_Bill_Count"), "", "", DataViewRowState.CurrentRows)
                    bill_count = Val(Nth_BT_Det(0).Item("Count") & "")
                    min_bno = Val(Nth_BT_Det(0).Item("MinBno") & "")
                    max_bno = Val(Nth_BT_Det(0).Item("MaxBno") & "")

                    SqlQry = "Select * from Mast_Offer_Schedule_NBill where Off_SNB_Offer_Code = " & Val(Nth_BillData(i).Item("Off_Head_Code") & "")
                    Con.Remove_DataTable("NthBill_Offer_Every", False)
                    Con.Fill_DataSet(SqlQry, "NthBill_Offer_Every", False)
                    Nth_BT_Det = New DataView(Con_DataSet.Tables("NthBill_Offer_Every"), "", "", DataViewRowState.CurrentRows)
                    For j = 0 To Nth_BT_Det.Count - 1
                        nth_bno = Val(Nth_BT_Det(j).Item("Off_SNB_billno") & "")
                        ' The stored count N is lowered by one for the comparisons below.
                        nth_bcount = Val(Nth_BT_Det(j).Item("Off_SNB_BillCount") & "") - 1
                        ' When OnEvery is 0, the schedule fires only if its stored bill number is
                        ' below today's first bill and at least N-1 bills exist; e.g. billno 500,
                        ' min 501, count 9, BillCount 10 fires.
                        If Val(Nth_BT_Det(j).Item("Off_SNB_OnEvery") & "") = 0 Then
                            If min_bno > nth_bno And bill_count >= nth_bcount Then
                                If nbs_List <> "" Then
                                    nbs_List += ","
                                End If
                                ' One code is appended for each schedule row that fires, so a code
                                ' can appear more than once.
                                nbs_List &= Val(Nth_BillData(i).Item("Off_Head_Code") & "")
                                ' Storing the next bill number means later checks measure from the
                                ' bill after today's highest.
                                SqlQry = "Update Mast_Offer_Schedule_NBill set Off_SNB_billno = " & max_bno + 1 & " where Ts = " & Nth_BT_Det(j).Item("Ts")
                                Con.Execute(SqlQry)
                            End If
                        Else
                            ' In recurring mode, counting starts at the later of the stored bill
                            ' number and today's first bill; e.g. stored 0, min 101, max 110,
                            ' BillCount 10 gives 110-101=9, which is at least 9, so the schedule
                            ' fires and the stored bill number becomes 111.
                            If nth_bno < min_bno Then
                                nth_bno = min_bno
                            End If
                            If ((max_bno - nth_bno) >= nth_bcount) Then
                                If nbs_List <> "" Then
                                    nbs_List += ","
                                End If
                                nbs_List &= Val(Nth_BillData(i).Item("Off_Head_Code") & "")
                                SqlQry = "Update Mast_Offer_Schedule_NBill set Off_SNB_billno = " & max_bno + 1 & " where Ts = " & Nth_BT_Det(j).Item("Ts")
                                Con.Execute(SqlQry)
                            End If
                        End If
                    Next
                Next
            End If
            If nbs_List <> "" Then
                ' Rebuilds the "<<a>><<b>>" token form so the codes can be appended to the
                ' remaining list.
                nbs_List = Replace(nbs_List, ",", ">><<")
                nbs_List = "<<" & nbs_List & ">>"
            End If

            ' Strips each queried Nth-bill code's token from the original, unconverted string,
            ' whatever position it holds.
            For i = 0 To Nth_BillData.Count - 1
                Offer_List_Code = Replace(Offer_List_Code, "<<" & Val(Nth_BillData(i).Item("Off_Head_Code") & "") & ">>", "")
            Next
            Offer_List_Code = Offer_List_Code + nbs_List
            Return Offer_List_Code
        Catch ex As Exception
            ' On any error, the message is shown and Offer_List_Code is returned as it stands at
            ' that point.
            Bp_Confirm(ex.Message, "Offers - Remove_Nth_Bill_Offer_List", MessageBoxIcon.Hand)
            Return Offer_List_Code
        Finally
            Nth_BillData.Dispose()
            Nth_BT_Det.Dispose()
        End Try
    End Function
End Class
