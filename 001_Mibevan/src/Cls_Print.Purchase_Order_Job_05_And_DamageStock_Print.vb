' Renders a purchase order onto Windows print pages and drives the print of a damage stock entry.
' Purchase_Order_WinPrint_Job_05 builds a PrintDocument from the PurchaseOrd_Print_Ini settings
' and wires the page handler. That handler draws from the class-level views Dv_Head, Dv_Dtl,
' Dv_Item, Dv_Batch and Dv_Cust, which must be filled before printing starts. When rows reach the
' bottom band, the handler stores the next row in the shared More_Page_CurRow and sets
' HasMorePages, so the next PrintPage call resumes from that row; after the last row it puts
' More_Page_CurRow back to 0. Print_DamageStock_Entry fills those views, picks a DOS or Windows
' print routine from Prop_DosMode_Print and Prop_Print_Job_Id, then removes the data tables and
' disposes the views.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Newtonsoft.Json

Partial Public Class Cls_Print


#Region "Purchase Order"
    ''' <summary>
    ''' Returns a configured but not yet printed document; the caller starts it with Print or hands
    ''' it to a preview. Each call makes a new PrintDocument and attaches its handlers, so no
    ''' handler is attached twice to one document.
    ''' </summary>
    Private Function Purchase_Order_WinPrint_Job_05() As PrintDocument
        Dim winprint As PrintDocument
        Dim Printheight As Integer
        Dim Printwidth As Integer

        winprint = New PrintDocument

        ' An empty printer name leaves PrinterSettings on the system default printer.
        If PurchaseOrd_Print_Ini.Printer_Name <> String.Empty Then
            winprint.PrinterSettings.PrinterName = PurchaseOrd_Print_Ini.Printer_Name
        End If


        Dim A4PAPER As RectangleF
        A4PAPER = Printable_Area(winprint)
        Dim Bmp As Bitmap = New Bitmap(Convert.ToInt32(Math.Floor(A4PAPER.Width)), Convert.ToInt32(Math.Floor(A4PAPER.Height)))
        Dim g As Graphics = Graphics.FromImage(Bmp)

        Dim Rec As System.Drawing.Rectangle
        Rec = New System.Drawing.Rectangle(CInt(A4PAPER.X), CInt(A4PAPER.Y), CInt(A4PAPER.Width), CInt(A4PAPER.Height))

        Dim Page As System.Drawing.Rectangle
        Page = New Rectangle(CInt(A4PAPER.X), CInt(A4PAPER.Y), CInt(A4PAPER.Width), CInt(A4PAPER.Height))

        Dim ppgreduce As Printing.PageSettings
        ppgreduce = New Printing.PageSettings


        ' Only the left, top and right margins come from the settings; the bottom margin keeps the
        ' PrintDocument default.
        winprint.DefaultPageSettings.Margins.Left = PurchaseOrd_Print_Ini.Margin_left
        winprint.DefaultPageSettings.Margins.Top = PurchaseOrd_Print_Ini.Margin_Top
        winprint.DefaultPageSettings.Margins.Right = PurchaseOrd_Print_Ini.Margin_Right

        ' StandardPrintController sends the pages without the printing-progress dialog.
        winprint.PrintController = New Printing.StandardPrintController()
        ' With OriginAtMargins the page Graphics starts at the top-left margin corner, so the page
        ' handler measures from (0,0) and uses MarginBounds.Width as its full usable width.
        winprint.OriginAtMargins = True
        g.Dispose()
        Bmp.Dispose()
        AddHandler winprint.PrintPage, AddressOf Print_PrintPage_Purchase_Order_WinPrint_Job_05
        ' EndPrint fires once after the last page of the job, after every PrintPage call has
        ' finished.
        AddHandler winprint.EndPrint, AddressOf Save_PrintPage_Purchase_Order

        Return winprint
    End Function

    ''' <summary>
    ''' Draws one page per call: logo, company name, title, three header boxes, the column bar,
    ''' detail rows from More_Page_CurRow onward, and on the final page a footer with the quantity
    ''' total. Layout values are rebuilt from scratch on each call, and only More_Page_CurRow and
    ''' the settings object carry state between pages.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_Order_WinPrint_Job_05(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim Printheight As Integer
        Dim Printwidth As Integer
        Dim TopMargin As Integer = 0
        Dim LeftMargin As Integer = 0
        Dim RightMargin As Integer
        Dim CenterMargin As Integer
        ' Base row height in page units; most vertical steps and the bottom band are multiples of
        ' it.
        Dim row_Space As Integer = 15
        Dim I As Integer
        Dim Total As Single = 0
        Dim Char_Count As Integer
        Dim Word As String
        Dim Line_Count As Integer

        ' Printheight is the whole paper height from PaperSize, in hundredths of an inch, while
        ' Printwidth is only the width inside the margins; every bottom-of-page position below is
        ' an offset back from Printheight.
        Printheight = CType(sender, Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height
        Printwidth = e.MarginBounds.Width

        Dim Nowx As Integer
        Dim NowY As Integer
        Dim Qty_Str As String
        Dim Free_Str As String
        Dim Sc_Str As String
        Dim Sd_Str As String
        Dim Cat3_Disc_Str As String
        Dim Sp_Disc_Str As String
        Dim Charges_Str As String
        Dim Vat_Str As String
        Dim Net_Str As String
        Dim Batch_Str As String
        Dim Item_Code_S As Long
        Dim Item_Name_S As String
        Dim Item_Pack_S As String
        Dim Mfr_Code_S As String
        Dim Item_Mrp As Double
        Dim Id As Integer
        Dim Idx As Integer
        Dim Item_Decimal As Integer
        Dim Barcode_S As Long
        Dim Batch_S As String
        Dim Tax_Perc_S As Double

        Dim Item_Free As Double
        Dim Item_Qty As Double
        Dim Item_Sc_Amt As Double
        Dim Item_Sd_Amt As Double
        Dim Item_Cat3_Amt As Double
        Dim Item_Sp_Amt As Double
        Dim Item_Costexp As Double
        Dim Item_BeforeTaxAmt As Double
        Dim Item_Tax_Amt As Double
        Dim Item_Net_Amt As Double
        Dim Item_Total As Double
        Dim Item_Rate As Double
        Dim Item_Mrp_Amt As Double
        Dim Bat_Cur_Stock As Double
        Dim Tax_Amt As Double
        Dim Item_Tax_Perc As Double
        Dim Slno As String
        Dim C_Rate As Double
        Dim NC_Rate As Double
        Dim Mrp_Amt As Double
        Dim NC_Mrp As Double
        Dim Amt_Str As String
        Try

            Dim MyPen As System.Drawing.Pen
            Dim Rect As System.Drawing.Rectangle
            Dim FontType As System.Drawing.Font
            ' sf left-aligns, sf2 right-aligns and sfcen centres text; all three centre it
            ' vertically inside its rectangle.
            Dim Floating_Pt_1 As Integer = 0
            Dim sf As StringFormat
            sf = New StringFormat()
            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Center

            Dim sf2 As StringFormat
            sf2 = New StringFormat()
            sf2.Alignment = StringAlignment.Far
            sf2.LineAlignment = StringAlignment.Center

            Dim sfcen As StringFormat
            sfcen = New StringFormat()
            sfcen.Alignment = StringAlignment.Center
            sfcen.LineAlignment = StringAlignment.Center
            Dim Dummy_Rect As System.Drawing.Rectangle
            Dim Dist_Rect As System.Drawing.Rectangle

            ' Only the pen's Brush is used, to shade every second detail row after its colour is
            ' changed to light grey.
            MyPen = New Drawing.Pen(System.Drawing.Color.Gray, 1)
            Dim Page_Rect As System.Drawing.Rectangle
            Page_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Det_Rect As System.Drawing.Rectangle
            Det_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Bat_Rect As System.Drawing.Rectangle
            Bat_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Batch_Rect As System.Drawing.Rectangle
            Batch_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Slno_Rect As System.Drawing.Rectangle
            Slno_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Item_Code_Rect As System.Drawing.Rectangle
            Item_Code_Rect = New Drawing.Rectangle(0, 0, 0, 0)


            Dim Item_Rect As System.Drawing.Rectangle
            Item_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Mfr_Rect As System.Drawing.Rectangle
            Mfr_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Qty_Rect As System.Drawing.Rectangle
            Qty_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Free_Rect As System.Drawing.Rectangle
            Free_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim MRP_Rect As System.Drawing.Rectangle
            MRP_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Rate_Rect As System.Drawing.Rectangle
            Rate_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim St_Rect As System.Drawing.Rectangle
            St_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Pack_Rect As System.Drawing.Rectangle
            Pack_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Sc_Rect As System.Drawing.Rectangle
            Sc_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Sd_Rect As System.Drawing.Rectangle
            Sd_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Sch_Rect As System.Drawing.Rectangle
            Sch_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Cat3_Disc_Rect As System.Drawing.Rectangle
            Cat3_Disc_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Sp_Disc_Rect As System.Drawing.Rectangle
            Sp_Disc_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Charges_Rect As System.Drawing.Rectangle
            Charges_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Amt_Rect As System.Drawing.Rectangle
            Amt_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Vat_Rect As System.Drawing.Rectangle
            Vat_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim Net_Rect As System.Drawing.Rectangle
            Net_Rect = New Drawing.Rectangle(0, 0, 0, 0)

            Dim LeftP As Double
            Dim TopP As Double

            Dim Item_Pts As Double
            Dim Out_Qty_Pts As Double
            Dim Item_Code_S_1 As String
            Dim Item_Pack_S_1 As String
            Dim Mfr_Code_S_1 As String
            Dim Category_S_1 As String
            Dim Item_Code_Padded As String

            Dim dindex As Integer
            Dim Total_Item_Nos As Integer = 0
            Dim total_Qty As Single = 0
            Dim Total_Free As Single = 0
            Dim Total_Sc_Amt As Double = 0
            Dim Total_Sd_Amt As Double = 0
            Dim Total_Cat3_Amt As Double = 0
            Dim Total_Sp_Amt As Double = 0
            Dim Total_Charges_Amt As Double = 0
            Dim Total_Vat_Amt As Double = 0
            Dim Total_Net_Amt As Double = 0
            Dim Total_Button1_Amt As Double = 0
            Dim Total_Button2_Amt As Double = 0
            Dim Item_Stock As String
            Dim Total_Item_Disc_Amt As Double = 0
            Dim Alt_Vat_Amt As Double = 0

            Dim Head_Font_Name As String = "Verdana"

            Call Fill_Printpage_White(sender, e)

            '--------------------------Fill WhiteSpace
            Dim DrawingImage As Image
            ' The logo is drawn only when an image path is set. A zero width falls back to the
            ' space from Image_Left to the right edge, and a zero height falls back to 50; for
            ' example, Printwidth 750 and Image_Left 20 give a 730-wide logo.
            If PurchaseOrd_Print_Ini.Image <> String.Empty Then

                DrawingImage = Image.FromFile(PurchaseOrd_Print_Ini.Image)

                Rect = New Rectangle(PurchaseOrd_Print_Ini.Image_Left, PurchaseOrd_Print_Ini.Image_Top _
                                   , CInt(IIf(PurchaseOrd_Print_Ini.Image_Width <> 0, PurchaseOrd_Print_Ini.Image_Width, Printwidth - PurchaseOrd_Print_Ini.Image_Left)) _
                                   , CInt(IIf(PurchaseOrd_Print_Ini.Image_Height <> 0, PurchaseOrd_Print_Ini.Image_Height, 50)))

                e.Graphics.DrawImage(DrawingImage, Rect)
                DrawingImage.Dispose()
            End If

            Dim Temp_Str As String
            Temp_Str = ""

            Temp_Str = Prop_CompName

            ' A CompName_Top of -999 is a sentinel: the name is still drawn, but as an empty
            ' string.
            If PurchaseOrd_Print_Ini.CompName_Top = -999 Then
                Temp_Str = ""
            End If
            ' Bold is the default style, and only a CompName_Font_Bold of exactly 0 switches to
            ' regular.
            FontType = New Font(PurchaseOrd_Print_Ini.CompName_Font_Name, PurchaseOrd_Print_Ini.CompName_Font_Size, FontStyle.Bold)

            If PurchaseOrd_Print_Ini.CompName_Font_Bold = 0 Then
                FontType = New Font(PurchaseOrd_Print_Ini.CompName_Font_Name, PurchaseOrd_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            End If
            ' A zero width is written back into PurchaseOrd_Print_Ini, so later pages and later
            ' jobs see the computed width and not 0. For example, Printwidth 750 and CompName_Left
            ' 100 store 650.
            If PurchaseOrd_Print_Ini.CompName_Width = 0 Then
                PurchaseOrd_Print_Ini.CompName_Width = Printwidth - PurchaseOrd_Print_Ini.CompName_Left
            End If
            Rect = New Rectangle(PurchaseOrd_Print_Ini.CompName_Left, PurchaseOrd_Print_Ini.CompName_Top, PurchaseOrd_Print_Ini.CompName_Width, PurchaseOrd_Print_Ini.CompName_Height)

            ' Only the first character of CompName_Align counts, in any case: L aligns left, R
            ' aligns right, and anything else, including an empty string, centres the name.
            If Mid(PurchaseOrd_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Rect, sf)
            ElseIf Mid(PurchaseOrd_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Rect, sf2)
            Else
                e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Rect, sfcen)
            End If
            ' The title row is placed two rows below the company name's top, or the page's top
            ' when -999 hides the name. For example, CompName_Top 10 puts the title at 40.
            If PurchaseOrd_Print_Ini.CompName_Top = -999 Then TopMargin = 0 Else TopMargin = Rect.Y
            TopMargin = TopMargin + (row_Space * 2)

            Temp_Str = "Purchase Order"

            Rect = New Rectangle(LeftMargin, TopMargin, Printwidth, row_Space)

            FontType = New Font(Head_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Rect, sfcen)
            TopMargin = TopMargin + row_Space

            e.Graphics.DrawLine(System.Drawing.Pens.Gray, LeftMargin, TopMargin, Printwidth, TopMargin)

            TopMargin = TopMargin + 4


            '------------------HEAD DETAILS FIRST BOX-------------
            Dist_Rect = New Rectangle(LeftMargin, TopMargin, CInt(Printwidth * 0.34), row_Space)
            ' Three header boxes sit side by side at 34%, 33% and 33% of the width, each up to
            ' three rows of row_Space high. This first box shows the distributor's name and phone
            ' from row 0 of Dv_Cust, so an empty Dv_Cust or Dv_Head throws and ends up in the
            ' Catch.
            Dummy_Rect = New Rectangle(Dist_Rect.Left, Dist_Rect.Top, Dist_Rect.Width, Dist_Rect.Height)

            Temp_Str = Dv_Cust(0).Item("Dist_Name").ToString
            FontType = New Font(Head_Font_Name, 10, FontStyle.Bold)

            e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Dummy_Rect, sf)

            Dummy_Rect = New Rectangle(Dummy_Rect.Left, Dummy_Rect.Top + Dummy_Rect.Height, Dummy_Rect.Width, Dummy_Rect.Height)

            Temp_Str = Dv_Cust(0).Item("Dist_Phone_1").ToString
            FontType = New Font(Head_Font_Name, 10, FontStyle.Bold)

            e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Dummy_Rect, sf)

            '------------------HEAD DETAILS SECOND BOX-------------

            Dist_Rect = New Rectangle(Dist_Rect.Left + Dist_Rect.Width, Dist_Rect.Top, CInt(Printwidth * 0.33), Dist_Rect.Height)
            ' The second box starts right after the first and splits into a 40% label and a 60%
            ' value. For example, Printwidth 750 gives a box at 255 that is 248 wide, with a
            ' 99-wide label and a 149-wide value.
            Dummy_Rect = New Rectangle(Dist_Rect.Left, Dist_Rect.Top, CInt(Dist_Rect.Width * 0.4), Dist_Rect.Height)

            Temp_Str = "Cash Discount"
            FontType = New Font(Head_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Dummy_Rect, sf)

            Det_Rect = New Rectangle(Dummy_Rect.Left + Dummy_Rect.Width, Dummy_Rect.Top, CInt(Dist_Rect.Width * 0.6), Dummy_Rect.Height)

            ' VB.Val reads the leading number of the text and yields 0 for empty or non-numeric
            ' text, so a null column prints as zero. A 2.5 percent rate prints as "2.50%, "
            ' followed by the amount in Format_AmtWithPaise.
            Temp_Str = Format(VB.Val(Dv_Head(0).Item("PurOrd_Cash_Disc1_Perc").ToString), "#0.00") & "%, " & Format(VB.Val(Dv_Head(0).Item("PurOrd_Cash_Disc1_Amt").ToString), Format_AmtWithPaise)
            FontType = New Font(Head_Font_Name, 8, FontStyle.Bold)

            e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Det_Rect, sf)


            Dummy_Rect = New Rectangle(Dummy_Rect.Left, Dummy_Rect.Top + Dummy_Rect.Height, Dummy_Rect.Width, Dummy_Rect.Height)

            Temp_Str = "Gst"
            FontType = New Font(Head_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Dummy_Rect, sf)

            Det_Rect = New Rectangle(Det_Rect.Left, Det_Rect.Top + Det_Rect.Height, Det_Rect.Width, Det_Rect.Height)


            Temp_Str = Format(VB.Val(Dv_Head(0).Item("PurOrd_Vat_Amt").ToString), Format_AmtWithPaise)
            FontType = New Font(Head_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Det_Rect, sf)



            Dummy_Rect = New Rectangle(Dummy_Rect.Left, Dummy_Rect.Top + Dummy_Rect.Height, Dummy_Rect.Width, Dummy_Rect.Height)

            Temp_Str = "User"
            FontType = New Font(Head_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Dummy_Rect, sf)

            Det_Rect = New Rectangle(Det_Rect.Left, Det_Rect.Top + Det_Rect.Height, Det_Rect.Width, Det_Rect.Height)


            Temp_Str = Dv_Head(0).Item("User_Id").ToString
            FontType = New Font(Head_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Det_Rect, sf)


            ' The next section starts 3 units below the third row of the second box. The third box
            ' uses the same row tops and heights, so it ends at the same place.
            TopMargin = Dummy_Rect.Top + Dummy_Rect.Height + 3

            '-----------------------HEAD DETAILS THIRD BOX---------------

            Dist_Rect = New Rectangle(Dist_Rect.Left + Dist_Rect.Width, Dist_Rect.Top, CInt(Printwidth * 0.33), Dist_Rect.Height)
            ' The third box splits 60% label and 40% value and right-aligns both, so each label
            ' sits against its value and the values line up on the box's right edge.
            Dummy_Rect = New Rectangle(Dist_Rect.Left, Dist_Rect.Top, CInt(Dist_Rect.Width * 0.6), Dist_Rect.Height)

            Temp_Str = "PO Date"
            FontType = New Font(Head_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Dummy_Rect, sf2)

            Det_Rect = New Rectangle(Dummy_Rect.Left + Dummy_Rect.Width, Dummy_Rect.Top, CInt(Dist_Rect.Width * 0.4), Dummy_Rect.Height)

            Temp_Str = Format(Dv_Head(0).Item("PurOrd_Date"), "dd/MM/yyyy")
            FontType = New Font(Head_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Det_Rect, sf2)

            Dummy_Rect = New Rectangle(Dummy_Rect.Left, Dummy_Rect.Top + Dummy_Rect.Height, Dummy_Rect.Width, Dummy_Rect.Height)

            Temp_Str = "PO Number"
            FontType = New Font(Head_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Dummy_Rect, sf2)

            Det_Rect = New Rectangle(Det_Rect.Left, Det_Rect.Top + Det_Rect.Height, Det_Rect.Width, Det_Rect.Height)

            Temp_Str = Dv_Head(0).Item("PurOrd_Ref_no").ToString
            FontType = New Font(Head_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Det_Rect, sf2)

            Dummy_Rect = New Rectangle(Dummy_Rect.Left, Dummy_Rect.Top + Dummy_Rect.Height, Dummy_Rect.Width, Dummy_Rect.Height)

            Temp_Str = "PO Amount"
            FontType = New Font(Head_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Dummy_Rect, sf2)

            Det_Rect = New Rectangle(Det_Rect.Left, Det_Rect.Top + Det_Rect.Height, Det_Rect.Width, Det_Rect.Height)

            Temp_Str = Format(VB.Val(Dv_Head(0).Item("PurOrd_Net_Amt").ToString), Format_AmtWithPaise)
            FontType = New Font(Head_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Temp_Str, FontType, System.Drawing.Brushes.Black, Det_Rect, sf2)


            '------------------------CATEGORY BAR----------------

            e.Graphics.DrawLine(System.Drawing.Pens.Gray, LeftMargin, TopMargin, Printwidth, TopMargin)


            ' Column widths of 3, 16, 50, 10, 11 and 10 percent fill the line, and each detail row
            ' reuses them so headings and values line up. For example, Printwidth 750 puts the
            ' columns at lefts 0, 22, 142, 517, 592 and 674.
            Slno_Rect = New Rectangle(LeftMargin, TopMargin + 2, CInt(Printwidth * 0.03), row_Space)

            Item_Code_Rect = New Rectangle(Slno_Rect.Left + Slno_Rect.Width, Slno_Rect.Top, CInt(Printwidth * 0.16), row_Space)

            Item_Rect = New Rectangle(Item_Code_Rect.Left + Item_Code_Rect.Width, Item_Code_Rect.Top, CInt(Printwidth * 0.5), row_Space)

            Qty_Rect = New Rectangle(Item_Rect.Left + Item_Rect.Width, Item_Rect.Top, CInt(Printwidth * 0.1), row_Space)

            MRP_Rect = New Rectangle(Qty_Rect.Left + Qty_Rect.Width, Qty_Rect.Top, CInt(Printwidth * 0.11), row_Space)

            St_Rect = New Rectangle(MRP_Rect.Left + MRP_Rect.Width, MRP_Rect.Top, CInt(Printwidth * 0.1), row_Space)

            FontType = New Font(Head_Font_Name, 8, FontStyle.Bold)

            e.Graphics.DrawString("Sno", FontType, System.Drawing.Brushes.Black, Slno_Rect, sf)
            e.Graphics.DrawString("Code", FontType, System.Drawing.Brushes.Black, Item_Code_Rect, sf)
            e.Graphics.DrawString("Description", FontType, System.Drawing.Brushes.Black, Item_Rect, sf)
            e.Graphics.DrawString("Qty", FontType, System.Drawing.Brushes.Black, Qty_Rect, sf2)
            e.Graphics.DrawString("MRP", FontType, System.Drawing.Brushes.Black, MRP_Rect, sf2)
            e.Graphics.DrawString("STOCK", FontType, System.Drawing.Brushes.Black, St_Rect, sf2)


            ' The bar is row_Space plus 5 high, measured from the line above it to the line below
            ' it.
            TopMargin = TopMargin + (row_Space + 5)

            e.Graphics.DrawLine(System.Drawing.Pens.Gray, LeftMargin, TopMargin, Printwidth, TopMargin)

            Slno = 0
            Idx = 0



            FontType = New Font(Head_Font_Name, 8, FontStyle.Regular)

            row_Space = 15

            ' Starting at More_Page_CurRow lets a later page continue with the row that did not
            ' fit. The serial number comes from I + 1, so numbering carries on across pages.
            For I = More_Page_CurRow To Dv_Dtl.Count - 1


                ' DataView.Find needs Dv_Item sorted on the item code. An unknown code returns -1,
                ' and indexing with -1 throws, which sends the page to the Catch. The Code column
                ' is filled from Item_Id, not from this code.
                Item_Code_S = VB.Val(Dv_Dtl(I).Item("PurOrd_Item_Code").ToString & "")
                Id = Dv_Item.Find(Item_Code_S)
                Item_Name_S = Dv_Item(Id).Item("Item_Name").ToString & ""
                Item_Pack_S = Dv_Item(Id).Item("Item_Id").ToString & ""
                Id = Dv_Item.Find(Item_Code_S)
                Item_Decimal = VB.Val(Dv_Item(Id).Item("item_decimal").ToString & "")

                Item_Qty = VB.Val(Dv_Dtl(I).Item("PurOrd_Qty").ToString & "")
                Item_Costexp = VB.Val(Dv_Dtl(I).Item("PurOrd_Cost").ToString & "")
                Tax_Perc_S = VB.Val(Dv_Dtl(I).Item("PurOrd_Vat_Perc").ToString & "")
                Item_Sc_Amt = 0
                Item_Mrp = VB.Val(Dv_Dtl(I).Item("PurOrd_MRP").ToString & "")
                Item_Tax_Perc = 0
                Item_BeforeTaxAmt = 0
                Item_Cat3_Amt = 0
                Mrp_Amt = 0
                Item_Mrp_Amt = 0
                Tax_Amt = 0
                Item_Total = 0

                ' The row's discount is the item discount plus the second cash discount, and it is
                ' added to Total_Item_Disc_Amt.
                Item_Sp_Amt = VB.Val(Dv_Dtl(I).Item("PurOrd_Item_Disc_Amt").ToString & "") + VB.Val(Dv_Dtl(I).Item("PurOrd_Cash_Disc2_Amt").ToString & "")

                Item_Tax_Amt = VB.Val(Dv_Dtl(I).Item("PurOrd_Vat_Amt").ToString & "")
                Item_Net_Amt = VB.Val(Dv_Dtl(I).Item("PurOrd_Net_Amt").ToString & "")

                C_Rate = VB.Val(Item_BeforeTaxAmt) * VB.Val(Item_Qty + Item_Free)
                Slno = I + 1


                NC_Rate = VB.Val(Item_Rate) * VB.Val(Item_Qty + Item_Free)
                NC_Mrp = VB.Val(Item_Sd_Amt) * VB.Val(Item_Qty + Item_Free)

                Id = Dv_Item.Find(Item_Code_S)
                Item_Decimal = VB.Val(Dv_Item(Id).Item("item_decimal").ToString & "")
                ' Item_Decimal sets the number of decimal places: 0 gives "#0", while 2 gives
                ' "#0.00", so a quantity of 12.5 prints as "12.50". The same format is used for
                ' the stock figure.
                Qty_Str = Format(Item_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))

                Sc_Str = Format(Item_Sc_Amt, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))

                ' Dv_Batch must be sorted on item code too, and only one matching batch row's
                ' stock is shown; an item with no batch shows 0. A null Batch_Cur_Stock fails the
                ' Double conversion and lands in the Catch.
                Id = Dv_Batch.Find(Item_Code_S)
                Bat_Cur_Stock = 0
                If Id >= 0 Then Bat_Cur_Stock = Dv_Batch(Id).Item("Batch_Cur_Stock")
                Item_Stock = Format(Bat_Cur_Stock, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))

                ' Each row starts 4 units below the bottom of the previous row. For the first row
                ' on a page, St_Rect is still the heading cell, so the first row starts 21 units
                ' below the top of the column bar.
                TopMargin = St_Rect.Top + St_Rect.Height + 4
                ' A page breaks once a row's top reaches the last four rows of the paper; with a
                ' paper height of 1169 that happens at 1109. The row that triggered the break is
                ' not drawn. It is saved in More_Page_CurRow and printed first on the next page,
                ' and the footer is skipped on this page.
                If TopMargin >= Printheight - (row_Space * 4) Then

                    ' This is the same line the footer uses, (15 + 4) × 3 = 57 units above the
                    ' paper height, so pages that break and the final page share one bottom rule.
                    e.Graphics.DrawLine(System.Drawing.Pens.Gray, LeftMargin, Printheight - ((row_Space + 4) * 3), Printwidth, Printheight - ((row_Space + 4) * 3))

                    FontType = New Font(Head_Font_Name, 8, FontStyle.Bold)
                    Slno_Rect = New Rectangle(CInt(Printwidth - (Printwidth * 0.1)), TopMargin + 2, CInt(Printwidth * 0.1), row_Space + 4)
                    e.Graphics.DrawString("Continue ...", FontType, System.Drawing.Brushes.Black, Slno_Rect, sf2)
                    e.HasMorePages = True

                    More_Page_CurRow = I

                    Exit Sub

                Else
                    Idx = Idx + 1

                    ' Idx counts only the rows drawn on this page, so shading restarts on each
                    ' page with the second row. The shaded band starts 2 units above the row and
                    ' is row_Space plus 6 high.
                    If VB.Val(Idx Mod 2) = 0 Then
                        Page_Rect = New Rectangle(LeftMargin, TopMargin - 2, Printwidth, (row_Space + 6))
                        MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
                        MyPen.Color = Color.LightGray
                        e.Graphics.FillRectangle(MyPen.Brush, Page_Rect)
                    End If

                    If VB.Val(Item_Mrp_Amt) <> 0 And VB.Val(Format(Item_Mrp_Amt, Format_AmtWithPaise)) <> VB.Val(Format(Mrp_Amt, Format_AmtWithPaise)) Then
                        Slno = Slno & " *"
                    End If

                    Slno_Rect = New Rectangle(LeftMargin, TopMargin + 2, CInt(Printwidth * 0.03), row_Space)

                    Item_Code_Rect = New Rectangle(Slno_Rect.Left + Slno_Rect.Width, Slno_Rect.Top, CInt(Printwidth * 0.16), row_Space)

                    Item_Rect = New Rectangle(Item_Code_Rect.Left + Item_Code_Rect.Width, Item_Code_Rect.Top, CInt(Printwidth * 0.5), row_Space)

                    Qty_Rect = New Rectangle(Item_Rect.Left + Item_Rect.Width, Item_Rect.Top, CInt(Printwidth * 0.1), row_Space)

                    MRP_Rect = New Rectangle(Qty_Rect.Left + Qty_Rect.Width, Qty_Rect.Top, CInt(Printwidth * 0.11), row_Space)

                    St_Rect = New Rectangle(MRP_Rect.Left + MRP_Rect.Width, MRP_Rect.Top, CInt(Printwidth * 0.1), row_Space)

                    e.Graphics.DrawString(Slno, FontType, System.Drawing.Brushes.Black, Slno_Rect, sf)
                    e.Graphics.DrawString(Item_Pack_S, FontType, System.Drawing.Brushes.Black, Item_Code_Rect, sf)
                    e.Graphics.DrawString(Item_Name_S, FontType, System.Drawing.Brushes.Black, Item_Rect, sf)
                    e.Graphics.DrawString(Qty_Str, FontType, System.Drawing.Brushes.Black, Qty_Rect, sf2)

                    e.Graphics.DrawString(Format(VB.Val(Item_Mrp), Format_AmtWithPaise), FontType, System.Drawing.Brushes.Black, MRP_Rect, sf2)

                    e.Graphics.DrawString(Item_Stock, FontType, System.Drawing.Brushes.Black, St_Rect, sf2)

                    ' Of these running sums, only Total_Button2_Amt, the quantity, is printed in
                    ' the footer.
                    Total_Button2_Amt = VB.Val(Total_Button2_Amt) + Item_Qty
                    Total_Button1_Amt = VB.Val(Total_Button1_Amt) + Item_Free
                    Total_Item_Disc_Amt = VB.Val(Total_Item_Disc_Amt) + Item_Sp_Amt
                    Total_Vat_Amt = VB.Val(Total_Vat_Amt) + Item_Tax_Amt
                    Total_Net_Amt = VB.Val(Total_Net_Amt) + Item_Net_Amt
                    Total_Charges_Amt = VB.Val(Total_Charges_Amt) + C_Rate

                    Total_Sc_Amt = VB.Val(Total_Sc_Amt) + NC_Rate
                    Total_Sd_Amt = VB.Val(Total_Sd_Amt) + NC_Mrp
                End If
            Next

            More_Page_CurRow = I
            If I >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If


            ' The footer uses columns of 3, 16, 60, 10 and 11 percent, so the total sits in a cell
            ' starting at 79% of the width; with Printwidth 750 that cell runs from 592 to 667.
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, LeftMargin, Printheight - ((row_Space + 4) * 3), Printwidth, Printheight - ((row_Space + 4) * 3))
            TopMargin = Printheight - ((row_Space + 4) * 3)

            FontType = New Font(Head_Font_Name, 8, FontStyle.Bold)

            Slno_Rect = New Rectangle(LeftMargin, TopMargin + 2, CInt(Printwidth * 0.03), row_Space)

            Item_Code_Rect = New Rectangle(Slno_Rect.Left + Slno_Rect.Width, Slno_Rect.Top, CInt(Printwidth * 0.16), row_Space)

            Item_Rect = New Rectangle(Item_Code_Rect.Left + Item_Code_Rect.Width, Item_Code_Rect.Top, CInt(Printwidth * 0.6), row_Space)

            Pack_Rect = New Rectangle(Item_Rect.Left + Item_Rect.Width, Item_Rect.Top, CInt(Printwidth * 0.1), row_Space)

            St_Rect = New Rectangle(Pack_Rect.Left + Pack_Rect.Width, Pack_Rect.Top, CInt(Printwidth * 0.11), row_Space)


            ' Under Option Strict Off the Double total is converted to text without a format
            ' string, so 12.5 prints as "12.5".
            e.Graphics.DrawString(Total_Button2_Amt, FontType, System.Drawing.Brushes.Black, Pack_Rect, sf2)


            TopMargin = TopMargin + (row_Space + 4)

            e.Graphics.DrawLine(System.Drawing.Pens.Gray, LeftMargin, TopMargin, Printwidth, TopMargin)

            ' PC_Height is a shared class value set to one row below the footer's closing line.
            PC_Height = TopMargin + row_Space

        Catch ex As Exception
            ' Any failure in drawing or in a data lookup is reported here. Because HasMorePages is
            ' set to True only just before a page break, it is still false here, so the job stops
            ' after this page.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Purchase_Order_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)

        Finally
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Loads the head, detail, batch, item and distributor views into the shared fields, prints
    ''' them, and then releases them. The distributor lookup reads DmgEnt_Dist_Code from row 0 of
    ''' Dv_Head, so the head view must have at least one row.
    ''' </summary>
    Public Sub Print_DamageStock_Entry()

        Dv_Head = Get_Damage_Stock_Print_Head_Dv()
        Dv_Dtl = Get_Damage_Stock_Print_Dtl_Dv()
        Dv_Batch = Get_Damage_stock_Print_Batch_Dv()
        Dv_Item = Get_Item_Master_Print_Dv()
        Dv_Cust = Get_Dist_Master_Print_Dv(Dv_Head(0).Item("DmgEnt_Dist_Code").ToString)


        ' In DOS mode, job id 2 picks the second routine and every other id falls back to the
        ' first.
        If Prop_DosMode_Print = True Then
            If Prop_Print_Job_Id = 1 Then
                Purchase_Return_DosPrint_Job_01()
            ElseIf Prop_Print_Job_Id = 2 Then
                Purchase_Return_DosPrint_Job_02()
            Else
                Purchase_Return_DosPrint_Job_01()
            End If
        Else
            ' In Windows mode only job id 1 prints; other ids print nothing, but they still reach
            ' the cleanup below.
            If Prop_Print_Job_Id = 1 Then
                Dim winprint As PrintDocument = Damage_Stock_WinPrint_Job_01()
                ' Print returns only after all pages have been sent, so the cleanup below never
                ' runs while pages are still being drawn.
                If Prop_Preview = False Then
                    winprint.Print()
                Else
                    Dim preview As New PrintPreviewDialog
                    ' The preview gets its own newly built document, and ShowDialog blocks until
                    ' the preview window is closed, so the views stay filled while pages render.
                    preview.Document = Damage_Stock_WinPrint_Job_01()
                    preview.WindowState = FormWindowState.Maximized
                    preview.ShowDialog()
                    preview.Dispose()
                End If
            End If
        End If

        ' The cleanup runs after every print branch, removing five named tables from Con and then
        ' disposing the five shared views.
        Con.Remove_DataTable("Damage_Stock_Print_Head", False)
        Con.Remove_DataTable("Damage_Stock_Print_Dtl", False)
        Con.Remove_DataTable("Damage_Stock_Print_Batch", False)

        Con.Remove_DataTable("MastItem_Print", False)
        Con.Remove_DataTable("MastDist_Print", False)

        Dv_Head.Dispose()
        Dv_Dtl.Dispose()
        Dv_Batch.Dispose()
        Dv_Item.Dispose()
        Dv_Cust.Dispose()

    End Sub


End Class
