''' <summary>
''' Tax returns (menus 2015/9010 purchase, 9009 GSTR1 sales) summed by tax rate from the purchase or
''' sales lines of the period; with Session_Report (3029) the till sessions of the period and their
''' tender totals.
''' </summary>
Public Class FrmVatReturns

#Region "Declarations"
    ''' <summary>
    ''' The value picks both the caption and the query in Fill_Report. Any value other than
    ''' GstReturns_Returns or Session_Report falls through to the purchase query.
    ''' </summary>
    Public Enum Report_GstReturns
        Purchase_Returns = 0
        GstReturns_Returns = 1
        Session_Report = 2
    End Enum

    ''' <summary>
    ''' If the caller never sets Report_Type, this holds Purchase_Returns (0), so the purchase
    ''' report runs.
    ''' </summary>
    Private Prop_Report_Type As Report_GstReturns
#End Region

#Region "Properties set by the caller"
    Public Property Report_Type As Report_GstReturns
        Get
            Return Prop_Report_Type
        End Get
        Set(ByVal value As Report_GstReturns)
            Prop_Report_Type = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' This follows the same three-way choice as Fill_Report: purchase is the Case Else in both.
    ''' </summary>
    Protected Overrides ReadOnly Property Report_Caption As String
        Get
            Select Case Prop_Report_Type
                Case Report_GstReturns.GstReturns_Returns : Return "GSTR1 Sales Returns"
                Case Report_GstReturns.Session_Report : Return "Session Detail Report"
                Case Else : Return "Purchase Vat Returns"
            End Select
        End Get
    End Property

    Protected Overrides Sub Fill_Report()
        ' From_Dt drops the time of day. To_Dt is the day after the chosen end date, and each
        ' query tests "< @P1", so the whole last day is included. For example, an end date of
        ' 31/03 gives To_Dt 01/04 00:00, and a bill stamped 31/03 18:30 still counts.
        Dim From_Dt As Date = DtpFromDt.Value.Date, To_Dt As Date = DtpToDt.Value.Date.AddDays(1)
        Select Case Prop_Report_Type
            Case Report_GstReturns.GstReturns_Returns
                ' Taxable is net minus tax minus cess, with a null cess read as 0. For example,
                ' net 118, tax 18 and cess null give taxable 100. Bills counts distinct bill
                ' numbers within each rate, so a bill whose lines carry two rates appears in both
                ' rows.
                Sql = "Select Bill_Vat_Perc Tax_Perc, count(distinct Bill_No) Bills, sum(Bill_Net_Amt - Bill_Vat_Amt - isnull(Bill_Cess_Amt, 0)) Taxable_Amt"
                Sql &= ", sum(isnull(Bill_Sgst_Amt, 0)) Sgst_Amt, sum(isnull(Bill_cgst_Amt, 0)) Cgst_Amt, sum(Bill_Vat_Amt) Tax_Amt, sum(isnull(Bill_Cess_Amt, 0)) Cess_Amt, sum(Bill_Net_Amt) Net_Amt"
                ' The period is tested on the sales head date through the subquery, while rows are
                ' grouped by each line's own tax rate.
                Sql &= " from Tran_Sales_Dtl where Bill_No in (Select Bill_No from Tran_Sales_Head where Bill_Date >= @P0 and Bill_Date < @P1) group by Bill_Vat_Perc order by Bill_Vat_Perc"
                ' From_Dt and To_Dt are passed in the order of @P0 and @P1.
                MyRep.Report_View = Get_View(Sql, "Gstr1_Report", From_Dt, To_Dt)
                Add_Tax_Columns()
            Case Report_GstReturns.Session_Report
                ' This returns one row per tender line of each session. Because of the inner join,
                ' a session with no detail rows does not appear.
                Sql = "Select h.Sess_Code, h.Sess_Date, h.Sess_Ctr_Code, h.Sess_User_Id, h.Sess_Start_Time, h.Sess_Closing_Time, d.Sess_Tender_Code"
                Sql &= ", d.Sess_Amount, d.Sess_Collection_Amount, d.Sess_Dif_Amount"
                Sql &= " from Tran_Session_Head h inner join Tran_Session_Dtl d on d.Sess_Code = h.Sess_Code"
                Sql &= " where h.Sess_Date >= @P0 and h.Sess_Date < @P1 order by h.Sess_Code, d.Sess_Tender_Code"
                MyRep.Report_View = Get_View(Sql, "Session_Report", From_Dt, To_Dt)
                MyRep.Add("Sess_Code", "Session", 70, , "", "", "L", , , , , True)
                MyRep.Add("Sess_Date", "Date", 90, , "dd/MM/yyyy")
                MyRep.Add("Sess_Ctr_Code", "Counter", 70)
                MyRep.Add("Sess_User_Id", "User", 90)
                MyRep.Add("Sess_Start_Time", "Start", 130, , "dd/MM/yyyy HH:mm")
                MyRep.Add("Sess_Closing_Time", "Closing", 130, , "dd/MM/yyyy HH:mm")
                MyRep.Add("Sess_Tender_Code", "Tender", 70)
                ' The three money columns are totalled with SUM; the session and time columns are
                ' not.
                MyRep.Add("Sess_Amount", "Amount", 100, , "0.00", "SUM", "R")
                MyRep.Add("Sess_Collection_Amount", "Collection", 100, , "0.00", "SUM", "R")
                MyRep.Add("Sess_Dif_Amount", "Difference", 100, , "0.00", "SUM", "R")
            Case Else
                ' The purchase lines are joined to their head only to filter on Purc_Date. The
                ' taxable and cess arithmetic matches the sales branch.
                Sql = "Select Purc_Vat_Perc Tax_Perc, count(distinct d.Purc_No) Bills, sum(d.Purc_Net_Amt - d.Purc_Vat_Amt - isnull(d.Purc_Cess_Amt, 0)) Taxable_Amt"
                Sql &= ", sum(isnull(Purc_Sgst_Amt, 0)) Sgst_Amt, sum(isnull(Purc_cgst_Amt, 0)) Cgst_Amt, sum(d.Purc_Vat_Amt) Tax_Amt, sum(isnull(d.Purc_Cess_Amt, 0)) Cess_Amt, sum(d.Purc_Net_Amt) Net_Amt"
                Sql &= " from Tran_Purc_Dtl d inner join Tran_Purc_Head h on h.Purc_No = d.Purc_No"
                Sql &= " where h.Purc_Date >= @P0 and h.Purc_Date < @P1 group by Purc_Vat_Perc order by Purc_Vat_Perc"
                MyRep.Report_View = Get_View(Sql, "Purchase_VatReturns", From_Dt, To_Dt)
                Add_Tax_Columns()
        End Select
    End Sub

    ''' <summary>
    ''' Both tax queries share this column layout, so their SQL aliases must stay the same as the
    ''' field names here.
    ''' </summary>
    Private Sub Add_Tax_Columns()
        MyRep.Add("Tax_Perc", "Tax %", 70, , "0.00", "", "R")
        MyRep.Add("Bills", "Bills", 60, , "0", "SUM", "R")
        MyRep.Add("Taxable_Amt", "Taxable", 110, , "0.00", "SUM", "R")
        MyRep.Add("Sgst_Amt", "SGST", 100, , "0.00", "SUM", "R")
        MyRep.Add("Cgst_Amt", "CGST", 100, , "0.00", "SUM", "R")
        MyRep.Add("Tax_Amt", "Tax", 100, , "0.00", "SUM", "R")
        MyRep.Add("Cess_Amt", "Cess", 90, , "0.00", "SUM", "R")
        MyRep.Add("Net_Amt", "Net Amount", 110, , "0.00", "SUM", "R")
    End Sub

End Class
