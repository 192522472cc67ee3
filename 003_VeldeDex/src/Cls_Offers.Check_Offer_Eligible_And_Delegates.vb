' Decides whether an offer can be applied to the current bill. It reloads the offer eligibility
' view into the shared dataset and tests the offer's rows against the system date, the database
' time, the new-customer and loyalty-card flags and the customer type, returning False at the
' first rule that fails. When Previous_Bill_Offer is True, the happy-day, happy-hour,
' customer-type and loyalty checks are skipped, but the validity period and new-customer checks
' still apply. Any exception is shown to the user and counts as not eligible. The four delegates
' declare callback signatures for applying an offer value, cash discounts and free quantities.
Partial Public Class Cls_Offers


    Private Function Check_Offer_Eligible(ByVal Offer_Code As Long, ByVal Previous_Bill_Offer As Boolean) As Boolean
        Dim DvOffer As New DataView
        Dim DvCustType As New DataView
        Dim Validate As Long = 0


        Try
            SqlQry = "Select * from " & View_Offer_Eligible
            Con.Remove_DataTable("View_Offer_Eligible", False)
            ' The table is dropped and filled again on every call, so the filters below work on
            ' freshly queried rows.
            Con.Fill_DataSet(SqlQry, "View_Offer_Eligible", False)

            'Chk the Offer is eligible
            DvOffer = New DataView(Con_DataSet.Tables("View_Offer_Eligible"), "Off_Head_Code = " & Val(Offer_Code), "", DataViewRowState.CurrentRows)
            ' Header flags are read from row 0, while the day and time columns are scanned across
            ' every matching row. No row means the offer code is not in the view, so the offer is
            ' rejected.
            If DvOffer.Count = 0 Then
                Check_Offer_Eligible = False
                Exit Function
            End If

            'If offer have validity period
            If Val(DvOffer(0)("Off_Head_Period") & "") = 1 Then
                ' Both ends are inclusive. With a period from the 1st to the 10th, a system date
                ' of the 10th still passes.
                If Not (Prop_SystemDate >= DvOffer(0)("Off_Head_From_Date") And Prop_SystemDate <= DvOffer(0)("Off_Head_To_Date")) Then
                    Check_Offer_Eligible = False
                    Exit Function
                End If
            End If

            'If the customer(1-200) is not eligible to get the offer
            If Val(DvOffer(0)("Off_Head_first_n_customers") & "") > 0 And Previous_Bill_Offer = False Then

            End If

            'If the offer only for Happy days of Weeks
            If Val(DvOffer(0)("Off_Head_Happy_Days") & "") = 1 And Previous_Bill_Offer = False Then
                For I = 0 To DvOffer.Count - 1
                    ' The weekday comes from Format "dddd" in upper case, for example "MONDAY". A
                    ' matching day row with status 0 blocks the offer, and a day with no row is
                    ' not blocked.
                    If Val(DvOffer(I)("Off_SD_status")) = 0 And (DvOffer(I)("Off_SD_days") & "").ToString.ToUpper = Format(Prop_SystemDate, "dddd").ToUpper Then
                        Check_Offer_Eligible = False
                        Exit Function
                    End If
                Next

            End If

            'If the offer only for Happy Hours
            If Val(DvOffer(0)("Off_Head_Happy_Hours") & "") = 1 And Previous_Bill_Offer = False Then
                Validate = 0
                Dim Curr_Time As Date
                ' The current time comes from GetSqlTime and not from the local clock.
                Curr_Time = GetSqlTime()

                For I = 0 To DvOffer.Count - 1
                    ' Times are compared as text after ":" is turned into ".". With a window from
                    ' 18:00 to 20:00, 19:15 becomes "19.15", which falls between "18.00" and
                    ' "20.00" because HH:mm is zero-padded. One matching window is enough to pass.
                    If Replace(Format(Curr_Time, "HH:mm"), ":", ".") >= Replace(DvOffer(I)("Off_SH_from_time") & "", ":", ".") And Replace(Format(Curr_Time, "HH:mm"), ":", ".") <= Replace(DvOffer(I)("Off_SH_to_time") & "", ":", ".") Then
                        Validate = 1
                    End If
                Next

                If Validate = 0 Then
                    Check_Offer_Eligible = False
                    Exit Function
                End If
            End If


            'New member - first time purchase
            If Val(DvOffer(0)("Off_Head_is_NewCust") & "") = 1 And Prop_is_NewCustomer = False Then
                ' This check runs even when Previous_Bill_Offer is True.
                Check_Offer_Eligible = False
                Exit Function
            End If

            'Offer for perticular customer type
            If Val(DvOffer(0)("Off_Head_cust_type") & "") = 1 And Previous_Bill_Offer = False Then
                SqlQry = "Select * from Mast_Offer_Schedule_Type "
                SqlQry &= " where Off_ST_offer_Code = " & Val(Offer_Code)
                Con.Remove_DataTable("Mast_Offer_Schedule_Type", False)
                Con.Fill_DataSet(SqlQry, "Mast_Offer_Schedule_Type", False)
                ' The customer's type must have a row for this offer with Off_ST_status = 1. A row
                ' with any other status counts as no row.
                DvCustType = New DataView(Con_DataSet.Tables("Mast_Offer_Schedule_Type"), "Off_ST_offer_Code = " & Val(Offer_Code) & " and Off_ST_cust_type_Code = " & Val(Prop_Cust_Type) & " and Off_ST_status = 1", "", DataViewRowState.CurrentRows)
                If DvCustType.Count = 0 Then
                    Check_Offer_Eligible = False
                    Exit Function
                End If
            End If

            ' The offer is rejected only when the loyalty-card flag is set and the customer's card
            ' status is False.
            If Val(DvOffer(0)("Off_Head_Loyalty_Card") & "") = 1 And Previous_Bill_Offer = False And Prop_Loyalty_Card_Status = False Then
                Check_Offer_Eligible = False
                Exit Function
            End If
            Check_Offer_Eligible = True
        Catch ex As Exception
            Bp_Confirm(ex.Message, "Offers - Check_Offer_Eligible", MessageBoxIcon.Hand)
            Check_Offer_Eligible = False
        Finally
            DvOffer.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' The two cash-discount delegates share the same single Double parameter. The parameter names
    ''' do not tell an amount from a percentage.
    ''' </summary>
    Public Delegate Sub Offer_ApplyEventHandler(ByVal Sno As Integer, ByVal OfferType As Integer, ByVal Offer_Value As Double, ByVal LastSno As Integer)
    Public Delegate Sub Offer_Cash_Dis_AmtEventHandler(ByVal Cash_Disc_Perc As Double)
    Public Delegate Sub Offer_Cash_Dis_PercEventHandler(ByVal Cash_Disc_Perc As Double)
    Public Delegate Sub Offer_FreeEventHandler(ByVal Sno As Integer, ByVal Free As Integer)
End Class
