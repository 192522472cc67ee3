''' <summary>
''' Flash card report (menu 3011): each day of the period at a glance, from Tran_Sales_Head: bills,
''' quantity, sales by payment (cash, card, credit, coupon), discounts, tax and profit.
''' </summary>
Public Class FrmFlashCard

    Protected Overrides ReadOnly Property Report_Caption As String
        Get
            Return "Flash Card Report"
        End Get
    End Property

    Protected Overrides Sub Fill_Report()
        ' Grouping by Bill_Date gives one row a day, and a day with no bills gets no row at all.
        Sql = "Select Bill_Date, count(*) Bills, sum(Bill_Total_Qty) Total_Qty, sum(Bill_Cash_Amt) Cash_Amt, sum(Bill_Card_Amt) Card_Amt"
        Sql &= ", sum(Bill_Credit_Amt) Credit_Amt, sum(Bill_Coupon_Amt) Coupon_Amt"
        ' Each discount is wrapped in isnull because one null term would make the row's sum null.
        ' For example, 5, null and 2 add up to 7 rather than null.
        Sql &= ", sum(isnull(Bill_Item_Disc_Amt, 0) + isnull(Bill_Cash_Disc1_Amt, 0) + isnull(Bill_Cash_Disc2_Amt, 0)) Disc_Amt"
        Sql &= ", sum(Bill_Vat_Amt) Tax_Amt, sum(Bill_Net_Amt) Net_Amt, sum(Bill_Profit_Amt) Profit_Amt"
        Sql &= " from Tran_Sales_Head where Bill_Date >= @P0 and Bill_Date < @P1 group by Bill_Date order by Bill_Date"
        ' The upper bound is the day after the To date, compared with "<". A To date of the 10th
        ' runs up to the 11th, so bills at any time on the 10th are included.
        MyRep.Report_View = Get_View(Sql, "FlashCard_Report", DtpFromDt.Value.Date, DtpToDt.Value.Date.AddDays(1))
        MyRep.Report_Graph_Field = "Bill_Date"
        MyRep.Add("Bill_Date", "Date", 90, , "dd/MM/yyyy")
        MyRep.Add("Bills", "Bills", 60, , "0", "SUM", "R")
        MyRep.Add("Total_Qty", "Qty", 80, , "0.000", "SUM", "R")
        MyRep.Add("Cash_Amt", "Cash", 100, , "0.00", "SUM", "R")
        MyRep.Add("Card_Amt", "Card", 100, , "0.00", "SUM", "R")
        MyRep.Add("Credit_Amt", "Credit", 100, , "0.00", "SUM", "R")
        MyRep.Add("Coupon_Amt", "Coupon", 90, , "0.00", "SUM", "R")
        MyRep.Add("Disc_Amt", "Discount", 90, , "0.00", "SUM", "R")
        MyRep.Add("Tax_Amt", "Tax", 90, , "0.00", "SUM", "R")
        MyRep.Add("Net_Amt", "Net Sales", 110, , "0.00", "SUM", "R", , True)
        MyRep.Add("Profit_Amt", "Profit", 100, , "0.00", "SUM", "R")
    End Sub

End Class
