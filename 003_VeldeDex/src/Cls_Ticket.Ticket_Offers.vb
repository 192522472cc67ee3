''' <summary>
''' The offers a ticket's new lines earn (Cls_Offers): the lines are kept in the till's process table
''' (Sales_Tran_Process), the offer engine reads them with the offer masters and marks each line it
''' rewards through its Offer_Apply event, and the totals are made again.
''' </summary>
Partial Public Class Cls_Ticket

#Region "Offers"
    Private WithEvents Ticket_Offers As New Cls_Offers

    ''' <summary>
    ''' Runs the offers on the ticket's lines. Offline the till holds no offer masters in its tables,
    ''' so offers are applied online only.
    ''' </summary>
    Private Sub Apply_Ticket_Offers()
        Try
            If ChkOffline() Then Exit Sub
            CalcTotal(Bp_Item, Bp_Item.Get_Column_Index("Qty"), 0, "", Bp_InvTotal, True, True, 2)
            With Ticket_Offers
                .Offer_Billing_Table_Name = Tmp_Tran_Table_Name
                .Offer_Item_Grid = Bp_Item
                .Offer_SystemDate = Tran_Date.Date
                .Offer_Bill_Amount = Val(Bp_InvTotal.Item(1, 91).Value & "")
                .Offer_Offline_Status = False
                .Promotions_and_Offers()
            End With
            CalcTotal(Bp_Item, Bp_Item.Get_Column_Index("Qty"), 0, "", Bp_InvTotal, True, True, 2)
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Name & " - Apply_Ticket_Offers")
        End Try
    End Sub

    ''' <summary>
    ''' One reward of an offer on line Sno (0-based). A percentage off is the line's item discount, which
    ''' its price formula (Calc_No 2) takes off its amount; a value off and a special rate give the line
    ''' its offer rate from its master price (Selling); a free item gives free quantity. The engine's other signals (negative Sno or type:
    ''' token and flyer prints, header and footer text, line splits) change no line here.
    ''' </summary>
    Private Sub Ticket_Offers_Offer_Apply(ByVal Sno As Integer, ByVal OfferType As Integer, ByVal Offer_Value As Double, ByVal LastSno As Integer) Handles Ticket_Offers.Offer_Apply
        If Sno < 0 Or Sno >= Bp_Item.RowCount Then Exit Sub
        With Bp_Item
            Dim Selling As Double = Val(.Item("Selling", Sno).Value & "")
            Select Case OfferType
                Case Cls_Offer_Type.m_Amt_Perc_Off
                    .Item("Item_Discount_Perc_1", Sno).Value = Format(Offer_Value, "#0.00")
                Case Cls_Offer_Type.m_Value_Perc_Off
                    .Item("Rate", Sno).Value = Format(Selling - Offer_Value / Math.Max(Val(.Item("Qty", Sno).Value & ""), 1), Format_AmtWithPaise)
                Case Cls_Offer_Type.m_SpecialRate
                    .Item("Rate", Sno).Value = Format(Offer_Value, Format_AmtWithPaise)
                Case Cls_Offer_Type.m_Free_Item
                    .Item("FreeQty", Sno).Value = Offer_Value
            End Select
        End With
    End Sub

    ''' <summary>
    ''' A bill offer's reward (13001): a percentage or a value off the whole bill, the ticket's cash discount
    ''' as the tender's discount key gives it (the one excludes the other); the totals follow in Apply_Ticket_Offers.
    ''' </summary>
    Private Sub Ticket_Offers_Offer_Cash_Dis_Perc(ByVal Cash_Disc_Perc As Double) Handles Ticket_Offers.Offer_Cash_Dis_Perc
        Ticket_Dis_Amt = 0
        Ticket_Dis_Perc = Cash_Disc_Perc
    End Sub

    Private Sub Ticket_Offers_Offer_Cash_Dis_Amt(ByVal Cash_Disc_Amt As Double) Handles Ticket_Offers.Offer_Cash_Dis_Amt
        Ticket_Dis_Perc = 0
        Ticket_Dis_Amt = Cash_Disc_Amt
    End Sub
#End Region

End Class
