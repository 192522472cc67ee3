''' <summary>
''' Turns the shared tender record in Paym_Result into module-level payment values, and also holds
''' two helpers that swap numbers for letters. Get_Tender_Details clears the payment variables, then
''' splits Paym_Result into tender lines joined by "@$^*", each with fields joined by "!#%&amp;".
''' Each line's field 2 picks the tender type whose amounts and details it fills. Callers read the
''' shared variables after the call, so each call replaces what the last one left.
''' ReplaceAlphaNumeric and Get_Excel_column_Name do plain text replacement and don't touch the
''' tender state.
''' </summary>
Module ModTender

    ''' <summary>
    ''' With Get_Payment_Type_Only set, the loop still works out Paym_Type_Name, the cash-drawer
    ''' flag and the loyalty exclusion total. Every amount and detail then keeps the cleared value
    ''' set below.
    ''' </summary>
    Public Sub Get_Tender_Details(Optional Get_Payment_Type_Only As Boolean = False, Optional Split_Comp_Book_count As Integer = 1, Optional Split_CompID As Integer = 0, Optional Split_DiviId As Integer = 0, Optional Split_LocaId As Integer = 0)
#Region "Local_Variables"
        Dim Paym_po_bo_Lin As Object
        Dim Paym_po_bo_Denomination_Counpon_Name As String
        Dim Paym_po_bo_Denomination_Counpon_Price As String
        Dim Paym_po_bo_Denomination_Counpon_Details As String

        Dim Paym_Cusor_Value As String
        Dim Paym_Qc_value As String
        Dim Paym_Product_query As String

        Dim PaymRemainPointsCashValue As Double
        Dim PaymTypeLoyaltyCardNumber As String

        Dim RftMnthsName As String
        Dim RefOldid As Long
#End Region

#Region "Payment Type Counters"
        Dim CRes As Boolean = False
        ' These resets run before the loop because several tender types add into their totals with
        ' +=. Without the reset, a second call would add onto the first call's amounts.
        Paym_Type_Name = ""
        PaymTypeCash = 0
        PaymTenderAmt = 0
        PaymTenderBal = 0
        PaymTypeCheque = 0

        paym_cheque_code = 0
        paym_cheque_date = ""
        paym_cheque_number = ""
        paym_cheque_name = ""

        PaymTypeCredit = 0
        PaymTypeCard = 0
        PaymTypeCardSrv = 0
        PaymTypeCardSrvAmt = 0

        paym_card_number = ""
        paym_card_expdt = ""
        paym_card_name = ""
        paym_card_holdname = ""
        paym_card_AuthCode = ""
        paym_card_SlipNo = ""

        Paym_online_AuthCode = ""

        PaymTypeCoupon = 0
        PaymTypeCouponSrv = 0
        PaymTypeCouponSrvAmt = 0
        PaymTypeCounponDenom = ""
        PaymTypeCounponCode = ""

        PaymTypeGiftvoucherCode = ""
        PaymTypeGiftvoucher_Redeemed_Details = ""

        PaymTypeCompliment = 0
        PaymTypeGiftVoucher = 0
        PaymTypePrepaid = 0
        PaymTypeOnline = 0
        PaymTypeeftPOS = 0
        PaymTypeeftPOSSrv = 0
        PaymTypeeftPOSSrvAmt = 0

        PaymTypeDue = 0
        PaymTypeCurrecny = 0
        PaymTypeRTGS = 0
        PaymTypeNEFT = 0
        PaymTypeCreditNote = 0
        PaymTypeWallet = 0
        paym_wallet_mobileno = ""
        PaymTypeSuspense = 0

        PaymTenderLoyaltyExclude = 0

        paym_eftPOS_number = ""
        paym_eftPOS_expdt = ""
        paym_eftPOS_name = ""
        paym_eftPOS_AuthCode = ""
        paym_eftPOS_SlipNo = ""
        paym_eftPOS_holdname = ""

        Dim Paym_cpn_code_sValue As String = ""
        Dim Paym_cpn_denom_name_sValue As String = ""

        Paym_POPup_CashDraw = False
#End Region

        ' Paym_Result is a shared variable filled elsewhere. Each element here is one tender line,
        ' still holding its "!#%&"-joined fields.
        Dim Paym_Result_line_spilt_Value As Object = Split(Paym_Result, "@$^*")
        For i As Integer = 0 To UBound(Paym_Result_line_spilt_Value) Step 1
            ' A line too short for the fields read below (an empty Paym_Result gives one) is
            ' skipped; field 35 is read only where the line has it.
            Paym_po_bo_Lin = Split(Paym_Result_line_spilt_Value(i), "!#%&")
            If UBound(Paym_po_bo_Lin) < 33 Then Continue For
            ' Field 4 equal to 1 on any line is enough to set the cash-drawer flag. Nothing in the
            ' loop sets it back to False.
            If Val(Paym_po_bo_Lin(4)) = 1 Then Paym_POPup_CashDraw = True
            ' Field 35 marks a line whose field 17 amount counts toward the loyalty exclusion. The
            ' amounts add across lines: two flagged lines of 200 and 150 give 350.
            If UBound(Paym_po_bo_Lin) >= 35 AndAlso Val(Paym_po_bo_Lin(35)) = 1 Then PaymTenderLoyaltyExclude = Val(PaymTenderLoyaltyExclude) + Val(Paym_po_bo_Lin(17))

            ' Field 2 is matched against TenderType. The first matched line sets its own
            ' two-letter code, and any later matched line sets "SP", even if it has the same type.
            ' A line whose type has no Case here changes neither the name nor any total.
            Select Case Paym_po_bo_Lin(2)
                Case TenderType.Cash 'Cash
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "CA", "SP")
                    If Get_Payment_Type_Only = False Then
                        Tender_Balance = Tender_Balance
                        ' Field 17 is the amount tendered and field 33 the balance returned, so
                        ' the cash kept is their difference. For example, 500 tendered with 120
                        ' returned gives PaymTypeCash 380, PaymTenderAmt 500 and PaymTenderBal
                        ' 120.
                        PaymTypeCash = Val(Paym_po_bo_Lin(17)) - Val(Paym_po_bo_Lin(33))
                        PaymTenderAmt = Val(Paym_po_bo_Lin(17))
                        PaymTenderBal = 0
                        PaymTenderBal = Val(Paym_po_bo_Lin(33))
                    End If
                Case TenderType.Cheque 'Cheque
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "CH", "SP")
                    If Get_Payment_Type_Only = False Then
                        ' Cheque values are assigned, not added, so with several cheque lines only
                        ' the last one remains. Field 3 is the code, 11 the name, 12 the date and
                        ' 13 the number.
                        PaymTypeCheque = Val(Paym_po_bo_Lin(17))
                        paym_cheque_date = Paym_po_bo_Lin(12)
                        paym_cheque_number = Paym_po_bo_Lin(13)
                        paym_cheque_name = Paym_po_bo_Lin(11)
                        paym_cheque_code = Paym_po_bo_Lin(3)
                    End If
                Case TenderType.CreditSale 'Credit Sale
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "CR", "SP")
                    If Get_Payment_Type_Only = False Then
                        PaymTypeCredit = Val(Paym_po_bo_Lin(17))
                    End If
                Case TenderType.CreditCard 'Credit Card
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "CC", "SP")
                    If Get_Payment_Type_Only = False Then
                        ' The card amount (field 17) and service amount (field 16) add up over all
                        ' card lines. The service value from field 15 and the card details are
                        ' overwritten, so they come from the last card line.
                        PaymTypeCard += Val(Paym_po_bo_Lin(17))
                        PaymTypeCardSrv = Val(Paym_po_bo_Lin(15))
                        PaymTypeCardSrvAmt += Val(Paym_po_bo_Lin(16))
                        paym_card_number = Paym_po_bo_Lin(13)
                        paym_card_expdt = Paym_po_bo_Lin(12)
                        paym_card_name = Paym_po_bo_Lin(11)
                        paym_card_AuthCode = Paym_po_bo_Lin(23)
                        paym_card_SlipNo = Paym_po_bo_Lin(24)
                        paym_card_holdname = Paym_po_bo_Lin(25)
                        paym_card_code = Paym_po_bo_Lin(3)
                    End If
                Case TenderType.Coupon 'Coupon
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "CO", "SP")
                    If Get_Payment_Type_Only = False Then
                        ' Coupon amount and service amount add up over coupon lines, while the
                        ' field 15 service value comes from the last coupon line.
                        PaymTypeCoupon += Val(Paym_po_bo_Lin(17))
                        PaymTypeCouponSrv = Val(Paym_po_bo_Lin(15))
                        PaymTypeCouponSrvAmt += Val(Paym_po_bo_Lin(16))

                        paym_coup_code = Paym_po_bo_Lin(3)
                        ' Codes (field 3) and denominations (field 18) are joined with the same
                        ' "@$^*" separator, in line order, so the nth code pairs with the nth
                        ' denomination. For example, codes C1 then C2 give "C1@$^*C2".
                        If Paym_cpn_code_sValue <> "" Then Paym_cpn_code_sValue += "@$^*"
                        Paym_cpn_code_sValue &= Paym_po_bo_Lin(3)
                        If Paym_cpn_denom_name_sValue <> "" Then Paym_cpn_denom_name_sValue += "@$^*"
                        Paym_cpn_denom_name_sValue &= Paym_po_bo_Lin(18)
                        PaymTypeCounponCode = Paym_cpn_code_sValue
                        PaymTypeCounponDenom = Paym_cpn_denom_name_sValue
                    End If
                Case TenderType.Wallet 'Wallet
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "WL", "SP")
                    If Get_Payment_Type_Only = False Then
                        ' The wallet amount and mobile number (field 13) are overwritten, so the
                        ' last wallet line wins.
                        PaymTypeWallet = Val(Paym_po_bo_Lin(17))
                        paym_wallet_mobileno = Paym_po_bo_Lin(13)
                        paym_wallet_code = Paym_po_bo_Lin(3)
                    End If

                Case TenderType.Voucher 'GiftVoucher
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "GV", "SP")
                    If Get_Payment_Type_Only = False Then
                        ' Field 18 carries the voucher's redeemed details as one string. Like the
                        ' other single-valued tenders, a later voucher line replaces the earlier
                        ' one.
                        PaymTypeGiftVoucher = Val(Paym_po_bo_Lin(17))
                        PaymTypeGiftvoucherCode = Paym_po_bo_Lin(3)
                        PaymTypeGiftvoucher_Redeemed_Details = Paym_po_bo_Lin(18)
                    End If
                Case TenderType.DueBill 'Due Bill
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "DU", "SP")
                    If Get_Payment_Type_Only = False Then
                        ' Due bill, RTGS, NEFT, credit note and suspense each keep only field 17
                        ' of their last line.
                        PaymTypeDue = Val(Paym_po_bo_Lin(17))
                    End If
                Case TenderType.RTGS 'RTGS
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "RT", "SP")
                    If Get_Payment_Type_Only = False Then
                        PaymTypeRTGS = Val(Paym_po_bo_Lin(17))
                    End If
                Case TenderType.NEFT 'NEFT
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "NF", "SP")
                    If Get_Payment_Type_Only = False Then
                        PaymTypeNEFT = Val(Paym_po_bo_Lin(17))
                    End If
                Case TenderType.CreditNote 'Credit Note
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "CN", "SP")
                    If Get_Payment_Type_Only = False Then
                        PaymTypeCreditNote = Val(Paym_po_bo_Lin(17))
                    End If
                Case TenderType.Suspense 'Suspense
                    Paym_Type_Name = IIf(Paym_Type_Name = "", "SU", "SP")
                    If Get_Payment_Type_Only = False Then
                        PaymTypeSuspense = Val(Paym_po_bo_Lin(17))
                    End If
            End Select
        Next

        If Get_Payment_Type_Only = True Then Exit Sub
    End Sub

    ''' <summary>
    ''' Replaces every "n." with a letter, from 0 as A to 25 as Z, wherever it appears in the text.
    ''' For example, "10.2" becomes "K.2" and "3.5" becomes "D.5".
    ''' </summary>
    Function ReplaceAlphaNumeric(ByVal Content As String) As String
        Content = Replace(Content, "25.", "Z.")
        Content = Replace(Content, "24.", "Y.")
        Content = Replace(Content, "23.", "X.")
        Content = Replace(Content, "22.", "W.")
        Content = Replace(Content, "21.", "V.")
        Content = Replace(Content, "20.", "U.")
        Content = Replace(Content, "19.", "T.")
        Content = Replace(Content, "18.", "S.")
        Content = Replace(Content, "17.", "R.")
        Content = Replace(Content, "16.", "Q.")
        Content = Replace(Content, "15.", "P.")
        Content = Replace(Content, "14.", "O.")
        Content = Replace(Content, "13.", "N.")
        Content = Replace(Content, "12.", "M.")
        Content = Replace(Content, "11.", "L.")
        Content = Replace(Content, "10.", "K.")

        ' Single digits come after the two-digit forms. Otherwise "12." would first become "1C.",
        ' which the "12." pattern could no longer match.
        Content = Replace(Content, "9.", "J.")
        Content = Replace(Content, "8.", "I.")
        Content = Replace(Content, "7.", "H.")
        Content = Replace(Content, "6.", "G.")
        Content = Replace(Content, "5.", "F.")
        Content = Replace(Content, "4.", "E.")
        Content = Replace(Content, "3.", "D.")
        Content = Replace(Content, "2.", "C.")
        Content = Replace(Content, "1.", "B.")
        Content = Replace(Content, "0.", "A.")
        Return Content
    End Function

    ''' <summary>
    ''' Maps a number to a letter, from 1 as A to 26 as Z. For example, "3" gives "C" and "26" gives
    ''' "Z". The replacement runs over the whole string, not just a whole value.
    ''' </summary>
    Function Get_Excel_column_Name(ByVal Content As String) As String
        Content = Replace(Content, "26", "Z")
        Content = Replace(Content, "25", "Y")
        Content = Replace(Content, "24", "X")
        Content = Replace(Content, "23", "W")
        Content = Replace(Content, "22", "V")
        Content = Replace(Content, "21", "U")
        Content = Replace(Content, "20", "T")
        Content = Replace(Content, "19", "S")
        Content = Replace(Content, "18", "R")
        Content = Replace(Content, "17", "Q")
        Content = Replace(Content, "16", "P")
        Content = Replace(Content, "15", "O")
        Content = Replace(Content, "14", "N")
        Content = Replace(Content, "13", "M")
        Content = Replace(Content, "12", "L")
        Content = Replace(Content, "11", "K")
        Content = Replace(Content, "10", "J")

        ' Two-digit numbers are replaced first so their digits aren't split. Once "26" has become
        ' "Z", the "2" and "6" steps find nothing left to change.
        Content = Replace(Content, "9", "I")
        Content = Replace(Content, "8", "H")
        Content = Replace(Content, "7", "G")
        Content = Replace(Content, "6", "F")
        Content = Replace(Content, "5", "E")
        Content = Replace(Content, "4", "D")
        Content = Replace(Content, "3", "C")
        Content = Replace(Content, "2", "B")
        Content = Replace(Content, "1", "A")
        Return Content
    End Function

End Module
