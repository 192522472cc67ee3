' Prints a purchase return through System.Drawing printing, one page for each PrintPage call. The
' logo, company name and address lines take their position and font from PurchaseRet_Print_Ini.
' Header, party, line, item and batch data come from the shared views Dv_Head, Dv_Cust, Dv_Dtl,
' Dv_Item and Dv_Batch. Each call redraws the whole header, then prints detail rows starting at
' More_Page_CurRow until the row area is full. It then either saves the row to resume from and
' asks for another page, or draws the totals footer. Running totals carry between calls in the
' shared Page_Tot_* fields, so the last page's footer includes rows from every page.
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports Mibevan.ModCommon_Variables

Partial Public Class Cls_Print

    ''' <summary>
    ''' PrintPage handler for one page of the return. The sender must be the PrintDocument, because
    ''' its PaperSize height sets both the page-break threshold and the footer position. The handler
    ''' is called again for as long as it leaves e.HasMorePages True, and it relies on
    ''' More_Page_CurRow and the Page_Tot_* fields to keep state between those calls.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_Return_WinPrint_Job_02(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim VBatch_Cde As String, Vac_Qty As String
        Dim Vda_Qty As String

        Dim p1Font As Font, p2Font As Font

        Dim PageRow_Count As Integer, Vbat_idx As Object, VItem_idx As Integer, VDec As Integer

        Dim VPrn_Rate As Double, VPrn_Amt As Double

        Dim V_Item_Name As String, VHsn_Cde As String, V_MRP As Double, VBom_Qty2 As Double, VItem_Code As Long, VItem_Id As String
        Dim VBom_Qty As Double
        Dim VNet_Amt As Double, VUnitRate As Double, VSelling As Double, V_Qty As Double
        Dim VNet_Value As Double

        Dim VDiscAmt As Double
        Dim VFreeQty As Double, VPrn_FreeQty As Double, VPrn_TaxFreeValue As Double, VPrn_TaxableFreeValue As Double

        Dim VFreight_Amt As Double, VGrossValue As Double
        Dim VVat_Perc As Double

        Dim Vscm_Gst_No As String

        Dim VMRP As Double, VAmt_FC As Double, VTotQty As Double

        Dim Prn_Tit As String
        Dim I As Integer

        Dim PageWidth As Integer = e.MarginBounds.Width
        Dim X As Integer = 0, Y As Integer = 0
        ' Base row height. Detail rows step further than this, as worked out in the row loop, and
        ' the footer layout steps by Row_Ht + 4.
        Dim Row_Ht As Integer = 15
        Dim sLeftAlign As New StringFormat()
        Dim sRightAlign As New StringFormat()
        Dim sCenterAlign As New StringFormat()
        Dim TextRect As Rectangle = New Rectangle()
        Dim Pen1 As Pen = New Pen(Color.Gray, 1)
        Dim r1 As Rectangle = New Rectangle()
        Dim r2 As Rectangle = New Rectangle()
        Dim Rec_re1 As Rectangle = New Rectangle()
        Dim Rec_re2 As Rectangle = New Rectangle()
        Dim Rec_Amt As Rectangle = New Rectangle()
        Dim Rec_Amt_Words As Rectangle = New Rectangle()
        Dim RCell1 As Rectangle = New Rectangle()
        Dim RCell2 As Rectangle = New Rectangle()
        Dim RCell3 As Rectangle = New Rectangle()
        Dim RCell4 As Rectangle = New Rectangle()
        Dim RCell5 As Rectangle = New Rectangle()
        Dim RCell6 As Rectangle = New Rectangle()
        Dim RCell7 As Rectangle = New Rectangle()
        Dim RCell8 As Rectangle = New Rectangle()
        Dim RCell9 As Rectangle = New Rectangle()
        Dim RCell10 As Rectangle = New Rectangle()
        Dim RCell11 As Rectangle = New Rectangle()
        Dim RCell12 As Rectangle = New Rectangle()
        ' Font family name used for every fixed-layout text on the page. Only the company name and
        ' the two address lines take their fonts from the settings.
        Dim PrevDrawText As String = "Verdana"
        Dim Tot_Qty As Double, Tot_FreeQty As Double, Tot_Dis_Amt As Double, Tot_Vat_Amt As Double
        Dim Tot_Net_Amt As Double, Tot_Sal_Amt As Double, Tot_Taxable_Net_Amt As Double, Tot_Taxable_Sal_Amt As Double

        sLeftAlign.Alignment = StringAlignment.Near
        sLeftAlign.LineAlignment = StringAlignment.Center

        sRightAlign.Alignment = StringAlignment.Far
        sRightAlign.LineAlignment = StringAlignment.Center

        sCenterAlign.Alignment = StringAlignment.Center
        sCenterAlign.LineAlignment = StringAlignment.Center

        ' A resume row of zero marks the first page of a job, so the shared running totals are
        ' cleared. On continuation pages they keep the sums from earlier pages.
        If More_Page_CurRow = 0 Then
            Page_Tot_Qty = 0
            Page_Tot_FreeQty = 0
            Page_Tot_Dis_Amt = 0
            Page_Tot_Vat_Amt = 0
            Page_Tot_Net_Amt = 0
            Page_Tot_Sal_Amt = 0
            Page_Tot_Taxable_Net_Amt = 0
            Page_Tot_Taxable_Sal_Amt = 0
        End If
        ' The locals start from the shared totals and are written back after each printed row. A
        ' page break at any row therefore leaves the shared fields matching exactly the rows
        ' already printed.
        Tot_Qty = Page_Tot_Qty
        Tot_FreeQty = Page_Tot_FreeQty
        Tot_Dis_Amt = Page_Tot_Dis_Amt
        Tot_Vat_Amt = Page_Tot_Vat_Amt
        Tot_Net_Amt = Page_Tot_Net_Amt
        Tot_Sal_Amt = Page_Tot_Sal_Amt
        Tot_Taxable_Net_Amt = Page_Tot_Taxable_Net_Amt
        Tot_Taxable_Sal_Amt = Page_Tot_Taxable_Sal_Amt

        Try
            ' Optional logo. A zero width in the settings stretches it from Image_Left to the page
            ' width, and a zero height falls back to 50. The image is disposed right after
            ' drawing, because the file is opened again on every page.
            If PurchaseRet_Print_Ini.Image <> String.Empty Then
                Dim img As Image
                img = Image.FromFile(PurchaseRet_Print_Ini.Image)
                r1 = New Rectangle(PurchaseRet_Print_Ini.Image_Left, PurchaseRet_Print_Ini.Image_Top, IIf(PurchaseRet_Print_Ini.Image_Width <> 0, PurchaseRet_Print_Ini.Image_Width, PageWidth - PurchaseRet_Print_Ini.Image_Left), IIf(PurchaseRet_Print_Ini.Image_Height <> 0, PurchaseRet_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(img, r1)
                img.Dispose()
            End If

            '----------For Comp_Name
            Prn_Tit = ""
            Prn_Tit = Prop_CompName
            ' A top of -999 in the settings suppresses the company name: the font and rectangle
            ' are still built, but an empty string is drawn.
            If PurchaseRet_Print_Ini.CompName_Top = -999 Then Prn_Tit = ""
            p2Font = New Font(PurchaseRet_Print_Ini.CompName_Font_Name, PurchaseRet_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If PurchaseRet_Print_Ini.CompName_Font_Bold = 0 Then p2Font = New Font(PurchaseRet_Print_Ini.CompName_Font_Name, PurchaseRet_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is replaced inside the shared settings object itself, so later pages
            ' and later print jobs see the computed width instead of zero. The same holds for both
            ' address lines below.
            If PurchaseRet_Print_Ini.CompName_Width = 0 Then PurchaseRet_Print_Ini.CompName_Width = PageWidth - PurchaseRet_Print_Ini.CompName_Left
            r1 = New Rectangle(PurchaseRet_Print_Ini.CompName_Left, PurchaseRet_Print_Ini.CompName_Top, PurchaseRet_Print_Ini.CompName_Width, PurchaseRet_Print_Ini.CompName_Height)
            ' Alignment looks only at the first letter of the setting, ignoring case: L gives
            ' left, R gives right, and anything else, an empty value included, centres the text.
            If Mid(PurchaseRet_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, r1, sLeftAlign)
            ElseIf Mid(PurchaseRet_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, r1, sRightAlign)
            Else
                e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, r1, sCenterAlign)
            End If


            '----------For Comp_Addr1
            p2Font = New Font(PurchaseRet_Print_Ini.CompAddr1_Font_Name, PurchaseRet_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If PurchaseRet_Print_Ini.CompAddr1_Font_Bold = 0 Then p2Font = New Font(PurchaseRet_Print_Ini.CompAddr1_Font_Name, PurchaseRet_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            Prn_Tit = Prop_CompAddr
            If PurchaseRet_Print_Ini.CompAddr1_Width = 0 Then PurchaseRet_Print_Ini.CompAddr1_Width = PageWidth - PurchaseRet_Print_Ini.CompAddr1_Left
            r1 = New Rectangle(PurchaseRet_Print_Ini.CompAddr1_Left, PurchaseRet_Print_Ini.CompAddr1_Top, PurchaseRet_Print_Ini.CompAddr1_Width, PurchaseRet_Print_Ini.CompAddr1_Height)
            If Mid(PurchaseRet_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, r1, sLeftAlign)
            ElseIf Mid(PurchaseRet_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, r1, sRightAlign)
            Else
                e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, r1, sCenterAlign)
            End If

            '----------For Comp_Addr2
            p2Font = New Font(PurchaseRet_Print_Ini.CompAddr2_Font_Name, PurchaseRet_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If PurchaseRet_Print_Ini.CompAddr2_Font_Bold = 0 Then p2Font = New Font(PurchaseRet_Print_Ini.CompAddr2_Font_Name, PurchaseRet_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' Place, city and PIN are joined with single spaces. An empty part still leaves its
            ' separating space, so the centred or right-aligned text can shift slightly.
            Prn_Tit = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If PurchaseRet_Print_Ini.CompAddr2_Width = 0 Then PurchaseRet_Print_Ini.CompAddr2_Width = PageWidth - PurchaseRet_Print_Ini.CompAddr2_Left
            r1 = New Rectangle(PurchaseRet_Print_Ini.CompAddr2_Left, PurchaseRet_Print_Ini.CompAddr2_Top, PurchaseRet_Print_Ini.CompAddr2_Width, PurchaseRet_Print_Ini.CompAddr2_Height)
            If Mid(PurchaseRet_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, r1, sLeftAlign)
            ElseIf Mid(PurchaseRet_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, r1, sRightAlign)
            Else
                e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, r1, sCenterAlign)
            End If


            ' From here the layout flows down from the top of the second address line, not its
            ' bottom. The GSTin row therefore sits one Row_Ht below that top, whatever height the
            ' settings give the address.
            X = 0
            Y = r1.Y

            '----------For GstIn
            p2Font = New Font(PrevDrawText, 8, FontStyle.Regular)
            Prn_Tit = "GSTin : " & Prop_CompTin.Trim

            ' Without a company GSTin an empty string is drawn. The phone text on the same row is
            ' drawn regardless, so a blank phone still prints "Ph ".
            If Prop_CompTin.Trim = "" Then Prn_Tit = ""
            Y = Y + Row_Ht

            r1 = New Rectangle(X, Y, PageWidth, Row_Ht)
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, r1, sLeftAlign)

            '----------For Phn_No
            Prn_Tit = "Ph " & Prop_CompPhone.Trim
            ' Uses the same rectangle as the GSTin but right-aligned, so both share one line
            ' across the page.
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, r1, sRightAlign)


            Y = Y + Row_Ht * 2

            '---------For PurchaseRet Title
            Prn_Tit = Prop_Print_Head_Title
            ' When no title was set, the description is looked up in tran_ref_master using screen
            ' code 28 and the book type from the return header. Val turns a blank book type into 0
            ' before it is added to the query text.
            If Prop_Print_Head_Title = "" Then Prn_Tit = Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 28 and Tran_ref_Book_Type = " & Val(Dv_Head(0)("purret_book_type").ToString & ""))
            r1 = New Rectangle(X, Y, PageWidth, Row_Ht)
            p2Font = New Font(PrevDrawText, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, r1, sCenterAlign)


            Y = Y + Row_Ht
            e.Graphics.DrawLine(Pens.Gray, X, Y, PageWidth, Y)


            Y = Y + 4

            '-----------For Bilto Name & Addr
            Rec_re1 = New Rectangle(X, Y, PageWidth * 0.34, Row_Ht)
            r1 = New Rectangle(Rec_re1.Left, Rec_re1.Top, Rec_re1.Width, Rec_re1.Height)
            ' Only the first row of Dv_Cust is read. The party name fills the left 34% of the
            ' width in 10-point bold.
            Prn_Tit = Dv_Cust(0)("Dist_Name").ToString

            p2Font = New Font(PrevDrawText, 10, FontStyle.Bold)
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, r1, sLeftAlign)

            Rec_re1 = New Rectangle(Rec_re1.Left + Rec_re1.Width, Rec_re1.Top, PageWidth * 0.33, Rec_re1.Height)
            Vscm_Gst_No = Dv_Cust(0)("Dist_Gst_Number").ToString

            '---For GstIn
            Prn_Tit = "GSTin : " & Vscm_Gst_No
            If Vscm_Gst_No = "" Then Prn_Tit = ""
            ' The party GSTin goes Row_Ht + 5, which is 20 units, below the name. The two-column
            ' block starts another 20 units below that.
            Y = Y + (Row_Ht + 5)
            r1 = New Rectangle(X, Y, PageWidth, Row_Ht)
            p2Font = New Font(PrevDrawText, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, r1, sLeftAlign)

            Y = Y + (Row_Ht + 5)


            ' Left block of the two-column section, covering half the page. Labels use the first
            ' 40% of that half (20% of the page) and values the next 40%. Each label and value
            ' rectangle moves down by its own height, so the three rows are 15 units apart.
            Rec_re1 = New Rectangle(X, Y, PageWidth * 0.5, Row_Ht)
            Rec_re2 = New Rectangle(Rec_re1.Left, Rec_re1.Top, Rec_re1.Width * 0.4, Rec_re1.Height)
            '---For PurRet Date
            Prn_Tit = "PurRet Date"
            p2Font = New Font(PrevDrawText, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, Rec_re2, sLeftAlign)

            Rec_Amt = New Rectangle(Rec_re2.Left + Rec_re2.Width, Rec_re2.Top, Rec_re1.Width * 0.4, Rec_re2.Height)
            ' Prints the header's purret_Date as day/month/year.
            Prn_Tit = Format(Dv_Head(0)("purret_Date"), "dd/MM/yyyy")

            p2Font = New Font(PrevDrawText, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, Rec_Amt, sLeftAlign)


            Rec_re2 = New Rectangle(Rec_re2.Left, Rec_re2.Top + Rec_re2.Height, Rec_re2.Width, Rec_re2.Height)
            '---For PurRet Number
            Prn_Tit = "PurRet Number"
            p2Font = New Font(PrevDrawText, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, Rec_re2, sLeftAlign)


            Rec_Amt = New Rectangle(Rec_Amt.Left, Rec_Amt.Top + Rec_Amt.Height, Rec_Amt.Width, Rec_Amt.Height)
            Prn_Tit = Dv_Head(0)("purret_Ref_no").ToString


            p2Font = New Font(PrevDrawText, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, Rec_Amt, sLeftAlign)

            Rec_re2 = New Rectangle(Rec_re2.Left, Rec_re2.Top + Rec_re2.Height, Rec_re2.Width, Rec_re2.Height)
            '---For PurRet Amount
            Prn_Tit = "PurRet Amount"
            p2Font = New Font(PrevDrawText, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, Rec_re2, sLeftAlign)

            Rec_Amt = New Rectangle(Rec_Amt.Left, Rec_Amt.Top + Rec_Amt.Height, Rec_Amt.Width, Rec_Amt.Height)

            ' Val on the text of the net amount gives 0 for a blank value, so an amount is always
            ' printed in this slot.
            Prn_Tit = Format(Val(Dv_Head(0)("purret_Net_Amt").ToString), Format_AmtWithPaise)

            p2Font = New Font(PrevDrawText, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, Rec_Amt, sLeftAlign)


            ' The right block starts where the left half ends. Labels take 60% of that half,
            ' right-aligned, and values take the remaining 40%. The value rectangles end exactly
            ' at PageWidth (0.5 + 0.3 + 0.2 of the width), so both columns line up on the right
            ' edge.
            Rec_re1 = New Rectangle(Rec_re1.Left + Rec_re1.Width, Rec_re1.Top, PageWidth * 0.5, Rec_re1.Height)
            Rec_re2 = New Rectangle(Rec_re1.Left, Rec_re1.Top, Rec_re1.Width * 0.6, Rec_re1.Height)
            '-----For Cash Discount
            Prn_Tit = "Cash Discount"
            p2Font = New Font(PrevDrawText, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, Rec_re2, sRightAlign)

            Rec_Amt = New Rectangle(Rec_re2.Left + Rec_re2.Width, Rec_re2.Top, Rec_re1.Width * 0.4, Rec_re2.Height)
            ' Shows the percentage with two decimals followed by the amount. For example, a 2.5
            ' percent discount prints as "2.50%, " followed by the amount in Format_AmtWithPaise.
            Prn_Tit = Format(Val(Dv_Head(0)("purret_Cash_Disc1_Perc").ToString), "#0.00") & "%, " & Format(Val(Dv_Head(0)("purret_Cash_Disc1_Amt").ToString), Format_AmtWithPaise)
            p2Font = New Font(PrevDrawText, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, Rec_Amt, sRightAlign)


            Rec_re2 = New Rectangle(Rec_re2.Left, Rec_re2.Top + Rec_re2.Height, Rec_re2.Width, Rec_re2.Height)
            '-----For Gst
            Prn_Tit = "Gst"
            p2Font = New Font(PrevDrawText, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, Rec_re2, sRightAlign)

            Rec_Amt = New Rectangle(Rec_Amt.Left, Rec_Amt.Top + Rec_Amt.Height, Rec_Amt.Width, Rec_Amt.Height)
            Prn_Tit = Format(Val(Dv_Head(0)("purret_Vat_Amt").ToString), Format_AmtWithPaise)
            p2Font = New Font(PrevDrawText, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, Rec_Amt, sRightAlign)

            Rec_re2 = New Rectangle(Rec_re2.Left, Rec_re2.Top + Rec_re2.Height, Rec_re2.Width, Rec_re2.Height)

            '-----For User
            Prn_Tit = "User"
            p2Font = New Font(PrevDrawText, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, Rec_re2, sRightAlign)

            Rec_Amt = New Rectangle(Rec_Amt.Left, Rec_Amt.Top + Rec_Amt.Height, Rec_Amt.Width, Rec_Amt.Height)

            Prn_Tit = Dv_Head(0)("User_Id").ToString
            p2Font = New Font(PrevDrawText, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, Rec_Amt, sRightAlign)


            ' The header ends 3 units below the last right-block row. Both blocks start at the
            ' same Y and stack three rows of equal height, so their bottoms coincide.
            Y = Rec_re2.Top + Rec_re2.Height + 3

            e.Graphics.DrawLine(Pens.Gray, X, Y, PageWidth, Y)

            '------- Item Details Headings -----------

            RCell1 = New Rectangle(X, Y + 2, PageWidth * 0.05, Row_Ht)
            ' Each column starts at the previous one's right edge. The fractions 5, 8, 10, 28, 7,
            ' 8, 7, 8 and 18 percent add up to 99% of PageWidth. The same layout is rebuilt for
            ' every row and again for the footer, so a width change must be made in all three
            ' places.
            RCell2 = New Rectangle(RCell1.Left + RCell1.Width, RCell1.Top, PageWidth * 0.08, Row_Ht)
            RCell3 = New Rectangle(RCell2.Left + RCell2.Width, RCell2.Top, PageWidth * 0.1, Row_Ht)
            RCell4 = New Rectangle(RCell3.Left + RCell3.Width, RCell3.Top, PageWidth * 0.28, Row_Ht)

            RCell5 = New Rectangle(RCell4.Left + RCell4.Width, RCell4.Top, PageWidth * 0.07, Row_Ht)
            RCell6 = New Rectangle(RCell5.Left + RCell5.Width, RCell5.Top, PageWidth * 0.08, Row_Ht)
            RCell7 = New Rectangle(RCell6.Left + RCell6.Width, RCell6.Top, PageWidth * 0.07, Row_Ht)
            RCell8 = New Rectangle(RCell7.Left + RCell7.Width, RCell7.Top, PageWidth * 0.08, Row_Ht)
            RCell9 = New Rectangle(RCell8.Left + RCell8.Width, RCell8.Top, PageWidth * 0.18, Row_Ht)

            p2Font = New Font(PrevDrawText, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", p2Font, Brushes.Black, RCell1, sLeftAlign)
            e.Graphics.DrawString("Code", p2Font, Brushes.Black, RCell2, sLeftAlign)
            e.Graphics.DrawString("HSN/SAC", p2Font, Brushes.Black, RCell3, sLeftAlign)
            e.Graphics.DrawString("Description", p2Font, Brushes.Black, RCell4, sLeftAlign)
            e.Graphics.DrawString("Qty", p2Font, Brushes.Black, RCell5, sRightAlign)

            ' Tax% goes in RCell7 and Rate in RCell6, so on paper Rate comes before Tax%, whatever
            ' the order of these calls.
            e.Graphics.DrawString("Tax%", p2Font, Brushes.Black, RCell7, sRightAlign)
            e.Graphics.DrawString("Rate", p2Font, Brushes.Black, RCell6, sRightAlign)

            e.Graphics.DrawString("NetCost", p2Font, Brushes.Black, RCell8, sRightAlign)
            e.Graphics.DrawString("Amount", p2Font, Brushes.Black, RCell9, sRightAlign)

            '------------End  Header For Item Head Bottom-------------------

            Y = Y + Row_Ht + 5
            ' Detail rows are positioned from RCell4's bottom edge rather than from Y. This rule
            ' line only marks the bottom of the headings.
            e.Graphics.DrawLine(Pens.Gray, X, Y, PageWidth, Y)


            '------Printing Item Details ---------------
            Dim VSNO As String = 0
            ' Counts rows on this page alone and drives the alternating shading. The serial
            ' number, by contrast, comes from the overall row index.
            PageRow_Count = 0
            p1Font = New Font(PrevDrawText, 8, FontStyle.Regular)
            Row_Ht = 15

            ' Resumes at the row saved by the previous page's break. The first call of a job
            ' starts at 0.
            For I = More_Page_CurRow To Dv_Dtl.Count - 1

                VBatch_Cde = Val(Dv_Dtl(I)("purret_Batch_Code").ToString & "")
                ' A negative result from the batch lookup marks a missing batch. In that case the
                ' MRP and selling price stay 0 for this row.
                Vbat_idx = Dv_Batch.Find(VBatch_Cde)
                If Vbat_idx >= 0 Then
                Else
                    Vbat_idx = -1
                End If
                VItem_Code = Val(Dv_Dtl(I)("purret_Item_Code").ToString & "")

                ' The item name, HSN code, item id and decimal places all come from the Dv_Item
                ' row matched on the line's item code.
                VItem_idx = Dv_Item.Find(VItem_Code)
                V_Item_Name = Dv_Item(VItem_idx)("Item_Name").ToString & ""
                VHsn_Cde = Dv_Item(VItem_idx)("Item_Gst_Hsn").ToString & ""
                VItem_Id = Dv_Item(VItem_idx)("Item_Id").ToString & ""
                VItem_idx = Dv_Item.Find(VItem_Code)
                VDec = Val(Dv_Item(VItem_idx)("item_decimal").ToString & "")

                V_Qty = Val(Dv_Dtl(I)("purret_Qty").ToString & "")
                VFreeQty = 0
                VUnitRate = Val(Dv_Dtl(I)("purret_Cost").ToString & "")

                VVat_Perc = Val(Dv_Dtl(I)("purret_Vat_Perc").ToString & "")
                V_MRP = 0
                VMRP = 0
                VBom_Qty2 = 0
                VSelling = 0
                VTotQty = 0
                VNet_Amt = 0
                ' Net cost per unit is the line's net amount divided by its quantity; for example,
                ' 250 over a quantity of 5 gives 50. A zero or negative quantity leaves it at 0,
                ' so there is no division by zero.
                If V_Qty > 0 Then
                    VNet_Amt = Val(Dv_Dtl(I)("PurRet_Net_Amt").ToString & "") / Val(V_Qty)
                End If
                VAmt_FC = 0
                VPrn_FreeQty = 0
                VBom_Qty = 0

                If Vbat_idx >= 0 Then
                    VMRP = Val(Dv_Batch(Vbat_idx)("Batch_Mrp").ToString & "")
                    VSelling = Val(Dv_Batch(Vbat_idx)("Batch_Selling").ToString & "")
                End If
                ' The discount added to the totals is the item discount plus the second cash
                ' discount.
                VDiscAmt = Val(Dv_Dtl(I)("purret_Item_Disc_Amt").ToString & "") + Val(Dv_Dtl(I)("purret_Cash_Disc2_Amt").ToString & "")
                VFreight_Amt = Val(Dv_Dtl(I)("purret_Freight_Amt").ToString & "")
                VGrossValue = Val(Dv_Dtl(I)("purret_Net_Amt").ToString & "")

                ' Selling value is the batch selling price times (quantity plus free quantity),
                ' and the free quantity is set to 0 above. It only feeds Tot_Sal_Amt, which the
                ' footer does not print.
                VNet_Value = Val(VSelling) * Val(V_Qty + VFreeQty)
                ' Serial numbers come from the overall row index, so numbering continues across
                ' pages instead of restarting on each one.
                VSNO = I + 1
                VPrn_TaxFreeValue = Val(VPrn_Amt) * Val(V_Qty + VFreeQty)
                VPrn_TaxableFreeValue = Val(VPrn_Rate) * Val(V_Qty + VFreeQty)

                VItem_idx = Dv_Item.Find(VItem_Code)
                VDec = Val(Dv_Item(VItem_idx)("item_decimal").ToString & "")
                ' Quantity is shown with the item's decimal places. An item_decimal of 3 gives the
                ' pattern "#0.000", so 2.5 prints as 2.500; a value of 0 gives "#0" and whole
                ' units.
                Vac_Qty = Format(V_Qty, IIf(VDec = 0, "#0", "#0." & New String("0", VDec)))
                Vda_Qty = Format(V_MRP, IIf(VDec = 0, "#0", "#0." & New String("0", VDec)))

                ' Each row's Y is 4 below the bottom of the previous row's cells, and those cells
                ' start at Y + 2. Rows are therefore 21 units apart: 2 + Row_Ht 15 + 4. For the
                ' first row, RCell4 is still the heading cell.
                Y = RCell4.Top + RCell4.Height + 4

                ' The page break happens when the next row's top reaches within 11 rows of the
                ' paper height less the top margin. With Row_Ht 15 that is 165 units, so a paper
                ' height of 1169 breaks at Y >= 1004 less that margin.
                If Y >= CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - e.MarginBounds.Top - (Row_Ht * 11) Then
                    e.Graphics.DrawLine(Pens.Gray, X, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - e.MarginBounds.Top - ((Row_Ht + 4) * 10), PageWidth, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - e.MarginBounds.Top - ((Row_Ht + 4) * 10))
                    '---For Continue...
                    p2Font = New Font(PrevDrawText, 8, FontStyle.Bold)
                    Rec_re1 = New Rectangle(PageWidth - PageWidth * 0.1, Y + 2, PageWidth * 0.1, Row_Ht + 4)
                    e.Graphics.DrawString("Continue ...", p2Font, Brushes.Black, Rec_re1, sRightAlign)

                    e.HasMorePages = True
                    ' Saving I, the row that did not fit, makes the next call print that row
                    ' first.
                    More_Page_CurRow = I
                    ' Returning here skips the totals footer. Only the final page shows totals,
                    ' and by then they include the rows of every earlier page.
                    Exit Sub
                Else
                    PageRow_Count = PageRow_Count + 1
                    ' Every second row on the page gets a light gray band starting at Y - 2 with
                    ' height Row_Ht + 6, which is 21 units. That equals one row pitch, so a shaded
                    ' row fills its slot without overlapping its neighbours.
                    If Val(PageRow_Count Mod 2) = 0 Then
                        Rec_re1 = New Rectangle(X, Y - 2, PageWidth, Row_Ht + 6)
                        Pen1.DashStyle = Drawing2D.DashStyle.Solid
                        Pen1.Color = Color.LightGray
                        ' Pen1.Brush gives a brush in the pen's current colour, so setting Color
                        ' just before is what makes the band light gray.
                        e.Graphics.FillRectangle(Pen1.Brush, Rec_re1)
                    End If

                    RCell1 = New Rectangle(X, Y + 2, PageWidth * 0.05, Row_Ht)
                    RCell2 = New Rectangle(RCell1.Left + RCell1.Width, RCell1.Top, PageWidth * 0.08, Row_Ht)
                    RCell3 = New Rectangle(RCell2.Left + RCell2.Width, RCell2.Top, PageWidth * 0.1, Row_Ht)
                    RCell4 = New Rectangle(RCell3.Left + RCell3.Width, RCell3.Top, PageWidth * 0.28, Row_Ht)

                    RCell5 = New Rectangle(RCell4.Left + RCell4.Width, RCell4.Top, PageWidth * 0.07, Row_Ht)
                    RCell6 = New Rectangle(RCell5.Left + RCell5.Width, RCell5.Top, PageWidth * 0.08, Row_Ht)
                    RCell7 = New Rectangle(RCell6.Left + RCell6.Width, RCell6.Top, PageWidth * 0.07, Row_Ht)
                    RCell8 = New Rectangle(RCell7.Left + RCell7.Width, RCell7.Top, PageWidth * 0.08, Row_Ht)
                    RCell9 = New Rectangle(RCell8.Left + RCell8.Width, RCell8.Top, PageWidth * 0.18, Row_Ht)

                    e.Graphics.DrawString(VSNO, p1Font, Brushes.Black, RCell1, sLeftAlign)
                    e.Graphics.DrawString(VItem_Id, p1Font, Brushes.Black, RCell2, sLeftAlign)
                    e.Graphics.DrawString(VHsn_Cde.ToString, p1Font, Brushes.Black, RCell3, sLeftAlign)
                    e.Graphics.DrawString(V_Item_Name.ToString, p1Font, Brushes.Black, RCell4, sLeftAlign)
                    e.Graphics.DrawString(Vac_Qty.ToString, p1Font, Brushes.Black, RCell5, sRightAlign)
                    e.Graphics.DrawString(Format(Val(VVat_Perc), "#0.00"), p1Font, Brushes.Black, RCell7, sRightAlign)
                    e.Graphics.DrawString(Format(Val(VUnitRate), Format_AmtWithPaise), p1Font, Brushes.Black, RCell6, sRightAlign)
                    e.Graphics.DrawString(Format(Val(VNet_Amt), Format_AmtWithPaise), p1Font, Brushes.Black, RCell8, sRightAlign)

                    ' The Amount column prints the line's stored net amount, while NetCost shows
                    ' that same amount divided by the quantity.
                    e.Graphics.DrawString(Format(Val(VGrossValue), Format_AmtWithPaise), p1Font, Brushes.Black, RCell9, sRightAlign)

                    Tot_Qty = Val(Tot_Qty) + V_Qty
                    Tot_FreeQty = Val(Tot_FreeQty) + VFreeQty
                    Tot_Dis_Amt = Val(Tot_Dis_Amt) + VDiscAmt
                    ' Tot_Vat_Amt accumulates the freight amount. The footer prints it after the
                    ' discount total.
                    Tot_Vat_Amt = Val(Tot_Vat_Amt) + VFreight_Amt
                    Tot_Net_Amt = Val(Tot_Net_Amt) + VGrossValue
                    Tot_Sal_Amt = Val(Tot_Sal_Amt) + VNet_Value
                    Tot_Taxable_Net_Amt = Val(Tot_Taxable_Net_Amt) + VPrn_TaxFreeValue
                    Tot_Taxable_Sal_Amt = Val(Tot_Taxable_Sal_Amt) + VPrn_TaxableFreeValue

                    ' Written back after every printed row, so the shared totals are already
                    ' current if the next row triggers a page break.
                    Page_Tot_Qty = Tot_Qty
                    Page_Tot_FreeQty = Tot_FreeQty
                    Page_Tot_Dis_Amt = Tot_Dis_Amt
                    Page_Tot_Vat_Amt = Tot_Vat_Amt
                    Page_Tot_Net_Amt = Tot_Net_Amt
                    Page_Tot_Sal_Amt = Tot_Sal_Amt
                    Page_Tot_Taxable_Net_Amt = Tot_Taxable_Net_Amt
                    Page_Tot_Taxable_Sal_Amt = Tot_Taxable_Sal_Amt

                End If

            Next I
            More_Page_CurRow = I

            If I >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If

            ' The footer is fixed at the paper height less the top margin minus (Row_Ht + 4) * 10
            ' = 190. For a height of 1169 that puts it at 979 less that margin, no matter how many
            ' rows printed.
            e.Graphics.DrawLine(Pens.Gray, X, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - e.MarginBounds.Top - ((Row_Ht + 4) * 10), PageWidth, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - e.MarginBounds.Top - ((Row_Ht + 4) * 10))
            Y = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - e.MarginBounds.Top - ((Row_Ht + 4) * 10)

            p2Font = New Font(PrevDrawText, 8, FontStyle.Bold)

            ' The footer rebuilds the column cells, so the totals line up under the Qty, Tax% and
            ' Amount headings.
            RCell1 = New Rectangle(X, Y + 2, PageWidth * 0.05, Row_Ht)
            RCell2 = New Rectangle(RCell1.Left + RCell1.Width, RCell1.Top, PageWidth * 0.08, Row_Ht)
            RCell3 = New Rectangle(RCell2.Left + RCell2.Width, RCell2.Top, PageWidth * 0.1, Row_Ht)
            RCell4 = New Rectangle(RCell3.Left + RCell3.Width, RCell3.Top, PageWidth * 0.28, Row_Ht)

            RCell5 = New Rectangle(RCell4.Left + RCell4.Width, RCell4.Top, PageWidth * 0.07, Row_Ht)
            RCell6 = New Rectangle(RCell5.Left + RCell5.Width, RCell5.Top, PageWidth * 0.08, Row_Ht)
            RCell7 = New Rectangle(RCell6.Left + RCell6.Width, RCell6.Top, PageWidth * 0.07, Row_Ht)
            RCell8 = New Rectangle(RCell7.Left + RCell7.Width, RCell7.Top, PageWidth * 0.08, Row_Ht)
            RCell9 = New Rectangle(RCell8.Left + RCell8.Width, RCell8.Top, PageWidth * 0.18, Row_Ht)

            e.Graphics.DrawString(Tot_Qty, p2Font, Brushes.Black, RCell5, sRightAlign)
            ' The Tax% column holds the discount total and the freight total as a pair, for
            ' example 12.50/40.00. Tot_Qty is drawn through plain string conversion, without the
            ' per-item decimal format.
            e.Graphics.DrawString(Format(Val(Tot_Dis_Amt), "#0.00") & "/" & Format(Val(Tot_Vat_Amt), "#0.00"), p2Font, Brushes.Black, RCell7, sRightAlign)
            e.Graphics.DrawString(Format(Val(Tot_Net_Amt), Format_AmtWithPaise), p2Font, Brushes.Black, RCell9, sRightAlign)

            Y = Y + (Row_Ht + 4)
            e.Graphics.DrawLine(Pens.Gray, X, Y, PageWidth, Y)

            ' The signature line sits five footer rows, 95 units, below the rule under the totals.
            Y = Y + (Row_Ht + 4) * 5

            Rec_re1 = New Rectangle(X, Y, PageWidth, Row_Ht)

            Prn_Tit = "Receiver Signatory"
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, Rec_re1, sLeftAlign)

            Prn_Tit = "Authorised Signatory"
            e.Graphics.DrawString(Prn_Tit, p2Font, Brushes.Black, Rec_re1, sRightAlign)
            ' Stores the bottom of the signature row, the lowest point drawn on this page, in the
            ' shared PC_Height field.
            PC_Height = Y + Row_Ht

        Catch ex As Exception
            ' Any failure is reported through ShowErrorMsg and ends the page; examples are a
            ' missing logo file or a row lookup that fails. e.HasMorePages is not set on this
            ' path.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Purchase_Return_WinPrint_Job_02", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
        End Try
    End Sub

End Class
