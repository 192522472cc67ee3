' Draws one page of a sales tax invoice. It is written as a PrintPage handler, and sender must be
' the PrintDocument being printed. Bill data comes from shared views (Dv_Head, Dv_Dtl, Dv_Cust,
' Dv_TaxSum, Dv_Note and the batch, variant, item and salesman lookups), and layout settings come
' from Sales_Print_Ini. The page shows the company header, customer and invoice blocks and a ruled
' item table. The totals box, messages and signatures are drawn only when the page reaches the end
' without breaking. Paging state lives in More_Page_CurRow and More_Page_Sno. When rows stop
' fitting, the handler stores the row to resume at, sets HasMorePages and returns. The next call
' starts from that row, repeats the header and recounts the earlier rows into the total.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Drawing.Image
Imports Microsoft.Office.Interop
Imports System.Math
Imports System.Net.Mail
Imports RawPrint


Partial Public Class Cls_Print

    ''' <summary>
    ''' Each call draws one whole page from the top. Drawing starts at Col = 0 and spans Wid.
    ''' Everything anchored to the bottom counts back from PaperHt: the table ends and the totals
    ''' box starts at PaperHt - 23 lines (345), while "Continue ..." and the bill note sit at
    ''' PaperHt - 2 lines (30).
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_30(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        ' The cast throws if sender is not a PrintDocument, and the Catch below reports it.
        Dim Print_Landscape As Boolean = CType(sender, PrintDocument).DefaultPageSettings.Landscape
        Dim Str As String
        Dim Dis_Str2 As String, Dis_Str As String, Dis_Str1 As String, Dis_Str3 As String
        ' CurDet_Index starts at 0, since Nothing for an Integer is 0. It keeps that value until
        ' the detail loop, so the salesman lookup before the loop reads detail row 0 on every
        ' page.
        Dim j As Integer, R As Integer, k As Integer, CurDet_Index As Integer = Nothing
        Dim CurBarcode_No As String
        ' Dec_Len holds the current item's quantity decimals. Dec_Point holds the largest Dec_Len
        ' of the rows printed on this page, and the Tot Qty format uses it.
        Dim Dec_Len As Integer = 2
        Dim Dec_Point As Integer = 0
        Dim SNo As Integer
        Dim Cur_ItemCode As String = String.Empty
        Dim Cur_Item_Code As Long
        Dim Disp_Str As String, Str1 As String, Str2 As String
        Dim B_Mrp As Double
        Dim Cur_Rate As Double
        Dim Cur_Sell_MRP As Double
        Dim Cur_Basic_Amt As Double
        Dim Cur_Qty As Double
        Dim Cur_Free_Qty As Double
        Dim Cur_Disc_Perc As Double
        Dim Cur_Disc_Amt As Double
        Dim Cur_Vat_Perc As Double
        Dim Cur_Vat_Amt As Double
        Dim Cur_NetAmt As Double
        Dim Cur_Disc_Perc1 As Double
        Dim Cur_Disc_Amt1 As Double
        Dim Cur_Disc_Perc2 As Double
        Dim Cur_Disc_Amt2 As Double
        Dim Cur_Exch_Amt As Double
        Dim Cur_Serv_Chrg As Double
        Dim Cur_FinalAmt As Double
        Dim Cur_Size As String
        Dim Cur_Colour As String
        Dim Tot_Amt As Double = 0
        Dim B_Var_Code As String
        Dim Tot_Qty As Double, Bill_Basic_Amt As Double, Bill_Net_Amt As Double, Bill_Item_Disc_Amt As Double, Bill_Cash_Disc1_Perc As Double, Bill_Cash_Disc1_Amt As Double, Bill_Vat_Amt As Double, Bill_Item_Disc2_Amt As Double, Bill_Cash_Disc2_Perc As Double, Bill_Cash_Disc2_Amt As Double, Bill_Exchange_amt As Double, Bill_Paym_SrvChrg_Amt As Double, Bill_TCS_Amt As Double, Bill_Packing_Amt As Double, Bill_Freight_Amt As Double, Bill_Round_Off_Amt As Double, Bill_Redeem_Dis_amt As Double, Bill_Paym_Cash_Tender As Double, Bill_Paym_Cash_Return As Double
        Dim Wid As Integer = e.MarginBounds.Width
        Dim Row As Integer = 0
        Dim Col As Integer = 0
        ' CurWid is the base line height of 15. It is raised to 30 only while the header and row
        ' rectangles are built. Every bottom anchor multiplies it, so those anchors assume it is
        ' back at 15.
        Dim CurWid As Integer = 15
        Dim M As System.Array
        Dim Mc As System.Array
        Dim Format_Left As New System.Drawing.StringFormat()
        Dim Format_Right As New System.Drawing.StringFormat()
        Dim Format_Center As New System.Drawing.StringFormat()
        Dim Rect As Rectangle = New Rectangle()
        Dim objpen As Pen = New Pen(Color.Gray, 1)
        Dim Rect1 As Rectangle = New Rectangle()
        Dim Rect2 As Rectangle = New Rectangle()
        Dim Rect3 As Rectangle = New Rectangle()
        Dim Rect4 As Rectangle = New Rectangle()
        Dim Rect5 As Rectangle = New Rectangle()
        Dim Rect6 As Rectangle = New Rectangle()
        Dim Rect7 As Rectangle = New Rectangle()
        Dim Rect8 As Rectangle = New Rectangle()
        Dim Rect9 As Rectangle = New Rectangle()
        Dim Rect10 As Rectangle = New Rectangle()
        Dim LanguageFontName As String = "Verdana"
        Dim fHead1 As Font, fHead2 As Font
        Dim ScaleHt As Double = 1.0
        ' On an A4 cut sheet the usable height is halved. A paper height of 1100 gives PaperHt
        ' 550, so the totals box starts at 550 - 345 = 205.
        If Prop_Print_A4Cut_Sheet = True Then ScaleHt = 0.5
        Dim PaperHt As Integer = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * ScaleHt ' e.PageBounds.Height
        ' In landscape the margin bounds replace the paper size. The width is scaled by ScaleHt
        ' but the height is not, so a landscape cut sheet uses half the margin width and the full
        ' margin height.
        If Print_Landscape = True Then
            Wid = e.MarginBounds.Width * ScaleHt
            PaperHt = e.MarginBounds.Height
        End If

        Dim FName As String = LanguageFontName
        Dim FSize As Integer = 8
        Dim FBold As Boolean = False
        Format_Left.Alignment = StringAlignment.Near
        Format_Left.LineAlignment = StringAlignment.Center
        Format_Right.Alignment = StringAlignment.Far
        Format_Right.LineAlignment = StringAlignment.Center
        Format_Center.Alignment = StringAlignment.Center
        Format_Center.LineAlignment = StringAlignment.Center
        Dim FStyle As FontStyle

        Try
            Fill_Printpage_White(sender, e)
            ''1. Logo Printing
            If Sales_Print_Ini.Image <> String.Empty Then
                Dim newImage As Image = Image.FromFile(Sales_Print_Ini.Image)
                Rect = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> Nothing, Sales_Print_Ini.Image_Width, Wid - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> Nothing, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(newImage, Rect)
                ' FromFile keeps the image file open until the image is disposed, so it is
                ' released right after drawing.
                newImage.Dispose()
            End If
            ''Company Name and Address
            Str = ""
            Str = Prop_CompName
            ' A top of -999 blanks the name. The empty string is still drawn in its rectangle, so
            ' nothing else moves.
            If Sales_Print_Ini.CompName_Top = -999 Then Str = ""
            ' Bold is the default. A CompName_Font_Bold equal to Nothing (the default value of its
            ' type) switches the font to regular. Both address lines follow the same rule.
            fHead1 = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = Nothing Then
                fHead1 = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            End If
            ' A width of 0 is replaced by the rest of the line from CompName_Left. The value is
            ' written back into Sales_Print_Ini, so later pages and later calls see it as already
            ' set.
            If Sales_Print_Ini.CompName_Width = Nothing Then Sales_Print_Ini.CompName_Width = Wid - Sales_Print_Ini.CompName_Left
            Rect = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment setting counts, ignoring case: L is left, R
            ' is right, and anything else, including empty, is centred.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect, Format_Left)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect, Format_Right)
            Else
                e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect, Format_Center)
            End If
            fHead1 = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = Nothing Then
                fHead1 = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            End If
            Str = Prop_CompAddr
            If Sales_Print_Ini.CompAddr1_Width = Nothing Then Sales_Print_Ini.CompAddr1_Width = Wid - Sales_Print_Ini.CompAddr1_Left
            Rect = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect, Format_Left)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect, Format_Right)
            Else
                e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect, Format_Center)
            End If

            fHead1 = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = Nothing Then
                fHead1 = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            End If
            ' Place, city and PIN are joined with single spaces, so a blank part leaves doubled or
            ' trailing spaces.
            Str = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = Nothing Then Sales_Print_Ini.CompAddr2_Width = Wid - Sales_Print_Ini.CompAddr2_Left
            Rect = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect, Format_Left)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect, Format_Right)
            Else
                e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect, Format_Center)
            End If
            ' Row restarts at the top of the second address rectangle. The GSTIN line goes one
            ' CurWid below that top.
            Col = 0
            Row = Rect.Y
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            ' The GSTIN is blanked when there is no number or when Prop_Print_Vat_Details is off,
            ' but the empty string is still drawn.
            Str = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then Str = ""
            If Prop_Print_Vat_Details = False Then Str = ""
            Row += CurWid
            Rect = New Rectangle(Col, Row, Wid, CurWid)
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect, Format_Center)

            ' The phone is drawn in the same rectangle as the GSTIN but right-aligned, so the two
            ' share one line without overlapping in most cases.
            Str = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Str = ""
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect, Format_Right)
            Row += CurWid
            Str = "Tax Invoice"
            ' "(Duplicate)" is added only when both the duplicate flag and the A4 duplicate
            ' setting (read with Val, so it must equal 1) are on.
            If Prop_Duplicate And Val(Prop_Print_A4_Duplicate) = 1 Then
                Str += " (Duplicate)"
            End If

            Rect = New Rectangle(Col, Row, Wid, CurWid)
            e.Graphics.DrawString(Str, New Font("Verdana", 10, FontStyle.Bold), Brushes.Black, Rect, Format_Center)
            Row += CurWid
            Row += CurWid
            ' The rule sits two lines below the title, and the customer and invoice bands start on
            ' it.
            e.Graphics.DrawLine(Pens.Gray, Col, Row, Wid, Row)

            ' The customer block takes the left 60% of Wid under a black band with white text.
            ' Rect is not reassigned until the invoice band, which is built from it, so the two
            ' bands share one top and together span Wid.
            Rect = New Rectangle(Col, Row, 60 / 100 * Wid, CurWid)
            objpen.DashStyle = Drawing2D.DashStyle.Solid
            objpen.Color = Color.Black
            e.Graphics.FillRectangle(objpen.Brush, Rect)
            Str = "Customer Details"
            e.Graphics.DrawString(Str, fHead1, Brushes.White, Rect, Format_Left)
            ' The fields start 3 units below the band (18 in all) to clear its bottom edge.
            Row += CurWid + 3
            Rect1 = New Rectangle(Col, Row, 60 / 100 * Wid, CurWid)
            ' Each customer line splits into a 20% label cell (Rect2) and an 80% value cell
            ' (Rect6). Every field moves both cursors down one line, so the labels and values stay
            ' paired.
            Rect2 = New Rectangle(Rect1.Left, Rect1.Top, 20 / 100 * Rect1.Width, Rect1.Height)
            Str = "Name"
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect2, Format_Left)
            ' With no customer row, only the labels print and Rect6 is never placed. Each later
            ' value step offsets from the Rect6 set here.
            If Dv_Cust.Count > 0 Then
                Rect6 = New Rectangle(Rect2.Left + Rect2.Width, Rect2.Top, 80 / 100 * Rect1.Width, Rect2.Height)
                Str = Dv_Cust.Item(0)("Cust_Name").ToString
                fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect6, Format_Left)
            End If
            Rect2 = New Rectangle(Rect2.Left, Rect2.Top + Rect2.Height, Rect2.Width, Rect2.Height)
            Str = "Address"
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect2, Format_Left)
            If Dv_Cust.Count > 0 Then
                Rect6 = New Rectangle(Rect6.Left, Rect6.Top + Rect6.Height, Rect6.Width, Rect6.Height)
                Str = Dv_Cust.Item(0)("Cust_Address_1").ToString
                fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect6, Format_Left)
            End If
            ' The second and third address lines are printed only when present, with an empty
            ' label. The block therefore grows from five to up to eight lines.
            If Dv_Cust.Count > 0 Then
                If Dv_Cust.Item(0)("Cust_Address_2").ToString <> String.Empty Then
                    Rect2 = New Rectangle(Rect2.Left, Rect2.Top + Rect2.Height, Rect2.Width, Rect2.Height)
                    Str = ""
                    fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect2, Format_Left)
                    Rect6 = New Rectangle(Rect6.Left, Rect6.Top + Rect6.Height, Rect6.Width, Rect6.Height)
                    Str = Dv_Cust.Item(0)("Cust_Address_2").ToString
                    fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect6, Format_Left)
                End If
                If Dv_Cust.Item(0)("Cust_Address_3").ToString <> String.Empty Then
                    Rect2 = New Rectangle(Rect2.Left, Rect2.Top + Rect2.Height, Rect2.Width, Rect2.Height)
                    Str = ""
                    fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect2, Format_Left)
                    Rect6 = New Rectangle(Rect6.Left, Rect6.Top + Rect6.Height, Rect6.Width, Rect6.Height)
                    Str = Dv_Cust.Item(0)("Cust_Address_3").ToString
                    fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect6, Format_Left)
                End If
            End If
            Rect2 = New Rectangle(Rect2.Left, Rect2.Top + Rect2.Height, Rect2.Width, Rect2.Height)
            Str = "Place"
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect2, Format_Left)
            If Dv_Cust.Count > 0 Then
                Rect6 = New Rectangle(Rect6.Left, Rect6.Top + Rect6.Height, Rect6.Width, Rect6.Height)
                Str = Dv_Cust.Item(0)("Cust_Place").ToString
                fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect6, Format_Left)
            End If
            Rect2 = New Rectangle(Rect2.Left, Rect2.Top + Rect2.Height, Rect2.Width, Rect2.Height)
            Str = "City"
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect2, Format_Left)
            If Dv_Cust.Count > 0 Then
                Rect6 = New Rectangle(Rect6.Left, Rect6.Top + Rect6.Height, Rect6.Width, Rect6.Height)
                Str = Dv_Cust.Item(0)("Cust_City").ToString
                ' The PIN follows the city after ", " when it is present. For example, City
                ' "Salem" and PIN "636001" print as "Salem, 636001".
                If Dv_Cust.Item(0)("Cust_PinCode").ToString <> String.Empty Then Str &= ", " & Dv_Cust.Item(0)("Cust_PinCode").ToString
                fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect6, Format_Left)
            End If
            Rect2 = New Rectangle(Rect2.Left, Rect2.Top + Rect2.Height, Rect2.Width, Rect2.Height)
            Str = "Phone"
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect2, Format_Left)
            If Dv_Cust.Count > 0 Then
                Rect6 = New Rectangle(Rect6.Left, Rect6.Top + Rect6.Height, Rect6.Width, Rect6.Height)
                Str = Dv_Cust.Item(0)("Cust_Mobile").ToString
                fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect6, Format_Left)
            End If
            If Dv_Cust.Count > 0 Then
                ' The GST line is added only for customers with a GST number.
                If Dv_Cust.Item(0)("Cust_Gst_Number").ToString <> String.Empty Then
                    Rect2 = New Rectangle(Rect2.Left, Rect2.Top + Rect2.Height, Rect2.Width, Rect2.Height)
                    Str = "Gst"
                    fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect2, Format_Left)
                    Rect6 = New Rectangle(Rect6.Left, Rect6.Top + Rect6.Height, Rect6.Width, Rect6.Height)
                    Str = Dv_Cust.Item(0)("Cust_Gst_Number").ToString
                    fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect6, Format_Left)
                End If
            End If
            ' The customer block always has at least five lines (name, address, place, city,
            ' phone) and the invoice block has four, each 15 high. Taking Row from the customer
            ' block's bottom therefore clears both blocks.
            Row = Rect2.Top + Rect2.Height + 3
            ' The invoice band fills the rest of the width beside the customer band, from Rect's
            ' right edge to Wid, with its heading right-aligned.
            Rect = New Rectangle(Rect.Left + Rect.Width, Rect.Top, Wid - Rect.Width, Rect.Height)
            objpen.DashStyle = Drawing2D.DashStyle.Solid
            objpen.Color = Color.Black
            e.Graphics.FillRectangle(objpen.Brush, Rect)
            Str = "Invoice Details"
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, fHead1, Brushes.White, Rect, Format_Right)
            Rect1 = New Rectangle(Rect1.Left + Rect1.Width, Rect1.Top, Wid - Rect1.Width, Rect1.Height)
            ' The invoice column splits 55% label / 45% value, or 45 / 55 on a landscape cut sheet
            ' where the column is narrower. Both cells are right-aligned, so the values end on the
            ' right edge.
            Rect2 = New Rectangle(Rect1.Left, Rect1.Top, 55 / 100 * Rect1.Width, Rect1.Height)
            If Print_Landscape = True And Prop_Print_A4Cut_Sheet = True Then Rect2 = New Rectangle(Rect1.Left, Rect1.Top, 45 / 100 * Rect1.Width, Rect1.Height)
            Str = "Date"
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect2, Format_Right)
            Rect3 = New Rectangle(Rect2.Left + Rect2.Width, Rect2.Top, 45 / 100 * Rect1.Width, Rect2.Height)
            If Print_Landscape = True And Prop_Print_A4Cut_Sheet = True Then Rect3 = New Rectangle(Rect2.Left + Rect2.Width, Rect2.Top, 55 / 100 * Rect1.Width, Rect2.Height)
            ' The Format pattern uses .NET custom date patterns, so dd/MM/yyyy gives a day-first
            ' date such as 05/03/2024.
            Str = Format(Dv_Head.Item(0)("Bill_Date"), "dd/MM/yyyy")
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect3, Format_Right)
            Rect2 = New Rectangle(Rect2.Left, Rect2.Top + Rect2.Height, Rect2.Width, Rect2.Height)
            Str = "Number"
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect2, Format_Right)
            Rect3 = New Rectangle(Rect3.Left, Rect3.Top + Rect3.Height, Rect3.Width, Rect3.Height)
            Str = Dv_Head.Item(0)("Bill_Ref_No").ToString
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
            ' fHead2 starts as the bold default. If the BillNo setting is on, it takes that
            ' setting's font: a blank name falls back to Verdana, a size of 0 or less falls back
            ' to 8, and any nonzero bold flag gives bold.
            With Sales_Print_Ini
                fHead2 = fHead1
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    FName = .Print_Head_BillNo(.FontName) : If FName = "" Then FName = LanguageFontName
                    FSize = Val(.Print_Head_BillNo(.FontSize)) : If FSize <= 0 Then FSize = 8
                    FBold = Not (Val(.Print_Head_BillNo(.FontBold)) = 0)
                    FStyle = FontStyle.Regular : If FBold = True Then FStyle = FontStyle.Bold
                    fHead2 = New Font(FName, FSize, FStyle)
                End If
                ' When the CtrBillNo setting is on, the text becomes counter code and bill number
                ' joined by "/". For example, "C1" and "1045" print as "C1/1045". Its font
                ' replaces the BillNo font because it is applied last.
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    Str = Trim(Dv_Head.Item(0)("Ctr_Code").ToString) & "/" & Trim(Dv_Head.Item(0)("Bill_Ref_No").ToString)
                    FName = .Print_Head_CtrBillNo(.FontName) : If FName = "" Then FName = LanguageFontName
                    FSize = Val(.Print_Head_CtrBillNo(.FontSize)) : If FSize <= 0 Then FSize = 8
                    FBold = Not (Val(.Print_Head_CtrBillNo(.FontBold)) = 0)
                    FStyle = FontStyle.Regular : If FBold = True Then FStyle = FontStyle.Bold
                    fHead2 = New Font(FName, FSize, FStyle)
                End If
            End With
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, fHead2, Brushes.Black, Rect3, Format_Right)
            Dim SMan_Name As String = ""
            ' The salesman name goes from detail serial number to salesman detail, then from
            ' salesman code to salesman master. DataView.Find returns -1 when there is no match,
            ' which leaves the name blank. Each Find searches on its view's sort key.
            If Dv_SalesMan_Dtl.Count > 0 Then
                k = Dv_SalesMan_Dtl.Find(Val(Dv_Dtl.Item(CurDet_Index)("Bill_sno").ToString & ""))
                If k >= 0 Then
                    k = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Dtl.Item(k)("SalesMan_Code").ToString))
                    If k >= 0 Then
                        SMan_Name = Dv_SalesMan_Mast.Item(k)("SalesMan_Name").ToString
                    End If
                End If
            End If
            Rect2 = New Rectangle(Rect2.Left, Rect2.Top + Rect2.Height, Rect2.Width, Rect2.Height)
            Str = "SalesMan"
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect2, Format_Right)
            Rect3 = New Rectangle(Rect3.Left, Rect3.Top + Rect3.Height, Rect3.Width, Rect3.Height)
            Str = SMan_Name
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect3, Format_Right)
            Rect2 = New Rectangle(Rect2.Left, Rect2.Top + Rect2.Height, Rect2.Width, Rect2.Height)
            Str = "Bill Time"
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect2, Format_Right)
            Rect3 = New Rectangle(Rect3.Left, Rect3.Top + Rect3.Height, Rect3.Width, Rect3.Height)
            ' HH gives a 24-hour clock, so 2:05:09 pm prints as 14:05:09.
            Str = Format(Dv_Head.Item(0)("Bill_Time"), "HH:mm:ss")
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect3, Format_Right)

            ''Column Ref     SNo 5% ; Item Name 35% ; Hsn 10% ; Qty 8% ; Rate 10% ; Disc 8 % ; Taxble 10% ; Amount 14% ; (MRP 8% after Qty, from Item Name, when printed)

            Dim ItemNm_Perc As Double = 0, Qty_Perc As Double = 0, Rate_Perc As Double = 0, Disc_Perc As Double = 0, Taxable_Perc As Double = 0, Amt_Perc As Double = 0, Mrp_Perc As Double = 0
            ' Column widths as fractions of Wid. Portrait gives 5+35+10+8+10+8+10+14 = 100%.
            ' Landscape cut sheet gives 5+29+10+8+12+8+12+16 = 100%. Any change here must keep the
            ' sum at 100 and must also be made in the per-row copy of this layout. The MRP column,
            ' when printed, takes 8% of the item name's width.
            ItemNm_Perc = 0.35 : Disc_Perc = 0.1 : Taxable_Perc = 0.1 : Amt_Perc = 0.14
            If Print_Landscape = True And Prop_Print_A4Cut_Sheet = True Then
                ItemNm_Perc = 0.29 : Disc_Perc = 0.12 : Taxable_Perc = 0.12 : Amt_Perc = 0.16
            End If
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then ItemNm_Perc -= 0.08 : Mrp_Perc = 0.08
            ' The heading row is double height, and DrawString wraps within a rectangle, so long
            ' headings such as "Rate (Incl GST)" can take two lines.
            CurWid = 30
            e.Graphics.DrawLine(Pens.Gray, Col, Row, Wid, Row)
            ' For Wid 800 in portrait without MRP, the columns are 40, 280, 80, 64, 0, 80, 64, 80
            ' and 112, which add up to 800. Rect6 is sized by Disc_Perc but holds the rate, and
            ' the fixed 8% Rect7 holds Dis%.
            Rect2 = New Rectangle(Col, Row + 2, 5 / 100 * Wid, CurWid)
            Rect3 = New Rectangle(Rect2.Left + Rect2.Width, Rect2.Top, ItemNm_Perc * Wid, CurWid)
            Rect4 = New Rectangle(Rect3.Left + Rect3.Width, Rect3.Top, 10 / 100 * Wid, CurWid)
            Rect5 = New Rectangle(Rect4.Left + Rect4.Width, Rect4.Top, 8 / 100 * Wid, CurWid)
            ' When MRP is off, Rect9 has zero width. The rate column then starts right after Qty,
            ' and the vertical line at Rect9.Left falls on Rect6.Left.
            Rect9 = New Rectangle(Rect5.Left + Rect5.Width, Rect5.Top, Mrp_Perc * Wid, CurWid)
            Rect6 = New Rectangle(Rect9.Left + Rect9.Width, Rect9.Top, Disc_Perc * Wid, CurWid)
            Rect7 = New Rectangle(Rect6.Left + Rect6.Width, Rect6.Top, 8 / 100 * Wid, CurWid)
            Rect8 = New Rectangle(Rect7.Left + Rect7.Width, Rect7.Top, Taxable_Perc * Wid, CurWid)
            Rect10 = New Rectangle(Rect8.Left + Rect8.Width, Rect8.Top, Amt_Perc * Wid, CurWid)
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", fHead1, Brushes.Black, Rect2, Format_Left)
            e.Graphics.DrawString("Description", fHead1, Brushes.Black, Rect3, Format_Left)
            e.Graphics.DrawString("Hsn Code", fHead1, Brushes.Black, Rect4, Format_Left)
            e.Graphics.DrawString("Qty", fHead1, Brushes.Black, Rect5, Format_Right)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("MRP", fHead1, Brushes.Black, Rect9, Format_Right)
            e.Graphics.DrawString("Rate (Incl GST)", fHead1, Brushes.Black, Rect6, Format_Right)
            e.Graphics.DrawString("Dis%", fHead1, Brushes.Black, Rect7, Format_Right)
            e.Graphics.DrawString("Taxable Value", fHead1, Brushes.Black, Rect8, Format_Right)
            e.Graphics.DrawString("Amount", fHead1, Brushes.Black, Rect10, Format_Right)
            Row += CurWid + 2
            e.Graphics.DrawLine(Pens.Gray, Col, Row, Wid, Row)

            CurWid = 15
            '' Vertical Lines
            e.Graphics.DrawLine(Pens.Gray, Rect2.Left, Rect2.Top, Rect2.Left, PaperHt - CurWid * 23)
            e.Graphics.DrawLine(Pens.Gray, Rect3.Left, Rect3.Top, Rect3.Left, PaperHt - CurWid * 23)
            e.Graphics.DrawLine(Pens.Gray, Rect4.Left, Rect4.Top, Rect4.Left, PaperHt - CurWid * 23)
            e.Graphics.DrawLine(Pens.Gray, Rect5.Left, Rect5.Top, Rect5.Left, PaperHt - CurWid * 23)
            e.Graphics.DrawLine(Pens.Gray, Rect9.Left, Rect9.Top, Rect9.Left, PaperHt - CurWid * 23)
            e.Graphics.DrawLine(Pens.Gray, Rect6.Left, Rect6.Top, Rect6.Left, PaperHt - CurWid * 23)
            e.Graphics.DrawLine(Pens.Gray, Rect7.Left, Rect7.Top, Rect7.Left, PaperHt - CurWid * 23)
            e.Graphics.DrawLine(Pens.Gray, Rect8.Left, Rect8.Top, Rect8.Left, PaperHt - CurWid * 23)
            e.Graphics.DrawLine(Pens.Gray, Rect10.Left, Rect10.Top, Rect10.Left, PaperHt - CurWid * 23)
            e.Graphics.DrawLine(Pens.Gray, Rect10.Left + Rect10.Width, Rect10.Top, Rect10.Left + Rect10.Width, PaperHt - CurWid * 23)


            '' Detail Info

            SNo = More_Page_Sno
            ' Each value is read with Val(... & ""), so an empty, DBNull or non-numeric field
            ' becomes 0 instead of throwing.
            Bill_Basic_Amt = Val(Dv_Head.Item(0)("Bill_Basic_Amt").ToString & "") 'Gross Amount
            Bill_Net_Amt = Val(Dv_Head.Item(0)("Bill_Net_Amt").ToString & "") ' Net Amount
            Bill_Vat_Amt = Val(Dv_Head.Item(0)("Bill_Vat_Amt").ToString & "") ' GST Amount
            Bill_Item_Disc_Amt = Val(Dv_Head.Item(0)("Bill_Item_Disc_Amt").ToString & "") 'Discount Amount
            Bill_Cash_Disc1_Perc = Val(Dv_Head.Item(0)("Bill_Cash_Disc1_Perc").ToString & "") 'Cash Discount Percentage
            Bill_Cash_Disc1_Amt = Val(Dv_Head.Item(0)("Bill_Cash_Disc1_Amt").ToString & "") 'Cash Discount
            Bill_Item_Disc2_Amt = Val(Dv_Head.Item(0)("Bill_Item_Disc2_Amt").ToString & "") 'Item Discount2 Amount
            Bill_Cash_Disc2_Perc = Val(Dv_Head.Item(0)("Bill_Cash_Disc2_Perc").ToString & "") 'Cash Discount2 Percentage
            Bill_Cash_Disc2_Amt = Val(Dv_Head.Item(0)("Bill_Cash_Disc2_Amt").ToString & "") 'Cash discount2 amount
            Bill_Exchange_amt = Val(Dv_Head.Item(0)("Bill_Exchange_amt").ToString & "") ' Exchange Amount
            Bill_Paym_SrvChrg_Amt = Val(Dv_Head.Item(0)("Bill_Paym_SrvChrg_Amt").ToString & "") 'Service Charge Amount
            Bill_TCS_Amt = Val(Dv_Head.Item(0)("Bill_TCS_Amt").ToString & "") 'Tcs Amount
            Bill_Packing_Amt = Val(Dv_Head.Item(0)("Bill_Packing_Amt").ToString & "")
            Bill_Freight_Amt = Val(Dv_Head.Item(0)("Bill_Freight_Amt").ToString & "")
            Bill_Round_Off_Amt = Val(Dv_Head.Item(0)("Bill_Round_Off_Amt").ToString & "") 'Round Off Amount
            Bill_Redeem_Dis_amt = Val(Dv_Head.Item(0)("Bill_Redeem_Dis_amt").ToString & "") 'Redeem Discount Amount
            Bill_Paym_Cash_Tender = Val(Dv_Head.Item(0)("Bill_Paym_Cash_Tender").ToString & "") 'Cash tender
            Bill_Paym_Cash_Return = Val(Dv_Head.Item(0)("Bill_Paym_Cash_Return").ToString & "") 'Cash Return

            Tot_Qty = Val(Dv_Head.Item(0)("Bill_Total_Qty").ToString & "") ' Total Qty

            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            CurWid = 15

            ' Rows printed on earlier pages still count toward the Total line.
            For j = 0 To More_Page_CurRow - 1
                ' Voided rows are left out of the running total here, by the same rule the print
                ' loop uses.
                If Val(Dv_Dtl.Item(j)("Bill_Void_Qty").ToString & "") <> 0 Then Continue For
                Tot_Amt = Tot_Amt + (Val(Dv_Dtl.Item(j)("Bill_Net_Amt").ToString & "") - Val(Dv_Dtl.Item(j)("Bill_Vat_Amt").ToString & ""))
            Next
            ' The loop resumes at the first row not yet printed, which is 0 on the first page.
            For CurDet_Index = More_Page_CurRow To Dv_Dtl.Count - 1


                ' Voided rows are not printed, do not take a serial number and do not add to
                ' Tot_Amt.
                If Val(Dv_Dtl.Item(CurDet_Index)("Bill_Void_Qty").ToString & "") <> 0 Then Continue For
                Cur_Item_Code = Val(Dv_Dtl.Item(CurDet_Index)("Bill_Item_Code").ToString & "")
                Cur_Qty = Val(Dv_Dtl.Item(CurDet_Index)("Bill_Qty").ToString & "")
                Cur_Free_Qty = Val(Dv_Dtl.Item(CurDet_Index)("Bill_Free_Qty").ToString & "")
                Cur_Rate = Val(Dv_Dtl.Item(CurDet_Index)("Bill_Selling").ToString & "")
                ' The rate column shows the detail selling price, Bill_Selling.
                Cur_Sell_MRP = Cur_Rate
                Cur_Basic_Amt = Val(Dv_Dtl.Item(CurDet_Index)("Bill_Basic_Amt").ToString & "")
                Cur_FinalAmt = Val(Dv_Dtl.Item(CurDet_Index)("Bill_Net_Amt").ToString & "")
                Cur_Disc_Perc = Val(Dv_Dtl.Item(CurDet_Index)("Bill_Item_Disc_Perc").ToString & "")
                Cur_Disc_Amt = Val(Dv_Dtl.Item(CurDet_Index)("Bill_Item_Disc_Amt").ToString & "")
                Cur_Disc_Amt2 = Val(Dv_Dtl.Item(CurDet_Index)("Bill_Item_Disc2_Amt").ToString & "")
                Cur_Exch_Amt = Val(Dv_Dtl.Item(CurDet_Index)("Bill_Exchange_amt").ToString & "")
                Cur_Vat_Perc = Val(Dv_Dtl.Item(CurDet_Index)("Bill_Vat_Perc").ToString & "")
                Cur_Vat_Amt = Val(Dv_Dtl.Item(CurDet_Index)("Bill_Vat_Amt").ToString & "")
                k = Dv_Batch.Find(Val(Dv_Dtl.Item(CurDet_Index)("Bill_Batch_Code").ToString & ""))
                ' The MRP defaults to the detail's Bill_MRP. When the batch is found, the batch's
                ' Batch_Mrp replaces it.
                B_Mrp = Val(Dv_Dtl.Item(CurDet_Index)("Bill_MRP").ToString & "")
                ' The line amount is net minus GST. For example, a net of 1180 with 180 GST gives
                ' 1000, which prints in both Taxable Value and Amount and is added to Tot_Amt.
                Cur_NetAmt = Cur_FinalAmt - Cur_Vat_Amt
                ' Tot_Amt already holds the rows of earlier pages, so the Total line sums every
                ' row of the bill.
                Tot_Amt = Tot_Amt + Cur_NetAmt
                If k >= 0 Then
                    B_Mrp = Val(Dv_Batch.Item(k)("Batch_Mrp") & "")
                End If
                ' The variant is reached only through the batch. When either lookup fails, every
                ' variant field stays empty and no design code is appended.
                k = Dv_Batch.Find(Val(Dv_Dtl.Item(CurDet_Index)("Bill_Batch_Code").ToString & ""))
                If k >= 0 Then k = Dv_Variant.Find(Val(Dv_Batch.Item(k)("Batch_Variant_Code").ToString & ""))
                Dim Cur_ID As String = ""
                Dim Cur_BrandName As String = ""
                Dim Cur_StyleName As String = ""
                Dim Cur_DesignNo As String = ""
                Dim Cur_ColorName As String = ""
                Dim Cur_SizeName As String = ""
                Dim Cur_GenderName As String = ""
                Dim Cur_MaterialName As String = ""
                If k >= 0 Then
                    Cur_ID = Dv_Variant.Item(k)("Var_ID") & ""
                    Cur_BrandName = Dv_Variant.Item(k)("Brand_Name") & ""
                    Cur_StyleName = Dv_Variant.Item(k)("Style_Name") & ""
                    Cur_DesignNo = Dv_Variant.Item(k)("Var_Design_Code") & ""
                    Cur_ColorName = Dv_Variant.Item(k)("Colour_Name") & ""
                    Cur_SizeName = Dv_Variant.Item(k)("Size_Name") & ""
                    Cur_GenderName = Dv_Variant.Item(k)("Gender_Name") & ""
                    Cur_MaterialName = Dv_Variant.Item(k)("Material_Name") & ""
                End If
                ' The item name from the detail row is used when the item code is not found in
                ' Dv_Item. Otherwise the master name is used, with " - " and the design code added
                ' when there is one. The HSN code and the decimal count also come only from the
                ' master.
                k = Dv_Item.Find(Cur_Item_Code)
                Cur_ItemCode = Trim(Dv_Dtl.Item(CurDet_Index)("Bill_Item_Name").ToString & "").ToUpper
                CurBarcode_No = ""
                Dec_Len = 0
                Str1 = String.Empty
                If k >= 0 Then
                    Cur_ItemCode = Trim(Dv_Item.Item(k)("item_name").ToString & "").ToUpper

                    If Cur_DesignNo <> "" Then Cur_ItemCode &= " - " & Cur_DesignNo

                    CurBarcode_No = Trim(Dv_Item.Item(k)("Item_Gst_HSN").ToString & "").ToUpper
                    Dec_Len = Val(Dv_Item.Item(k)("item_decimal").ToString & "")
                    ' The regional short name replaces the printed name only when the item ID is
                    ' not "0", a regional language is set and the short name is not blank.
                    If Trim(Dv_Item.Item(k)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item.Item(k)("item_lngShort_Name").ToString & "") <> "" Then
                        Str1 = Trim(Dv_Item.Item(k)("item_lngShort_Name").ToString & "")
                    End If
                End If
                SNo = SNo + 1

                ' A Dec_Len of 0 prints whole numbers. A Dec_Len of 3 gives "#0.000", so 2.5
                ' prints as "2.500".
                Str2 = Format(Cur_Qty, IIf(Dec_Len = Nothing, "#0", "#0." & New String("0", Dec_Len)))
                ' A row with zero quantity but a free quantity prints the free quantity instead.
                ' Below, the same rows show "FREE" in place of rate, discount and amounts.
                If Val(Cur_Qty) = 0 And Val(Cur_Free_Qty) <> 0 Then
                    Str2 = Format(Cur_Free_Qty, IIf(Dec_Len = 0, "#0", "#0." & New String("0", Dec_Len)))
                End If
                If Dec_Len > Dec_Point Then Dec_Point = Dec_Len
                ' Each row starts 2 below the previous row's 30-high cell. With the rule, that
                ' makes a step of 34 per item.
                Row = Rect2.Top + Rect2.Height + 2
                ' The page breaks once Row reaches PaperHt - 360. For PaperHt 1100 that is Row
                ' 740, and the closing rule is drawn at 755 where the totals box would start.
                If Row >= PaperHt - CurWid * 24 Then
                    e.Graphics.DrawLine(Pens.Gray, Col, PaperHt - CurWid * 23, Wid, PaperHt - CurWid * 23)
                    Row = PaperHt - CurWid * 2
                    Rect = New Rectangle(Col, Row, Wid, CurWid)
                    Str = "Continue ..."
                    e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect, Format_Right)
                    ' More_Page_CurRow points at the row that did not fit, so it prints first on
                    ' the next page. More_Page_Sno undoes the serial increment already made for
                    ' that row.
                    e.HasMorePages = True
                    More_Page_CurRow = CurDet_Index
                    More_Page_Sno = SNo - 1
                    Exit Sub
                End If
                CurWid = 30
                ' These cells must match the heading cells column for column, or the values will
                ' not sit under their headings or between the vertical rules.
                Rect2 = New Rectangle(Col, Row + 2, 5 / 100 * Wid, CurWid)
                Rect3 = New Rectangle(Rect2.Left + Rect2.Width, Rect2.Top, ItemNm_Perc * Wid, CurWid)
                Rect4 = New Rectangle(Rect3.Left + Rect3.Width, Rect3.Top, 10 / 100 * Wid, CurWid)
                Rect5 = New Rectangle(Rect4.Left + Rect4.Width, Rect4.Top, 8 / 100 * Wid, CurWid)
                Rect9 = New Rectangle(Rect5.Left + Rect5.Width, Rect5.Top, Mrp_Perc * Wid, CurWid)
                Rect6 = New Rectangle(Rect9.Left + Rect9.Width, Rect9.Top, Disc_Perc * Wid, CurWid)
                Rect7 = New Rectangle(Rect6.Left + Rect6.Width, Rect6.Top, 8 / 100 * Wid, CurWid)
                Rect8 = New Rectangle(Rect7.Left + Rect7.Width, Rect7.Top, Taxable_Perc * Wid, CurWid)
                Rect10 = New Rectangle(Rect8.Left + Rect8.Width, Rect8.Top, Amt_Perc * Wid, CurWid)
                CurWid = 15
                e.Graphics.DrawString(SNo, fHead1, Brushes.Black, Rect2, Format_Left)
                e.Graphics.DrawString(CurBarcode_No, fHead1, Brushes.Black, Rect4, Format_Left)
                If Str1 <> "" Then
                    ' The regional name uses Prop_Regional_Langauge as the font family and
                    ' Sales_Print_Ini.Language_Font_Size as the size, drawn through
                    ' Draw_With_Temp_Font.
                    Draw_With_Temp_Font(e.Graphics, Str1, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, fHead1.Style), Brushes.Black, Rect3, Format_Left)
                Else
                    e.Graphics.DrawString(Cur_ItemCode, fHead1, Brushes.Black, Rect3, Format_Left)
                End If
                e.Graphics.DrawString(Str2, fHead1, Brushes.Black, Rect5, Format_Right)
                If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(B_Mrp, Format_AmtWithPaise), fHead1, Brushes.Black, Rect9, Format_Right)
                If Val(Cur_Qty) = 0 And Val(Cur_Free_Qty) <> 0 Then
                    e.Graphics.DrawString("FREE", fHead1, Brushes.Black, Rect6, Format_Right)
                Else
                    e.Graphics.DrawString(Format(Cur_Sell_MRP, Format_AmtWithPaise), fHead1, Brushes.Black, Rect6, Format_Right)
                    ' The discount percent is printed only when it is nonzero, so undiscounted
                    ' rows leave Dis% blank.
                    If Val(Cur_Disc_Perc) <> 0 Then e.Graphics.DrawString(Format(Cur_Disc_Perc, Format_AmtWithPaise), fHead1, Brushes.Black, Rect7, Format_Right)
                    e.Graphics.DrawString(Format(Cur_NetAmt, Format_AmtWithPaise), fHead1, Brushes.Black, Rect8, Format_Right)
                    e.Graphics.DrawString(Format(Cur_NetAmt, Format_AmtWithPaise), fHead1, Brushes.Black, Rect10, Format_Right)
                End If
                ' The row rule is drawn 2 below the row's cell. The next row's Row is taken from
                ' the same point.
                e.Graphics.DrawLine(Pens.Gray, Col, Rect2.Top + Rect2.Height + 2, Wid, Rect2.Top + Rect2.Height + 2)
            Next


            ' When notes exist and fewer than two lines remain above the break point, the page
            ' breaks here. CurDet_Index is then past the last row, so the next page prints no
            ' items, only the note and totals.
            If Not (Dv_Note.Count <= 0) Then
                If Not Row + CurWid * 2 < PaperHt - CurWid * 24 Then
                    e.Graphics.DrawLine(Pens.Gray, Col, PaperHt - CurWid * 23, Wid, PaperHt - CurWid * 23)
                    Row = PaperHt - CurWid * 2
                    Rect = New Rectangle(Col, Row, Wid, CurWid)
                    Str = "Continue ..."
                    e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect, Format_Right)
                    e.HasMorePages = True
                    More_Page_CurRow = CurDet_Index
                    More_Page_Sno = SNo - 1
                    Exit Sub
                End If
                If Dv_Note.Item(0)("Bill_Note").ToString <> String.Empty Then
                    ' The note is anchored at PaperHt - 30 with a 20-wide empty lead cell. The
                    ' rest of the width holds the note in bold 8.5, with room for two lines. Row
                    ' moves to the note's bottom.
                    Row = PaperHt - CurWid * 2
                    Rect = New Rectangle(Col, Row, Wid, CurWid * 2)
                    objpen.Color = Color.Gray
                    Rect1 = New Rectangle(Col, Row, 20, CurWid * 2)
                    Rect5 = New Rectangle(Rect1.Left + Rect1.Width, Rect1.Top, Wid - Rect1.Width, CurWid * 2)
                    Str = ""
                    fHead1 = New Font(LanguageFontName, 8.5, FontStyle.Bold)
                    objpen.Color = Color.Gray
                    e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect1, Format_Left)
                    Str = Dv_Note.Item(0)("Bill_Note").ToString
                    fHead1 = New Font(LanguageFontName, 8.5, FontStyle.Bold)
                    e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect5, Format_Left)
                    fHead1 = New Font(LanguageFontName, 8.5, FontStyle.Regular)
                    Row = Rect.Top + Rect.Height
                End If
            End If
            ' After a completed loop, CurDet_Index is Dv_Dtl.Count, so the reset runs. Clearing
            ' More_Page_CurRow lets the next bill start at row 0.
            More_Page_CurRow = CurDet_Index
            If CurDet_Index >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If
            ' The totals box starts on the same line where the column rules end.
            e.Graphics.DrawLine(Pens.Gray, Col, PaperHt - CurWid * 23, Wid, PaperHt - CurWid * 23)
            R = PaperHt - CurWid * 23
            Rect1 = New Rectangle(Col, R, 5 / 100 * Wid, CurWid)
            Rect2 = New Rectangle(Rect1.Left + Rect1.Width, Rect1.Top, 10 / 100 * Wid, CurWid)
            Rect3 = New Rectangle(Rect2.Left + Rect2.Width, Rect2.Top, ItemNm_Perc * Wid, CurWid)
            ' Tot Qty spans the item-name width plus 8%, starting at 15% of Wid, so it ends where
            ' the table's Qty column ends. In portrait without MRP that is 15 + 35 + 8 = 58%,
            ' matching 5 + 35 + 10 + 8.
            Rect4 = New Rectangle(Rect3.Left, Rect3.Top, Rect3.Width + 8 / 100 * Wid, CurWid)
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
            e.Graphics.DrawString("Tot Qty : " & Format(Tot_Qty, IIf(Dec_Point = Nothing, "#0", "#0." & New String("0", Dec_Point))), fHead1, Brushes.Black, Rect4, Format_Right)

            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            ' The right-hand totals take the last 32% of Wid, split into halves for label and
            ' value. Each following line moves Rect1 down one CurWid.
            Rect1 = New Rectangle(68 / 100 * Wid, PaperHt - CurWid * 23, 32 / 100 * Wid, CurWid)
            Rect2 = New Rectangle(Rect1.Left, Rect1.Top, 50 / 100 * Rect1.Width, CurWid)
            Rect4 = New Rectangle(Rect2.Left + Rect2.Width, Rect2.Top, 50 / 100 * Rect1.Width, CurWid)
            e.Graphics.DrawString("Total :", fHead1, Brushes.Black, Rect2, Format_Right)
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Tot_Amt, Format_AmtWithPaise), fHead1, Brushes.Black, Rect4, Format_Right)


            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            Dim J1 As Integer = 0
            Rect1 = New Rectangle(68 / 100 * Wid, Rect1.Top + Rect1.Height, 32 / 100 * Wid, CurWid)
            Rect2 = New Rectangle(Rect1.Left, Rect1.Top, 50 / 100 * Rect1.Width, CurWid)
            Rect4 = New Rectangle(Rect2.Left + Rect2.Width, Rect2.Top, 50 / 100 * Rect1.Width, CurWid)
            Str1 = ""
            ' Bill types 2, 5, 6 and 7 label the tax as IGST, and all others as GST.
            If Val(Dv_Head.Item(0)("Bill_Type") & "") = 2 Or Val(Dv_Head.Item(0)("Bill_Type") & "") = 5 Or Val(Dv_Head.Item(0)("Bill_Type") & "") = 6 Or Val(Dv_Head.Item(0)("Bill_Type") & "") = 7 Then
                Str1 = "Output IGST "
            Else
                Str1 = "Output GST "
            End If
            ' Dv_TaxSum row 0 is always printed. Each further rate row adds one line and one to
            ' J1, which later pushes the box bottom down.
            Str1 = Str1 & Format(Val(Dv_TaxSum.Item(0)("Bill_Vat_Perc") & ""), "#0.00") & "% :"
            e.Graphics.DrawString(Str1, fHead1, Brushes.Black, Rect2, Format_Right)
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Val(Dv_TaxSum.Item(0)("Bill_Vat_Amt") & ""), Format_AmtWithPaise), fHead1, Brushes.Black, Rect4, Format_Right)

            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            If Dv_TaxSum.Count > 1 Then
                For j = 1 To Dv_TaxSum.Count - 1
                    J1 = J1 + 1
                    Rect1 = New Rectangle(68 / 100 * Wid, Rect1.Top + Rect1.Height, 32 / 100 * Wid, CurWid)
                    Rect2 = New Rectangle(Rect1.Left, Rect1.Top, 50 / 100 * Rect1.Width, CurWid)
                    Rect4 = New Rectangle(Rect2.Left + Rect2.Width, Rect2.Top, 50 / 100 * Rect1.Width, CurWid)
                    Str1 = ""
                    If Val(Dv_Head.Item(0)("Bill_Type") & "") = 2 Or Val(Dv_Head.Item(0)("Bill_Type") & "") = 5 Or Val(Dv_Head.Item(0)("Bill_Type") & "") = 6 Or Val(Dv_Head.Item(0)("Bill_Type") & "") = 7 Then
                        Str1 = "Output IGST "
                    Else
                        Str1 = "Output GST "
                    End If
                    Str1 = Str1 & Format(Val(Dv_TaxSum.Item(j)("Bill_Vat_Perc") & ""), "#0.00") & "% :"
                    e.Graphics.DrawString(Str1, fHead1, Brushes.Black, Rect2, Format_Right)
                    fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Format(Val(Dv_TaxSum.Item(j)("Bill_Vat_Amt") & ""), Format_AmtWithPaise), fHead1, Brushes.Black, Rect4, Format_Right)
                    fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
                Next
            End If


            Rect1 = New Rectangle(68 / 100 * Wid, Rect1.Top + Rect1.Height, 32 / 100 * Wid, CurWid)
            Rect2 = New Rectangle(Rect1.Left, Rect1.Top, 50 / 100 * Rect1.Width, CurWid)
            Rect4 = New Rectangle(Rect2.Left + Rect2.Width, Rect2.Top, 50 / 100 * Rect1.Width, CurWid)
            ' The round-off amount is taken as stored in the bill header.
            e.Graphics.DrawString("Round Off :", fHead1, Brushes.Black, Rect2, Format_Right)
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bill_Round_Off_Amt, Format_AmtWithPaise), fHead1, Brushes.Black, Rect4, Format_Right)
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)
            Dim NW As New Cls_Amount_2_Words
            ' The amount in words sits at the left, 70% wide with room for two lines, level with
            ' Round Off. When the tax summary setting is 1, it moves down to Row if Row is lower,
            ' so it clears anything that setting's layout has drawn above.
            Rect5 = New Rectangle(Col, Rect1.Top, (70 / 100) * Wid, CurWid * 2)
            If Prop_Print_Tax_Summary = 1 Then
                If Row < Rect1.Top Then Row = Rect1.Top
                Rect5 = New Rectangle(Col, Row, (70 / 100) * Wid, CurWid * 2)
            End If
            e.Graphics.DrawString(NW.ConvertNumberToWords(Bill_Net_Amt, False), fHead1, Brushes.Black, Rect5, Format_Left)

            ' The net amount is printed in 10pt bold as the last line of the right-hand block.
            Rect1 = New Rectangle(68 / 100 * Wid, Rect1.Top + Rect1.Height, 32 / 100 * Wid, CurWid)
            Rect2 = New Rectangle(Rect1.Left, Rect1.Top, 50 / 100 * Rect1.Width, CurWid)
            Rect4 = New Rectangle(Rect2.Left + Rect2.Width, Rect2.Top, 50 / 100 * Rect1.Width, CurWid)
            e.Graphics.DrawString("Net Amount :", fHead1, Brushes.Black, Rect2, Format_Right)
            fHead1 = New Font(LanguageFontName, 10, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bill_Net_Amt, Format_AmtWithPaise), fHead1, Brushes.Black, Rect4, Format_Right)
            fHead1 = New Font(LanguageFontName, 8, FontStyle.Regular)

            If Prop_Print_Tax_Summary = 0 Then
                ' This uses PaperHt, like the other bottom-anchored positions. Each extra tax line in J1
                ' moves the box bottom down one row. J1 = 0 gives height - 285, and J1 = 2 gives
                ' height - 255.
                Row = PaperHt - (CurWid * (19 - J1))
            Else
                ' The box bottom is two lines below Row, but never above the position the
                ' tax-summary-0 branch would use for the same J1.
                Row = Row + CurWid * 2
                If Row < (PaperHt - (CurWid * (19 - J1))) Then Row = PaperHt - (CurWid * (19 - J1))
            End If
            ' The side rules and the bottom rule close the totals box from the line at PaperHt -
            ' 345 down to Row.
            e.Graphics.DrawLine(Pens.Gray, Col, PaperHt - CurWid * 23, Col, Row)
            e.Graphics.DrawLine(Pens.Gray, Wid, PaperHt - CurWid * 23, Wid, Row)
            e.Graphics.DrawLine(Pens.Gray, Col, Row, Wid, Row)


            ' Eight configured message lines follow one line apart. Empty messages still take
            ' their line, so the signature line does not move.
            Row = Row + CurWid
            Rect1 = New Rectangle(Col, Row, Wid, CurWid)
            Str = Sales_Print_Ini.Message_1
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect1, Format_Left)
            Row = Row + CurWid
            Rect1 = New Rectangle(Col, Row, Wid, CurWid)
            Str = Sales_Print_Ini.Message_2
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect1, Format_Left)
            Row = Row + CurWid
            Rect1 = New Rectangle(Col, Row, Wid, CurWid)
            Str = Sales_Print_Ini.Message_3
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect1, Format_Left)
            Row = Row + CurWid
            Rect1 = New Rectangle(Col, Row, Wid, CurWid)
            Str = Sales_Print_Ini.Message_4
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect1, Format_Left)
            Row = Row + CurWid
            Rect1 = New Rectangle(Col, Row, Wid, CurWid)
            Str = Sales_Print_Ini.Message_5
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect1, Format_Left)
            Row = Row + CurWid
            Rect1 = New Rectangle(Col, Row, Wid, CurWid)
            Str = Sales_Print_Ini.Message_6
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect1, Format_Left)
            Row = Row + CurWid
            Rect1 = New Rectangle(Col, Row, Wid, CurWid)
            Str = Sales_Print_Ini.Message_7
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect1, Format_Left)
            Row = Row + CurWid
            Rect1 = New Rectangle(Col, Row, Wid, CurWid)
            Str = Sales_Print_Ini.Message_8
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect1, Format_Left)
            ' The signature line sits three lines below the last message, with the receiver's
            ' label at the left and the authorised label at the right of one rectangle.
            Row = Row + CurWid * 3
            Rect1 = New Rectangle(Col, Row, Wid, CurWid)
            Str = "Receivers Signature"
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect1, Format_Left)
            Str = "Authorised Signature"
            e.Graphics.DrawString(Str, fHead1, Brushes.Black, Rect1, Format_Right)

            ' The loop runs Bottom_Skip + 1 times. For example, a Bottom_Skip of 2 adds 45 below
            ' the signatures.
            For j = 0 To Sales_Print_Ini.Bottom_Skip
                Row += CurWid
            Next
            e.Graphics.DrawString("", fHead1, Brushes.Black, Col, Row)
            ' PC_Height records how far down the page drawing reached, one line below the final
            ' Row.
            PC_Height = Row + CurWid

        Catch ex As Exception

            ' The exception is reported and not rethrown. The page keeps whatever was drawn before
            ' the failure.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_30", ex, "", MsgBoxStyle.Critical)
        Finally

        End Try
    End Sub
End Class
