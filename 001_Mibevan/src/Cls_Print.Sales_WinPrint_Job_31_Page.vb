' Draws a sales bill onto the Graphics of a PrintPage event, one call per page, using bill views
' such as Dv_Head, Dv_Dtl, Dv_Item and Dv_Cust and the layout settings held in Sales_Print_Ini. A
' first page draws the heading, the column titles and the item rows. A continuation page skips the
' heading and resumes the item rows at More_Page_CurRow. After the items come the return rows, the
' charge and discount totals, the quantity and net total boxes, the customer and loyalty details,
' the note, the footer messages, an optional barcode and blank trailing lines. The bottom of the
' drawn content is stored in PC_Height; the setup routine reads it after its off-screen measuring
' call to size roll paper, and it also enables the page-break checks on later calls.
' Sales_Job31_Value_Rect carries the amount column position over to the page that follows a break
' taken after the last item row.
Imports Microsoft.Office.Interop
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Drawing.Graphics
Imports Newtonsoft.Json


Partial Public Class Cls_Print

    ''' <summary>
    ''' Keeps the amount column box of a page that broke after its last item row, so that the
    ''' following page can rebuild rec_Value at the same Left and Width and its totals line up in
    ''' the same column. Rows drawn on a page rebuild rec_Value themselves, so the stored box
    ''' matters only when a page has no rows left to draw.
    ''' </summary>
    Private Sales_Job31_Value_Rect As Rectangle

    ''' <summary>
    ''' Draws one page of the sales bill for a PrintPage event. Only More_Page_CurRow, PC_Height and
    ''' the amount column kept in Sales_Job31_Value_Rect carry over between pages. Every total,
    ''' counter and font below is a local and starts fresh on
    ''' each page, so figures such as the item count and the widest quantity decimals cover only the
    ''' rows drawn on the current page.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_31(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' PaperSize.Height is in hundredths of an inch, the same unit the printer Graphics uses by
        ' default. CurTop is therefore compared with it directly in the page-break checks.
        Dim PageHeight As Integer = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height
        ' Pheight holds the width of the margin area, not a height. Every full-width rule and
        ' every column fraction below is taken from it. For example, a width of 280 gives a
        ' description column of 280 * 0.43 = 120.4, which becomes 120 when passed to Rectangle.
        Dim Pheight As Integer = e.MarginBounds.Width
        ' Left x of every full-width box and of the first column. Both the heading path and the
        ' continuation path set it to 0 and nothing else changes it, so all these boxes start at
        ' the margin origin.
        Dim Pwidth As Integer = 0
        ' Running y of the next row, measured from the top margin because the caller turns on
        ' OriginAtMargins. Each section moves it down by the height of what it draws, and
        ' PC_Height is taken from its final value at the end of the page.
        Dim CurTop As Integer = 0
        ' Current row height, changed as the page proceeds: 15 for the heading rows, 20 for the
        ' bill information rows, 30 for the column titles, LineItemHeight for item rows, 20 again
        ' for totals and customer lines, and 15 for footer messages and trailing blank lines.
        Dim CurHeight As Integer = 15
        ' Used only by the return section. The Pend_Str text is first split into records at line
        ' breaks, and then each record is split into its four fields at the -+- separator.
        Dim Dv_ItemArray As Array
        Dim Dv_ItemCSArray As Array
        Dim titl As String
        ' Scratch text for the bill reference, the quantity and item labels, and the loyalty point
        ' figures.
        Dim CurStr As String
        ' Regional short name of the current item. It is reset to empty for every row, and an
        ' empty value means the upper-cased item name prints instead.
        Dim Lang_Desc As String
        Dim Temp_Qty As String
        ' Position returned by DataView.Find, or -1 when nothing matches. It is reused for the
        ' item, delivery, salesman detail and salesman master lookups, so each lookup overwrites
        ' the previous result.
        Dim FoC_Dv_Pos As Integer
        Dim FoC_Dv_IsRemind As Integer
        Dim FoC_Dv_RemindQty As Integer
        ' Number of decimal places for the current item's quantities. Because it is an Integer,
        ' the value read by Val is rounded on assignment. It is forced to 0 for the rest of any
        ' row whose sold quantity is whole.
        Dim FoC_Dv_Decimal As Integer
        ' Counts the non-void rows met on this call. It starts at 0 on every page, so a
        ' continuation page counts only its own rows.
        Dim Row_No As Integer = 0
        Dim I As Integer
        ' Builds the list of salesman ids for the bill, each id listed once and joined by commas.
        ' It starts empty on every page.
        Dim SalesMan_id As String = String.Empty
        ' Key for Dv_Item.Find, which searches on that view's sort key. A blank item code becomes
        ' 0.
        Dim Item_Code As Long
        Dim Offer_Str As String
        Dim Item_Name As String
        Dim Item_Selling As Double
        Dim Item_Mrp As Double
        Dim Item_Disc_Perc As Double
        Dim Item_Qty As Double
        Dim Item_FoC_Qty As Double
        Dim Item_Deliv_Qty As Double
        Dim Item_Basic_Amt As Double
        Dim Item_Total_Amt As Double
        Dim Item_Total_Discount As Double
        Dim Bill_Basic_Amt As Double
        Dim Bill_Net_Amt As Double
        Dim Bill_Disc1_Perc As Double
        Dim Bill_Disc2_Perc As Double
        Dim Discount_Amt As Double
        Dim Tot_Discount_Amt As Double
        Dim OffDis_Amt As Double
        Dim Discount1_Amt As Double
        Dim ItemDiscount2_Amt As Double
        Dim Item_Disc2_Amt As Double
        Dim ItemDiscount_Amt As Double
        Dim ExchangeDis_Amt As Double
        Dim VatAdd_Amt As Double
        Dim Vat_Amt As Double
        Dim SrvChrg_Amt As Double
        Dim Bill_TCS_Amt As Double
        ' These sums are kept per page, not per bill. Return_Amt collects the basic amounts of
        ' return rows and decides whether the return section is printed at all.
        Dim Sales_Total_Amt As Double = 0
        Dim Return_Amt As Double = 0
        Dim Packing_Amt As Double
        Dim Freight_Amt As Double
        Dim Round_Off As Double
        Dim Redeem_Dis_Amt As Double
        Dim Round_Off_Amt As Double
        Dim Tender_Cash As Double
        Dim Tender_Return As Double
        Dim Tot_Sales_Qty As Double
        Dim tot_Cash_Tender As Integer
        ' Largest decimal count among the sold rows on this page. It starts at 0, so a page of
        ' whole quantities prints the total quantity with no decimals.
        Dim ItemQty_Width As Integer
        ' Savings figure. It starts with the two cash discounts of the bill, and each sold row
        ' adds its MRP difference and its item discounts.
        Dim Session_Total_Amt As Double
        Dim MorePage_Str As String = String.Empty
        Dim offr_str As String
        ' Declared without a value, so it starts as Nothing. VB string comparison treats Nothing
        ' as equal to an empty string, so the first return record is stored without a leading line
        ' break.
        Dim Pend_Str As String
        Dim otherlang_str As String

        ' Shared formats for left, right and centre alignment. formatheader is later pointed at
        ' one of these three, so a change to any of them affects every line that uses it.
        Dim formatLeft As StringFormat = New StringFormat()
        Dim formatRight As StringFormat = New StringFormat()
        Dim formatCenter As StringFormat = New StringFormat()
        Dim formatheader As StringFormat = New StringFormat()
        ' Box reused for the header image, the heading lines, the total labels, the customer
        ' lines, the note and the barcode. Each use builds a fresh Rectangle before drawing.
        Dim recHead As New Rectangle
        ' Pen for the horizontal rules. Its colour is changed many times, and only the colour in
        ' force when DrawLine runs appears on paper.
        Dim pen As New Pen(Color.Gray, 1)

        ' Holds the extent of the item block. On a first page its Top is set just below the column
        ' titles, and its height is filled in after the row loop from the bottom of the last
        ' amount box.
        Dim rec_tender_type As New Rectangle
        Dim rec_Desc As New Rectangle
        Dim rec_Qty As New Rectangle
        Dim rec_Rate As New Rectangle
        Dim rec_Mrp As New Rectangle
        Dim rec_Value As New Rectangle
        ' Boxes for the GST and phone texts. Both start as the same full-width row, so without
        ' overrides the left-aligned GST text and the right-aligned phone text share one line.
        Dim fr_RectPos As New Rectangle
        Dim fr_RectPos_Phone As New Rectangle

        ' Default family for the fixed headings and for any configured font whose name is blank.
        Dim Print_Font As String = "Verdana"
        Dim ff_Head As Font
        Dim ff_Val As Font
        ' Scratch values for the configured overrides. Every override block sets all three before
        ' it builds its font, so no value carries over from one block into the next.
        Dim fstr_Name As String = Print_Font
        Dim fint_size As Integer = 9
        Dim fint_IsBold As Boolean = False

        ' Vertical centring places the text in the middle of its box. A taller configured box
        ' therefore moves the text down instead of keeping it at the top.
        formatLeft.Alignment = StringAlignment.Near
        formatLeft.LineAlignment = StringAlignment.Center

        formatRight.Alignment = StringAlignment.Far
        formatRight.LineAlignment = StringAlignment.Center

        formatCenter.Alignment = StringAlignment.Center
        formatCenter.LineAlignment = StringAlignment.Center

        ' Font style for the configured overrides, set to bold or regular from the FontBold value
        ' of each block.
        Dim Print_FontStyle As FontStyle

        ' All drawing sits inside the Try. A missing header row or an image file that cannot be
        ' read therefore ends in the Catch below instead of escaping the print event.
        Try
            ' Fonts for the item columns. Before the row loop each one is set to the 10 point
            ' regular ff_Head. A column's configured font replaces it once that column's override
            ' is read, and the fonts are not reset between rows.
            Dim ff_DetDesc As Font
            Dim ff_DetRate As Font
            Dim ff_DetMrp As Font
            Dim ff_DetQty As Font
            Dim ff_DetDispAmt As Font
            Dim ff_Val_Gst As Font
            Dim ff_Val_Phone As Font
            ' Holds the header image while it is being drawn.
            Dim retImage As Image

            ' More_Page_CurRow is 0 on the first page of a bill and is set back to 0 once a bill's
            ' rows are finished, so the heading prints only then. Any page that resumes the item
            ' list takes the Else branch.
            If More_Page_CurRow = 0 Then

                ' Log timestamps are to the minute only.
                If Monitor_Log = True Then
                    ' Progress entries are written only when monitoring is on. They mark the start
                    ' and end of the heading, detail and footer stages.
                    Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Heading Started ...")
                End If

                ' Runs before anything else is drawn, so the header image and all the text are
                ' drawn after it.
                Fill_Printpage_White(sender, e)

                ' A width of 0 spans the image to the right edge, and a height of 0 uses 50. The
                ' image is drawn first, so later text prints over it where they overlap.
                If Sales_Print_Ini.Image <> String.Empty Then
                    ' Loads the configured file from disk. A file that cannot be read raises an
                    ' exception, and the Catch then ends the page.
                    retImage = Image.FromFile(Sales_Print_Ini.Image)
                    ' Example: with a page width of 280, Image_Left 20, Image_Width 0 and
                    ' Image_Height 0, the box is 260 wide and 50 high, placed at the configured
                    ' left and top.
                    recHead = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Pheight - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                    e.Graphics.DrawImage(retImage, recHead)
                    ' Disposing the image right after drawing releases the file that
                    ' Image.FromFile keeps open.
                    retImage.Dispose()
                End If

                '---- Header Info
                titl = ""
                ' The title has no configured position. It is always a 15-high row at the very
                ' top, centred across the full width in 10 point underlined text, and it is
                ' skipped when blank.
                If Trim(Prop_CompTitle) <> String.Empty Then

                    titl = Prop_CompTitle

                    ff_Head = New Font(Print_Font, 10, FontStyle.Underline)
                    recHead = New Rectangle(0, 0, Pheight, CurHeight)
                    e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
                End If

                titl = ""
                ' Unlike the title and the tagline, the company name is drawn even when blank,
                ' using its own configured box, font and alignment.
                titl = Prop_CompName
                ' A top of -999 hides the company name. The empty text is still drawn, so the rest
                ' of the layout is unchanged.
                If Sales_Print_Ini.CompName_Top = -999 Then titl = ""
                ' Each configured heading first builds a bold font and then swaps in a regular one
                ' when its FontBold is 0. Any other value keeps it bold.
                ff_Head = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompName_Font_Bold = 0 Then ff_Head = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
                ' A width of 0 is replaced by the space to the right edge and written back into
                ' Sales_Print_Ini. Later pages and bills therefore see the computed width rather
                ' than 0.
                If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = Pheight - Sales_Print_Ini.CompName_Left
                ' The box comes wholly from the configuration and does not depend on CurTop, so
                ' heading lines can overlap one another if their settings do.
                recHead = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
                ' Alignment is taken from the first letter only. L or R in either case aligns left
                ' or right; anything else, including an empty setting, centres the text.
                If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)
                ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)
                Else
                    e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
                End If

                ' The tagline follows the same rules as the company name, including the -999
                ' switch and the width written back, but it is skipped entirely when blank.
                titl = ""
                If Trim(Prop_CompTagLine) <> String.Empty Then
                    titl = Prop_CompTagLine
                    If Sales_Print_Ini.CompTagLine_Top = -999 Then titl = ""
                    ff_Head = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                    If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then ff_Head = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                    If Sales_Print_Ini.CompTagLine_Width = 0 Then Sales_Print_Ini.CompTagLine_Width = Pheight - Sales_Print_Ini.CompTagLine_Left
                    recHead = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, Sales_Print_Ini.CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)
                    If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                        e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)
                    ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                        e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)
                    Else
                        e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
                    End If
                End If

                ' The first address line has neither a -999 switch nor a blank check, so it always
                ' draws in its configured box.
                ff_Head = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then ff_Head = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
                titl = Prop_CompAddr
                If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = Pheight - Sales_Print_Ini.CompAddr1_Left
                recHead = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
                If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)
                ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)
                Else
                    e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
                End If

                ' Second address line, with the same font, width and alignment rules as the first.
                ff_Head = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then ff_Head = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
                ' Place, city and pin are joined with single spaces, so blank parts leave extra
                ' spaces.
                titl = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim() & " " & Prop_CompPin.Trim()
                If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = Pheight - Sales_Print_Ini.CompAddr2_Left
                recHead = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
                If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)
                ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)
                Else
                    e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
                End If

                ' The GST and phone row starts at the left margin.
                Pwidth = 0
                ' The GST row is placed one row below the top of the second address box, not below
                ' its bottom.
                CurTop = recHead.Y
                ff_Head = New Font(Print_Font, 9, FontStyle.Regular)
                ' The label is built first and then blanked when there is no GST number or VAT
                ' details are switched off. The blank text is still drawn, so the row keeps its
                ' place.
                titl = "GSTin : " & Prop_CompTin.Trim()
                If Prop_CompTin.Trim() = "" Then titl = ""
                If Prop_Print_Vat_Details = False Then titl = ""
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                ' Both texts start in this 9 point regular font, and an override replaces only its
                ' own font.
                ff_Val_Gst = ff_Head
                ff_Val_Phone = ff_Head
                With Sales_Print_Ini
                    ' Both boxes default to the full-width row below the second address line; only
                    ' an override moves either of them.
                    fr_RectPos = recHead
                    fr_RectPos_Phone = recHead
                    formatheader = formatLeft

                    ' When the Print flag is 1, the box, font and alignment come from the
                    ' configuration, and an empty font name falls back to Verdana. The same
                    ' pattern repeats for the phone, bill number, date, time, cashier, counter,
                    ' item columns and net total.
                    If Val(Sales_Print_Ini(.Print)) = 1 Then
                        fr_RectPos = New Rectangle(CInt(Val(Sales_Print_Ini(.Left))), CInt(Val(Sales_Print_Ini(.Top))), CInt(Val(Sales_Print_Ini(.Width))), CInt(Val(Sales_Print_Ini(.Height))))
                        fstr_Name = Sales_Print_Ini(.FontName) : If fstr_Name = String.Empty Then fstr_Name = Print_Font
                        ' The size is read into an Integer, so a fractional setting is rounded to
                        ' even: 9.5 becomes 10 and 8.5 becomes 8. Zero, negative or missing sizes
                        ' fall back to 8.
                        fint_size = Val(Sales_Print_Ini(.FontSize)) : If fint_size <= 0 Then fint_size = 8
                        ' Any non-zero FontBold value, including a negative one, gives bold.
                        fint_IsBold = If(Val(Sales_Print_Ini(.FontBold)) = 0, False, True)
                        Print_FontStyle = FontStyle.Regular : If fint_IsBold = True Then Print_FontStyle = FontStyle.Bold
                        ff_Val_Gst = New Font(fstr_Name, fint_size, Print_FontStyle)

                        ' Uses the same first-letter rule as the company name: L or R selects left
                        ' or right alignment, and anything else centres the text.
                        If Mid(Sales_Print_Ini(.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                            formatheader = formatLeft
                        ElseIf Mid(Sales_Print_Ini(.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                            formatheader = formatRight
                        Else
                            formatheader = formatCenter
                        End If
                    End If
                    ' Drawn even when the GST text is blank.
                    e.Graphics.DrawString(titl, ff_Val_Gst, Brushes.Black, fr_RectPos, formatheader)

                    ' The phone text defaults to right alignment in the same row as the GST text,
                    ' so the two share one line unless an override moves them.
                    titl = "Ph " & Prop_CompPhone.Trim()
                    If Prop_CompPhone.Trim() = "" Then titl = ""
                    formatheader = formatRight

                    ' Phone override, read from the Print_Head_Phone settings with the same
                    ' fallbacks as the GST override.
                    If Val(.Print_Head_Phone(.Print)) = 1 Then
                        fr_RectPos_Phone = New Rectangle(CInt(Val(.Print_Head_Phone(.Left))), CInt(Val(.Print_Head_Phone(.Top))), CInt(Val(.Print_Head_Phone(.Width))), CInt(Val(.Print_Head_Phone(.Height))))
                        fstr_Name = .Print_Head_Phone(.FontName) : If fstr_Name = String.Empty Then fstr_Name = Print_Font
                        fint_size = Val(.Print_Head_Phone(.FontSize)) : If fint_size <= 0 Then fint_size = 8
                        fint_IsBold = If(Val(.Print_Head_Phone(.FontBold)) = 0, False, True)
                        Print_FontStyle = FontStyle.Regular : If fint_IsBold = True Then Print_FontStyle = FontStyle.Bold
                        ff_Val_Phone = New Font(fstr_Name, fint_size, Print_FontStyle)

                        If Mid(.Print_Head_Phone(.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                            formatheader = formatLeft
                        ElseIf Mid(.Print_Head_Phone(.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                            formatheader = formatRight
                        Else
                            formatheader = formatCenter
                        End If
                    End If
                    e.Graphics.DrawString(titl, ff_Val_Phone, Brushes.Black, fr_RectPos_Phone, formatheader)

                    ' With either override on, the next line starts below whichever of the GST and
                    ' phone boxes ends lower. Otherwise it moves down one 15-high row.
                    If Val(Sales_Print_Ini(.Print)) = 1 Or Val(.Print_Head_Phone(.Print)) = 1 Then
                        ' Example: a GST box at top 60 and 15 high ends at 75, and a phone box at
                        ' top 60 and 20 high ends at 80, so the next line starts at 80.
                        CurTop = fr_RectPos.Top + fr_RectPos.Height
                        If CurTop < fr_RectPos_Phone.Top + fr_RectPos_Phone.Height Then CurTop = fr_RectPos_Phone.Top + fr_RectPos_Phone.Height
                    Else
                        CurTop = CurTop + CurHeight
                    End If
                End With

                ' Full-width rule under the company block. It is drawn with the shared gray pen
                ' from Pens, not with the local pen.
                e.Graphics.DrawLine(Pens.Gray, Pwidth, CurTop, Pheight, CurTop)

                ' DUPLICATE prints in ff_Head as it stands at this point, which is still the 9
                ' point regular font created for the GST line.
                If Prop_Duplicate = True Then
                    titl = "DUPLICATE"
                    CurTop = CurTop + CurHeight
                    recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                    e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
                End If

                ' Rows from the bill type down to the counter are 20 high.
                CurHeight = 20

                ' Dv_Head(0) is read here and throughout the page, so the view needs at least one
                ' row. An empty view raises an exception that ends the page in the Catch.
                ff_Head = New Font(Print_Font, 10, FontStyle.Bold)
                ' The bill type comes from the payment type: SP is split, CA is cash, and anything
                ' else, including blank, is credit. With tender details off, only "BILL" is used.
                If Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString & "") = "SP" Then
                    titl = "SPLIT BILL"
                ElseIf Trim(Dv_Head(0).Item("Bill_Paym_Type").ToString & "") = "CA" Then
                    titl = "CASH BILL"
                Else
                    titl = "CREDIT BILL"
                End If
                If Sales_Print_Ini.Print_Tender_Dtl = False Then titl = "BILL"
                CurTop = CurTop + CurHeight
                ' Bill type box on the left 35% of the width. With a width of 280 it is 98 wide.
                ' Rectangle takes Integers, so fractional widths are rounded.
                recHead = New Rectangle(Pwidth, CurTop, Pheight * 0.35, CurHeight)
                pen.DashStyle = Drawing2D.DashStyle.Solid
                pen.Color = Color.Black
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)

                ' The trimmed bill reference becomes the default bill number text.
                CurStr = Trim(Dv_Head(0).Item("Bill_Ref_No").ToString)

                titl = CurStr.Trim
                ff_Head = New Font(Print_Font, 10, FontStyle.Regular)

                ' The bill number box takes the right 35% of the width; with a width of 280 it
                ' runs from 182 to 280.
                recHead = New Rectangle(Pheight - (Pheight * 0.35), CurTop, Pheight * 0.35, CurHeight)
                pen.Color = Color.Gray
                With Sales_Print_Ini
                    ff_Val = ff_Head

                    ' The bill number override changes only the font; the box stays the fixed
                    ' right-hand box.
                    If Val(.Print_Head_BillNo(.Print)) = 1 Then
                        fstr_Name = .Print_Head_BillNo(.FontName) : If fstr_Name = String.Empty Then fstr_Name = Print_Font
                        fint_size = Val(.Print_Head_BillNo(.FontSize)) : If fint_size <= 0 Then fint_size = 8
                        fint_IsBold = If(Val(.Print_Head_BillNo(.FontBold)) = 0, False, True)
                        Print_FontStyle = FontStyle.Regular : If fint_IsBold = True Then Print_FontStyle = FontStyle.Bold
                        ff_Val = New Font(fstr_Name, fint_size, Print_FontStyle)
                    End If

                    ' The counter bill number replaces the plain bill number, joined as counter
                    ' code, "/" and bill reference; counter C1 with bill 123 prints "C1/123". Its
                    ' font wins when both overrides are on.
                    If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                        titl = Trim(Dv_Head(0).Item("Ctr_Code").ToString()) & "/" & Trim(Dv_Head(0).Item("Bill_Ref_No").ToString())
                        fstr_Name = .Print_Head_CtrBillNo(.FontName) : If fstr_Name = String.Empty Then fstr_Name = Print_Font
                        fint_size = Val(.Print_Head_CtrBillNo(.FontSize)) : If fint_size <= 0 Then fint_size = 8
                        fint_IsBold = If(Val(.Print_Head_CtrBillNo(.FontBold)) = 0, False, True)
                        Print_FontStyle = FontStyle.Regular : If fint_IsBold = True Then Print_FontStyle = FontStyle.Bold
                        ff_Val = New Font(fstr_Name, fint_size, Print_FontStyle)
                    End If
                End With

                ' The bill number text is always centred in its box, whichever override supplied
                ' the font.
                e.Graphics.DrawString(titl, ff_Val, Brushes.Black, recHead, formatCenter)
                titl = "Bill No"
                ' The Bill No label takes the 30% just left of the number box and is right-aligned
                ' against it. With a width of 280 it runs from 98 to 182, so the type, the label
                ' and the number fill the row exactly.
                recHead = New Rectangle(recHead.Left - (Pheight * 0.3), CurTop, Pheight * 0.3, CurHeight)
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)

                ' The date row starts 5 below the bill number row.
                CurTop = recHead.Top + recHead.Height + 5
                titl = "Date"
                ' The four boxes of this row take 0.21, 0.3, 0.23 and 0.26 of the width, which
                ' together fill the line. The cashier row below uses the same split.
                recHead = New Rectangle(Pwidth, CurTop, Pheight * 0.21, CurHeight)
                pen.Color = Color.LightGray
                pen.Color = Color.Black
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)

                ' Bill date in day, month, year order.
                titl = Format(Dv_Head(0).Item("Bill_Date"), "dd/MM/yyyy")
                ' Each box starts where the previous one ends. With a width of 280 the four boxes
                ' are 59, 84, 64 and 73 wide, which add up to 280 after rounding.
                recHead = New Rectangle(recHead.Left + recHead.Width, CurTop, Pheight * 0.3, CurHeight)
                pen.Color = Color.Gray
                With Sales_Print_Ini
                    ff_Val = ff_Head

                    ' The date override changes only the font, not the box or the left alignment.
                    If Val(.Print_Head_BillDate(.Print)) = 1 Then
                        fstr_Name = .Print_Head_BillDate(.FontName) : If fstr_Name = String.Empty Then fstr_Name = Print_Font
                        fint_size = Val(.Print_Head_BillDate(.FontSize)) : If fint_size <= 0 Then fint_size = 8
                        fint_IsBold = If(Val(.Print_Head_BillDate(.FontBold)) = 0, False, True)
                        Print_FontStyle = FontStyle.Regular : If fint_IsBold = True Then Print_FontStyle = FontStyle.Bold
                        ff_Val = New Font(fstr_Name, fint_size, Print_FontStyle)
                    End If
                End With

                e.Graphics.DrawString(titl, ff_Val, Brushes.Black, recHead, formatLeft)
                titl = "Time"
                ' The time label starts at 0.51 of the width, after the date label and the date
                ' value.
                recHead = New Rectangle(recHead.Left + recHead.Width, CurTop, Pheight * 0.23, CurHeight)
                pen.Color = Color.LightGray
                pen.Color = Color.Black
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)

                ' 12-hour time with the AM/PM designator.
                titl = Format(Dv_Head(0).Item("Bill_Time"), "hh:mm:ss tt")
                recHead = New Rectangle(recHead.Left + recHead.Width, CurTop, Pheight * 0.26, CurHeight)
                pen.Color = Color.Gray
                With Sales_Print_Ini
                    ff_Val = ff_Head

                    ' The time override changes only the font.
                    If Val(.Print_Head_BillTime(.Print)) = 1 Then
                        fstr_Name = .Print_Head_BillTime(.FontName) : If fstr_Name = String.Empty Then fstr_Name = Print_Font
                        fint_size = Val(.Print_Head_BillTime(.FontSize)) : If fint_size <= 0 Then fint_size = 8
                        fint_IsBold = If(Val(.Print_Head_BillTime(.FontBold)) = 0, False, True)
                        Print_FontStyle = FontStyle.Regular : If fint_IsBold = True Then Print_FontStyle = FontStyle.Bold
                        ff_Val = New Font(fstr_Name, fint_size, Print_FontStyle)
                    End If
                End With

                e.Graphics.DrawString(titl, ff_Val, Brushes.Black, recHead, formatLeft)
                ' The cashier row follows directly under the date row, with no gap.
                CurTop = recHead.Top + recHead.Height
                titl = "Cashier"
                recHead = New Rectangle(Pwidth, CurTop, Pheight * 0.21, CurHeight)
                pen.Color = Color.LightGray
                pen.Color = Color.Black
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)

                ' The cashier shown is the current Login_Id, not a field of the bill header.
                titl = Login_Id
                recHead = New Rectangle(recHead.Left + recHead.Width, CurTop, Pheight * 0.3, CurHeight)
                pen.Color = Color.Gray
                With Sales_Print_Ini
                    ff_Val = ff_Head

                    ' The cashier override changes only the font.
                    If Val(.Print_Head_Cashier(.Print)) = 1 Then
                        fstr_Name = .Print_Head_Cashier(.FontName) : If fstr_Name = String.Empty Then fstr_Name = Print_Font
                        fint_size = Val(.Print_Head_Cashier(.FontSize)) : If fint_size <= 0 Then fint_size = 8
                        fint_IsBold = If(Val(.Print_Head_Cashier(.FontBold)) = 0, False, True)
                        Print_FontStyle = FontStyle.Regular : If fint_IsBold = True Then Print_FontStyle = FontStyle.Bold
                        ff_Val = New Font(fstr_Name, fint_size, Print_FontStyle)
                    End If
                End With

                e.Graphics.DrawString(titl, ff_Val, Brushes.Black, recHead, formatLeft)
                titl = "Counter"
                recHead = New Rectangle(recHead.Left + recHead.Width, CurTop, Pheight * 0.23, CurHeight)
                pen.Color = Color.LightGray
                pen.Color = Color.Black
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)

                ' Counter code from the bill header. The counter override below changes only its
                ' font.
                titl = Trim(Dv_Head(0).Item("Ctr_Code").ToString)
                recHead = New Rectangle(recHead.Left + recHead.Width, CurTop, Pheight * 0.26, CurHeight)
                pen.Color = Color.Gray
                With Sales_Print_Ini
                    ff_Val = ff_Head

                    If Val(.Print_Head_Counter(.Print)) = 1 Then
                        fstr_Name = .Print_Head_Counter(.FontName) : If fstr_Name = String.Empty Then fstr_Name = Print_Font
                        fint_size = Val(.Print_Head_Counter(.FontSize)) : If fint_size <= 0 Then fint_size = 8
                        fint_IsBold = If(Val(.Print_Head_Counter(.FontBold)) = 0, False, True)
                        Print_FontStyle = FontStyle.Regular : If fint_IsBold = True Then Print_FontStyle = FontStyle.Bold
                        ff_Val = New Font(fstr_Name, fint_size, Print_FontStyle)
                    End If
                End With

                e.Graphics.DrawString(titl, ff_Val, Brushes.Black, recHead, formatLeft)

                ' The column titles use a 30-high row placed 10 below the counter row.
                CurHeight = 30
                CurTop = recHead.Top + recHead.Height + 10
                ' recHead spans the title row. Its top edge gets the rule drawn next, and its
                ' bottom edge gets the rule drawn after the titles.
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                pen.Color = Color.LightGray

                pen.Color = Color.Gray
                e.Graphics.DrawLine(pen, recHead.Left, recHead.Top, recHead.Left + recHead.Width, recHead.Top)

                ' Column titles print in 12 point bold.
                ff_Head = New Font(Print_Font, 12, FontStyle.Bold)

                If Monitor_Log = True Then
                    Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Heading Completed")

                    Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Detail Started ...")
                End If

                titl = "Description"
                ' Four column layouts, chosen by the MRP and rate switches. In each one the
                ' fractions add up to the full width: 0.43+0.14+0.14+0.12+0.17, 0.6+0.2+0.2, or
                ' 0.5+0.17+0.13+0.2. With both switches on, MRP sits left of Rate. Only the exact
                ' values 1 and 0 pick the first three layouts; any other combination falls through
                ' to the rate-only layout.
                If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                    ' With a width of 280 this layout gives 120, 39, 39, 34 and 48, which add up
                    ' to 280 after rounding.
                    rec_Desc = New Rectangle(Pwidth, CurTop, Pheight * 0.43, CurHeight)

                    rec_Mrp = New Rectangle(rec_Desc.Left + rec_Desc.Width, rec_Desc.Top, Pheight * 0.14, CurHeight)

                    rec_Rate = New Rectangle(rec_Mrp.Left + rec_Mrp.Width, rec_Mrp.Top, Pheight * 0.14, CurHeight)

                    rec_Qty = New Rectangle(rec_Rate.Left + rec_Rate.Width, rec_Rate.Top, Pheight * 0.12, CurHeight)

                    rec_Value = New Rectangle(rec_Qty.Left + rec_Qty.Width, rec_Qty.Top, Pheight * 0.17, CurHeight)

                ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                    ' With a width of 280 this layout gives 168, 56 and 56.
                    rec_Desc = New Rectangle(Pwidth, CurTop, Pheight * 0.6, CurHeight)

                    rec_Qty = New Rectangle(rec_Desc.Left + rec_Desc.Width, rec_Desc.Top, Pheight * 0.2, CurHeight)

                    rec_Value = New Rectangle(rec_Qty.Left + rec_Qty.Width, rec_Qty.Top, Pheight * 0.2, CurHeight)

                ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                    ' With a width of 280 this layout gives 140, 48, 36 and 56.
                    rec_Desc = New Rectangle(Pwidth, CurTop, Pheight * 0.5, CurHeight)

                    rec_Mrp = New Rectangle(rec_Desc.Left + rec_Desc.Width, rec_Desc.Top, Pheight * 0.17, CurHeight)

                    rec_Qty = New Rectangle(rec_Mrp.Left + rec_Mrp.Width, rec_Mrp.Top, Pheight * 0.13, CurHeight)

                    rec_Value = New Rectangle(rec_Qty.Left + rec_Qty.Width, rec_Qty.Top, Pheight * 0.2, CurHeight)

                Else
                    ' With a width of 280 this layout also gives 140, 48, 36 and 56, with Rate in
                    ' the slot that MRP takes above.
                    rec_Desc = New Rectangle(Pwidth, CurTop, Pheight * 0.5, CurHeight)

                    rec_Rate = New Rectangle(rec_Desc.Left + rec_Desc.Width, rec_Desc.Top, Pheight * 0.17, CurHeight)

                    rec_Qty = New Rectangle(rec_Rate.Left + rec_Rate.Width, rec_Rate.Top, Pheight * 0.13, CurHeight)

                    rec_Value = New Rectangle(rec_Qty.Left + rec_Qty.Width, rec_Qty.Top, Pheight * 0.2, CurHeight)

                End If

                With Sales_Print_Ini
                    ' A configured column replaces only its left and width here; top and height
                    ' stay those of the 30-high header row. Item rows below also take the
                    ' configured height and font.
                    If Val(.Print_Item_Desc(.Print)) = 1 Then rec_Desc = New Rectangle(CInt(Val(.Print_Item_Desc(.Left))), CurTop, CInt(Val(.Print_Item_Desc(.Width))), CurHeight)
                    If Val(.Print_Item_Rate(.Print)) = 1 Then rec_Rate = New Rectangle(CInt(Val(.Print_Item_Rate(.Left))), CurTop, CInt(Val(.Print_Item_Rate(.Width))), CurHeight)
                    If Val(.Print_Item_MRP(.Print)) = 1 Then rec_Mrp = New Rectangle(CInt(Val(.Print_Item_MRP(.Left))), CurTop, CInt(Val(.Print_Item_MRP(.Width))), CurHeight)
                    If Val(.Print_Item_Qty(.Print)) = 1 Then rec_Qty = New Rectangle(CInt(Val(.Print_Item_Qty(.Left))), CurTop, CInt(Val(.Print_Item_Qty(.Width))), CurHeight)
                    If Val(.Print_Item_Amt(.Print)) = 1 Then rec_Value = New Rectangle(CInt(Val(.Print_Item_Amt(.Left))), CurTop, CInt(Val(.Print_Item_Amt(.Width))), CurHeight)
                End With

                ' The title boxes built above keep their height of 30. LineItemHeight replaces
                ' this value before any item row uses it.
                CurHeight = 20
                e.Graphics.DrawString("Description", ff_Head, Brushes.Black, rec_Desc, formatLeft)
                ' The Rate and MRP titles, and the matching item values below, print only when
                ' their switch is exactly 1.
                If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                    e.Graphics.DrawString("Rate", ff_Head, Brushes.Black, rec_Rate, formatRight)
                End If

                If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                    e.Graphics.DrawString("MRP", ff_Head, Brushes.Black, rec_Mrp, formatRight)
                End If

                ' The Qty and Amt titles always print, right-aligned so they sit over the
                ' right-aligned values.
                e.Graphics.DrawString("Qty", ff_Head, Brushes.Black, rec_Qty, formatRight)
                e.Graphics.DrawString("Amt", ff_Head, Brushes.Black, rec_Value, formatRight)

                ' Rule under the titles, at the bottom of the 30-high row.
                e.Graphics.DrawLine(pen, recHead.Left, recHead.Top + recHead.Height, recHead.Left + recHead.Width, recHead.Top + recHead.Height)


                ' rec_tender_type marks the top of the item block, just below the column header.
                ' Its height is filled in after the loop.
                rec_tender_type = New Rectangle(rec_Desc.Left, rec_Desc.Top + rec_Desc.Height, Pheight, 0)

            Else
                ' Continuation page, so no heading is drawn. rec_Desc sits at the very top with
                ' zero height, which makes the first row land at CurTop 5. rec_tender_type stays
                ' an empty rectangle at 0, so the measured item block starts at the top of the
                ' page.
                CurHeight = 0
                ' On a continuation page nothing sits above the first row. CurHeight is 0 only
                ' while the two boxes are built and then goes back to 20.
                Pwidth = 0
                CurTop = 0
                rec_Desc = New Rectangle(Pwidth, CurTop, Pheight * 0.43, CurHeight)
                ' Takes the amount column from the page that broke after its rows, with zero
                ' height. If no row is drawn here, the item block ends at the top of the page.
                rec_Value = New Rectangle(Sales_Job31_Value_Rect.Left, CurTop, Sales_Job31_Value_Rect.Width, 0)
                CurHeight = 20
            End If

            ' Header figures are reread on every page. Appending "" to ToString turns a DBNull
            ' field into an empty string, which Val reads as 0, so missing figures count as 0
            ' rather than failing.
            Bill_Basic_Amt = Val(Dv_Head(0).Item("Bill_Basic_Amt").ToString & "")
            Bill_Net_Amt = Val(Dv_Head(0).Item("Bill_Net_Amt").ToString & "")
            ' Bill-level item discount, printed as "(-) Item Dis" in the totals.
            Item_Total_Discount = Val(Dv_Head(0).Item("Bill_Item_Disc_Amt").ToString & "")
            Bill_Disc1_Perc = Val(Dv_Head(0).Item("Bill_Cash_Disc1_Perc").ToString & "")
            ' First cash discount, printed as "(-) Cash Dis" and also used as the starting value
            ' of Session_Total_Amt.
            Discount1_Amt = Val(Dv_Head(0).Item("Bill_Cash_Disc1_Amt").ToString & "")
            ItemDiscount2_Amt = Val(Dv_Head(0).Item("Bill_Item_Disc2_Amt").ToString & "")
            Bill_Disc2_Perc = Val(Dv_Head(0).Item("Bill_Cash_Disc2_Perc").ToString & "")
            ' OffDis_Amt carries the second cash discount and prints as "(-) Offr Dis".
            ' ItemDiscount2_Amt is the bill-level item offer discount and prints as "(-) I.Off
            ' Dis".
            OffDis_Amt = Val(Dv_Head(0).Item("Bill_Cash_Disc2_Amt").ToString & "")
            ' Round_Off_Amt is read from Bill_Exchange_amt and printed on the "(-) Exchange" line.
            ' The bill's round-off is Round_Off, read from Bill_Round_Off_Amt.
            Round_Off_Amt = Val(Dv_Head(0).Item("Bill_Exchange_amt").ToString & "")
            Vat_Amt = Val(Dv_Head(0).Item("Bill_Vat_Amt").ToString & "")
            ' Service charge, printed as "(+) SrvChrg".
            SrvChrg_Amt = Val(Dv_Head(0).Item("Bill_Paym_SrvChrg_Amt").ToString & "")
            ' TCS amount, printed as "(+) TCS".
            Bill_TCS_Amt = Val(Dv_Head(0).Item("Bill_TCS_Amt").ToString & "")
            Packing_Amt = Val(Dv_Head(0).Item("Bill_Packing_Amt").ToString & "")
            Freight_Amt = Val(Dv_Head(0).Item("Bill_Freight_Amt").ToString & "")
            ' ItemDiscount_Amt is read from Bill_Price_DiffAmt and printed on the "(+) Price Dif:"
            ' line, separately from SrvChrg_Amt.
            ItemDiscount_Amt = Val(Dv_Head(0).Item("Bill_Price_DiffAmt").ToString & "")
            Round_Off = Val(Dv_Head(0).Item("Bill_Round_Off_Amt").ToString & "")
            ' Redeem discount, printed as "(-) Loya Dis".
            Redeem_Dis_Amt = Val(Dv_Head(0).Item("Bill_Redeem_Dis_amt").ToString & "")
            Tender_Cash = Val(Dv_Head(0).Item("Bill_Paym_Cash_Tender").ToString & "")
            Tender_Return = Val(Dv_Head(0).Item("Bill_Paym_Cash_Return").ToString & "")
            ' Total quantity of the bill. It decides whether the Qty and Items box is printed.
            Tot_Sales_Qty = Val(Dv_Head(0).Item("Bill_Total_Qty").ToString & "")

            ' Item rows default to 10 point regular.
            ff_Head = New Font(Print_Font, 10, FontStyle.Regular)
            ' Item row height comes from the configuration; sub-lines stay at 15.
            CurHeight = Sales_Print_Ini.LineItemHeight

            ' The savings start from the two cash discounts of the bill, and rows add to them
            ' below.
            Session_Total_Amt = Discount1_Amt + OffDis_Amt

            ff_DetDesc = ff_Head
            ff_DetRate = ff_Head
            ff_DetMrp = ff_Head
            ff_DetQty = ff_Head
            ff_DetDispAmt = ff_Head

            ' Rows resume from More_Page_CurRow, which is the row that did not fit on the previous
            ' page. That row is drawn in full here, since nothing of it was drawn before the
            ' break.
            For I = More_Page_CurRow To Dv_Dtl.Count - 1

                ' Rows with a non-zero void quantity are skipped entirely and are not counted in
                ' Row_No.
                If Val(Dv_Dtl(I).Item("Bill_Void_Qty").ToString & "") = 0 Then
                    Item_Code = Val(Dv_Dtl(I).Item("Bill_Item_Code").ToString & "")
                    ' Names are upper-cased here, which matters later when the return section
                    ' compares them with Discount and Off Disc.
                    Item_Name = Trim(Dv_Dtl(I).Item("Bill_Item_Name").ToString & "").ToUpper
                    ' Quantities and amounts of the row; a blank or DBNull field reads as 0.
                    Item_Qty = Val(Dv_Dtl(I).Item("Bill_Qty").ToString & "")
                    Item_FoC_Qty = Val(Dv_Dtl(I).Item("Bill_Free_Qty").ToString & "")
                    Item_Selling = Val(Dv_Dtl(I).Item("Bill_Selling").ToString & "")
                    Item_Mrp = Val(Dv_Dtl(I).Item("Bill_Mrp").ToString & "")
                    Item_Disc_Perc = Val(Dv_Dtl(I).Item("Bill_Item_Disc_Perc").ToString & "")
                    ' Per-row discounts. The first prints as "Discount", the second as "Offer
                    ' Dis", and the exchange amount as "Exchange Dis".
                    Discount_Amt = Val(Dv_Dtl(I).Item("Bill_Item_Disc_Amt").ToString & "")
                    Item_Disc2_Amt = Val(Dv_Dtl(I).Item("Bill_Item_Disc2_Amt").ToString & "")
                    ExchangeDis_Amt = Val(Dv_Dtl(I).Item("Bill_Exchange_amt").ToString & "")
                    ' The amount column shows this basic amount, not the row's net amount.
                    Item_Basic_Amt = Val(Dv_Dtl(I).Item("Bill_Basic_Amt").ToString & "")
                    Item_Total_Amt = Val(Dv_Dtl(I).Item("Bill_Net_Amt").ToString & "")
                    VatAdd_Amt = Val(Dv_Dtl(I).Item("Bill_Vat_Amt").ToString & "")
                    ' Customer offer text of the row.
                    Offer_Str = Trim(Dv_Dtl(I).Item("Bill_Cust_Offer").ToString & "")

                    ' DataView.Find searches on the view's sort key and returns -1 when nothing
                    ' matches. An unknown item prints with no decimals and its plain name.
                    FoC_Dv_Pos = Dv_Item.Find(Item_Code)
                    ' These are cleared for every row, so an unknown item never takes the previous
                    ' row's decimals, remind flags or regional name.
                    FoC_Dv_Decimal = 0
                    FoC_Dv_IsRemind = 0
                    FoC_Dv_RemindQty = 0
                    Lang_Desc = String.Empty
                    If FoC_Dv_Pos >= 0 Then
                        ' Read only when the item was found.
                        FoC_Dv_Decimal = Val(Dv_Item(FoC_Dv_Pos).Item("item_decimal").ToString & "")
                        FoC_Dv_IsRemind = Val(Dv_Item(FoC_Dv_Pos).Item("item_is_remind").ToString & "")
                        FoC_Dv_RemindQty = Val(Dv_Item(FoC_Dv_Pos).Item("item_remind_qty").ToString & "")
                        ' The regional short name replaces the printed name only when Item_ID is
                        ' not "0", Prop_Regional_Langauge is set and the short name is not blank.
                        ' Prop_Regional_Langauge is used as the font family when drawing that
                        ' name.
                        If Trim(Dv_Item(FoC_Dv_Pos).Item("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(FoC_Dv_Pos).Item("item_lngShort_Name").ToString & "") <> "" Then
                            Lang_Desc = Trim(Dv_Item(FoC_Dv_Pos).Item("item_lngShort_Name").ToString & "")
                        End If
                    End If

                    ' MRP is raised to the selling price when it is lower, so the MRP column never
                    ' prints below the rate. An MRP of 0 therefore shows the selling price.
                    If Item_Mrp < Item_Selling Then Item_Mrp = Item_Selling

                    ' The delivered quantity defaults to 0. It is looked up by the row's serial
                    ' number only when the delivery view has rows.
                    Item_Deliv_Qty = 0
                    If Dv_DelivDtl.Count > 0 Then
                        FoC_Dv_Pos = Dv_DelivDtl.Find(Val(Dv_Dtl(I).Item("Bill_sno").ToString & ""))
                        If FoC_Dv_Pos >= 0 Then
                            ' Converted from text to Double on assignment, then rounded by the
                            ' step that follows.
                            Item_Deliv_Qty = Dv_DelivDtl(FoC_Dv_Pos).Item("Deliv_Qty").ToString()
                            ' Format returns text that is stored back into a Double, which rounds
                            ' the delivered quantity to the item's decimals. 2.456 with 2 decimals
                            ' becomes 2.46, and with 0 decimals becomes 2.
                            Item_Deliv_Qty = Format(Item_Deliv_Qty, IIf(FoC_Dv_Decimal = 0, "#0", "#0." & New String("0"c, FoC_Dv_Decimal)))
                        End If
                    End If

                    ' Salesman lookup. The row's serial number finds its detail row, and that
                    ' row's SalesMan_Code finds the master row whose SalesMan_Id is listed.
                    If Dv_SalesMan_Dtl.Count > 0 Then
                        FoC_Dv_Pos = Dv_SalesMan_Dtl.Find(Val(Dv_Dtl(I).Item("Bill_sno").ToString & ""))
                        If FoC_Dv_Pos >= 0 Then

                            FoC_Dv_Pos = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Dtl(FoC_Dv_Pos).Item("SalesMan_Code").ToString()))
                            If FoC_Dv_Pos >= 0 Then
                                ' Commas around both sides match whole ids only. With "12,31"
                                ' already listed, ",12,31," does not contain ",3,", so id 3 is
                                ' still added.
                                If InStr("," & SalesMan_id & ",", "," & Dv_SalesMan_Mast(FoC_Dv_Pos).Item("SalesMan_Id").ToString() & ",") = 0 Then
                                    ' The length test counts the whole accumulated text, including
                                    ' earlier line breaks. Once it passes 40 characters, every
                                    ' further id is preceded by a line break.
                                    If Len(SalesMan_id & "," & Dv_SalesMan_Mast(FoC_Dv_Pos).Item("SalesMan_Id").ToString()) > 40 Then
                                        SalesMan_id = SalesMan_id & vbCrLf
                                    End If

                                    ' The comma is appended after any line break, so a wrapped
                                    ' line begins with a comma.
                                    If SalesMan_id <> "" Then SalesMan_id = SalesMan_id & ","

                                    SalesMan_id = SalesMan_id & Dv_SalesMan_Mast(FoC_Dv_Pos).Item("SalesMan_Id").ToString()

                                End If
                            End If

                        End If
                    End If

                    ' Counted before the split between sold and return rows.
                    Row_No = Row_No + 1

                    ' Rows with neither a positive quantity nor a positive free quantity are not
                    ' drawn in the sales list. They are queued in Pend_Str, printed as returns
                    ' after the list, and their basic amount goes into Return_Amt.
                    If Item_Qty > 0 Or Item_FoC_Qty > 0 Then

                        ' Detects a whole quantity by looking at three decimal places. 2.5 gives
                        ' 2500 Mod 1000 = 500 and keeps the item's decimals; 3 gives 0 and prints
                        ' as "3". The result is rounded into an Integer, so a tiny fraction such
                        ' as 2.0004 (remainder 0.4) also counts as whole.
                        Dim iRem As Integer = (Item_Qty * 1000) Mod 1000
                        ' FoC_Dv_Decimal is zeroed for the rest of this row. The free and
                        ' delivered quantities of a whole-quantity row therefore also print
                        ' without decimals, and the row does not widen ItemQty_Width.
                        If iRem = 0 Then FoC_Dv_Decimal = 0

                        ' Example: 2.5 with 3 decimals prints "2.500", while 3 prints "3" because
                        ' its decimals were forced to 0 above.
                        Temp_Qty = Format(Item_Qty, IIf(FoC_Dv_Decimal = 0, "#0", "#0." & New String("0"c, FoC_Dv_Decimal)))

                        ' ItemQty_Width only grows, so the total quantity uses the most decimals
                        ' of any sold row on this page.
                        If FoC_Dv_Decimal > ItemQty_Width Then ItemQty_Width = FoC_Dv_Decimal


                        titl = ""
                        titl = LSet(Mid(Item_Name, 1, Pheight - 22), Pheight - 22)
                        titl = titl & RSet(Format(Item_Selling, Format_AmtWithPaise), 7)
                        titl = titl & RSet(Temp_Qty, 7)

                        titl = titl & RSet(Format(Item_Basic_Amt, Format_AmtWithPaise), 8)

                        ' Rows are chained by position: each row starts 5 below the bottom of the
                        ' previous rec_Desc, which after sub-lines is the last sub-line. On the
                        ' first page the previous rec_Desc is the 30-high column header row.
                        CurTop = rec_Desc.Top + rec_Desc.Height + 5


                        ' The break check runs before anything of the row is drawn, so the row
                        ' moves whole to the next page. It reserves one LineItemHeight plus 5; the
                        ' 15-high free, discount, exchange and delivered sub-lines are not
                        ' counted. While PC_Height is zero no break is ever taken. If the break
                        ' falls on row 0, More_Page_CurRow stays 0, and the next page is treated
                        ' as a first page and prints the heading again.
                        If (CurTop + CurHeight + 5) >= PageHeight And PC_Height <> 0 Then
                            ' Stores the row that did not fit as the starting row for the next
                            ' PrintPage call.
                            e.HasMorePages = True : More_Page_CurRow = I
                            ' Leaves before the totals and footer and without touching PC_Height,
                            ' so only a page that reaches the end draws the footer and updates
                            ' PC_Height.
                            Exit Sub
                        End If
                        ' Repeats the column-header layout for each row. The fractions must stay
                        ' identical to the header above, or the values will not sit under their
                        ' headings.
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            ' The boxes are rebuilt for each row from the new CurTop, with
                            ' LineItemHeight as their height.
                            rec_Desc = New Rectangle(Pwidth, CurTop, Pheight * 0.43, CurHeight)
                            rec_Mrp = New Rectangle(rec_Desc.Left + rec_Desc.Width, rec_Desc.Top, Pheight * 0.14, CurHeight)

                            rec_Rate = New Rectangle(rec_Mrp.Left + rec_Mrp.Width, rec_Mrp.Top, Pheight * 0.14, CurHeight)

                            rec_Qty = New Rectangle(rec_Rate.Left + rec_Rate.Width, rec_Rate.Top, Pheight * 0.12, CurHeight)

                            rec_Value = New Rectangle(rec_Qty.Left + rec_Qty.Width, rec_Qty.Top, Pheight * 0.17, CurHeight)

                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            rec_Desc = New Rectangle(Pwidth, CurTop, Pheight * 0.6, CurHeight)

                            rec_Qty = New Rectangle(rec_Desc.Left + rec_Desc.Width, rec_Desc.Top, Pheight * 0.2, CurHeight)

                            rec_Value = New Rectangle(rec_Qty.Left + rec_Qty.Width, rec_Qty.Top, Pheight * 0.2, CurHeight)

                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            rec_Desc = New Rectangle(Pwidth, CurTop, Pheight * 0.5, CurHeight)

                            rec_Mrp = New Rectangle(rec_Desc.Left + rec_Desc.Width, rec_Desc.Top, Pheight * 0.17, CurHeight)

                            rec_Qty = New Rectangle(rec_Mrp.Left + rec_Mrp.Width, rec_Mrp.Top, Pheight * 0.13, CurHeight)

                            rec_Value = New Rectangle(rec_Qty.Left + rec_Qty.Width, rec_Qty.Top, Pheight * 0.2, CurHeight)


                        Else
                            rec_Desc = New Rectangle(Pwidth, CurTop, Pheight * 0.5, CurHeight)

                            rec_Rate = New Rectangle(rec_Desc.Left + rec_Desc.Width, rec_Desc.Top, Pheight * 0.17, CurHeight)

                            rec_Qty = New Rectangle(rec_Rate.Left + rec_Rate.Width, rec_Rate.Top, Pheight * 0.13, CurHeight)

                            rec_Value = New Rectangle(rec_Qty.Left + rec_Qty.Width, rec_Qty.Top, Pheight * 0.2, CurHeight)

                        End If


                        With Sales_Print_Ini

                            ' A configured column takes its left, width and height from the
                            ' settings; only its top follows CurTop.
                            If Val(.Print_Item_Desc(.Print)) = 1 Then
                                rec_Desc = New Rectangle(CInt(Val(.Print_Item_Desc(.Left))), CurTop, CInt(Val(.Print_Item_Desc(.Width))), CInt(Val(.Print_Item_Desc(.Height))))
                                fstr_Name = .Print_Item_Desc(.FontName) : If fstr_Name = String.Empty Then fstr_Name = Print_Font
                                fint_size = Val(.Print_Item_Desc(.FontSize)) : If fint_size <= 0 Then fint_size = 8
                                fint_IsBold = If(Val(.Print_Item_Desc(.FontBold)) = 0, False, True)
                                Print_FontStyle = FontStyle.Regular : If fint_IsBold = True Then Print_FontStyle = FontStyle.Bold
                                ' The configured font replaces ff_DetDesc for this and every later
                                ' row on the page, and also for the sub-lines, the return rows and
                                ' the Sales line.
                                ff_DetDesc = New Font(fstr_Name, fint_size, Print_FontStyle)
                            End If

                            If Val(.Print_Item_Rate(.Print)) = 1 Then
                                rec_Rate = New Rectangle(CInt(Val(.Print_Item_Rate(.Left))), CurTop, CInt(Val(.Print_Item_Rate(.Width))), CInt(Val(.Print_Item_Rate(.Height))))
                                fstr_Name = .Print_Item_Rate(.FontName) : If fstr_Name = String.Empty Then fstr_Name = Print_Font
                                fint_size = Val(.Print_Item_Rate(.FontSize)) : If fint_size <= 0 Then fint_size = 8
                                fint_IsBold = If(Val(.Print_Item_Rate(.FontBold)) = 0, False, True)
                                Print_FontStyle = FontStyle.Regular : If fint_IsBold = True Then Print_FontStyle = FontStyle.Bold
                                ff_DetRate = New Font(fstr_Name, fint_size, Print_FontStyle)
                            End If

                            If Val(.Print_Item_MRP(.Print)) = 1 Then
                                rec_Mrp = New Rectangle(CInt(Val(.Print_Item_MRP(.Left))), CurTop, CInt(Val(.Print_Item_MRP(.Width))), CInt(Val(.Print_Item_MRP(.Height))))
                                fstr_Name = .Print_Item_MRP(.FontName) : If fstr_Name = String.Empty Then fstr_Name = Print_Font
                                fint_size = Val(.Print_Item_MRP(.FontSize)) : If fint_size <= 0 Then fint_size = 8
                                fint_IsBold = If(Val(.Print_Item_MRP(.FontBold)) = 0, False, True)
                                Print_FontStyle = FontStyle.Regular : If fint_IsBold = True Then Print_FontStyle = FontStyle.Bold
                                ff_DetMrp = New Font(fstr_Name, fint_size, Print_FontStyle)
                            End If

                            If Val(.Print_Item_Qty(.Print)) = 1 Then
                                rec_Qty = New Rectangle(CInt(Val(.Print_Item_Qty(.Left))), CurTop, CInt(Val(.Print_Item_Qty(.Width))), CInt(Val(.Print_Item_Qty(.Height))))
                                fstr_Name = .Print_Item_Qty(.FontName) : If fstr_Name = String.Empty Then fstr_Name = Print_Font
                                fint_size = Val(.Print_Item_Qty(.FontSize)) : If fint_size <= 0 Then fint_size = 8
                                fint_IsBold = If(Val(.Print_Item_Qty(.FontBold)) = 0, False, True)
                                Print_FontStyle = FontStyle.Regular : If fint_IsBold = True Then Print_FontStyle = FontStyle.Bold
                                ff_DetQty = New Font(fstr_Name, fint_size, Print_FontStyle)
                            End If

                            If Val(.Print_Item_Amt(.Print)) = 1 Then
                                rec_Value = New Rectangle(CInt(Val(.Print_Item_Amt(.Left))), CurTop, CInt(Val(.Print_Item_Amt(.Width))), CInt(Val(.Print_Item_Amt(.Height))))
                                fstr_Name = .Print_Item_Amt(.FontName) : If fstr_Name = String.Empty Then fstr_Name = Print_Font
                                fint_size = Val(.Print_Item_Amt(.FontSize)) : If fint_size <= 0 Then fint_size = 8
                                fint_IsBold = If(Val(.Print_Item_Amt(.FontBold)) = 0, False, True)
                                Print_FontStyle = FontStyle.Regular : If fint_IsBold = True Then Print_FontStyle = FontStyle.Bold
                                ff_DetDispAmt = New Font(fstr_Name, fint_size, Print_FontStyle)
                            End If

                        End With

                        ' Sold rows use the configured column fonts. Rows that carry only free
                        ' goods use bold versions of those fonts and print "Free" in the amount
                        ' column, one point larger.
                        If Item_Qty > 0 Then
                            ' Regional names are drawn through Draw_With_Temp_Font in the
                            ' Prop_Regional_Langauge family, at Language_Font_Size and in bold;
                            ' the configured description font is not used for them.
                            If Lang_Desc <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Lang_Desc, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, rec_Desc, formatLeft)
                            Else
                                e.Graphics.DrawString(Item_Name, ff_DetDesc, Brushes.Black, rec_Desc, formatLeft)
                            End If

                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                                ' The rate prints with Format_AmtWithPaise.
                                e.Graphics.DrawString(Format(Item_Selling, Format_AmtWithPaise), ff_DetRate, Brushes.Black, rec_Rate, formatRight)
                            End If

                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                                ' The MRP prints the raised value from above, so it never shows
                                ' below the rate.
                                e.Graphics.DrawString(Format(Item_Mrp, Format_AmtWithPaise), ff_DetMrp, Brushes.Black, rec_Mrp, formatRight)
                            End If

                            ' The quantity prints in the row's decimal format.
                            e.Graphics.DrawString(Temp_Qty, ff_DetQty, Brushes.Black, rec_Qty, formatRight)
                            e.Graphics.DrawString(Format(Item_Basic_Amt, Format_AmtWithPaise), ff_DetDispAmt, Brushes.Black, rec_Value, formatRight)

                            ' Example: MRP 120, selling price 100 and quantity 2 add 40 to the
                            ' savings.
                            Session_Total_Amt = Session_Total_Amt + ((Item_Mrp - Item_Selling) * Item_Qty)

                        ElseIf Item_FoC_Qty > 0 And Item_Qty = 0 Then

                            ' A free-only row shows the free quantity in the quantity column.
                            Temp_Qty = Format(Item_FoC_Qty, IIf(FoC_Dv_Decimal = 0, "#0", "#0." & New String("0"c, FoC_Dv_Decimal)))

                            If Lang_Desc <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Lang_Desc, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, rec_Desc, formatLeft)
                            Else
                                ' Free-only rows print in bold versions of the current column
                                ' fonts, at the same size.
                                Draw_With_Temp_Font(e.Graphics, Item_Name, New Font(ff_DetDesc.Name, ff_DetDesc.Size, FontStyle.Bold), Brushes.Black, rec_Desc, formatLeft)
                            End If

                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                                Draw_With_Temp_Font(e.Graphics, Format(Item_Selling, Format_AmtWithPaise), New Font(ff_DetRate.Name, ff_DetRate.Size, FontStyle.Bold), Brushes.Black, rec_Rate, formatRight)
                            End If

                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                                Draw_With_Temp_Font(e.Graphics, Format(Item_Mrp, Format_AmtWithPaise), New Font(ff_DetMrp.Name, ff_DetMrp.Size, FontStyle.Bold), Brushes.Black, rec_Mrp, formatRight)
                            End If

                            Draw_With_Temp_Font(e.Graphics, Temp_Qty, New Font(ff_DetQty.Name, ff_DetQty.Size, FontStyle.Bold), Brushes.Black, rec_Qty, formatRight)
                            ' "Free" replaces the amount and prints one point larger than the
                            ' amount font.
                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(ff_DetDispAmt.Name, ff_DetDispAmt.Size + 1, FontStyle.Bold), Brushes.Black, rec_Value, formatRight)

                        End If

                        ' A row with both a sold and a free quantity gets an extra bold "Free Qty"
                        ' line beneath it, one point larger.
                        If Item_FoC_Qty > 0 And Item_Qty > 0 Then
                            ' The free quantity uses the same decimal format as the sold quantity.
                            Temp_Qty = Format(Item_FoC_Qty, IIf(FoC_Dv_Decimal = 0, "#0", "#0." & New String("0"c, FoC_Dv_Decimal)))

                            ' The sub-line starts directly under the row, with no gap of 5.
                            CurTop = rec_Desc.Top + rec_Desc.Height

                            ' Sub-lines are 15 high regardless of LineItemHeight. The label box
                            ' stops at the quantity column so it does not overlap the free
                            ' quantity.
                            rec_Desc = New Rectangle(Pwidth, CurTop, rec_Qty.Left, 15)
                            ' The other boxes keep their column left and width and only move down
                            ' to the sub-line. rec_Value must move too, because the next row is
                            ' placed from rec_Desc and the item block ends at rec_Value's bottom.
                            rec_Rate = New Rectangle(rec_Rate.Left, rec_Desc.Top, rec_Rate.Width, 15)
                            rec_Qty = New Rectangle(rec_Qty.Left, rec_Rate.Top, rec_Qty.Width, 15)
                            rec_Value = New Rectangle(rec_Value.Left, rec_Qty.Top, rec_Value.Width, 15)

                            ' The label and the free quantity print bold and one point larger; the
                            ' amount column stays empty on this line.
                            titl = "Free Qty"
                            Draw_With_Temp_Font(e.Graphics, titl, New Font(ff_DetDesc.Name, ff_DetDesc.Size + 1, FontStyle.Bold), Brushes.Black, rec_Desc, formatLeft)


                            Draw_With_Temp_Font(e.Graphics, Temp_Qty, New Font(ff_DetQty.Name, ff_DetQty.Size + 1, FontStyle.Bold), Brushes.Black, rec_Qty, formatRight)

                        End If


                        ' A non-zero discount adds a sub-line only when Print_ItemDiscount is on.
                        If Discount_Amt <> 0 Then

                            If Sales_Print_Ini.Print_ItemDiscount = True Then

                                ' The line starts under the row or under the previous sub-line.
                                CurTop = rec_Desc.Top + rec_Desc.Height

                                ' Discount labels stop at the amount column instead, because the
                                ' quantity column is empty on these lines.
                                rec_Desc = New Rectangle(Pwidth, CurTop, rec_Value.Left, 15)
                                rec_Rate = New Rectangle(rec_Rate.Left, rec_Desc.Top, rec_Rate.Width, 15)
                                rec_Qty = New Rectangle(rec_Qty.Left, rec_Rate.Top, rec_Qty.Width, 15)
                                rec_Value = New Rectangle(rec_Value.Left, rec_Qty.Top, rec_Value.Width, 15)

                                ' Discount sub-lines use the row's description and amount fonts,
                                ' not bold.
                                titl = "Discount"
                                ' The percentage is appended only when it is non-zero and enabled,
                                ' giving for example "Discount 10.00 %".
                                If Item_Disc_Perc <> 0 And Sales_Print_Ini.Print_ItemDiscountPerc = True Then
                                    titl = titl & " " & Format(Item_Disc_Perc, "#0.00") & " %"
                                End If

                                e.Graphics.DrawString(titl, ff_DetDesc, Brushes.Black, rec_Desc, formatLeft)
                                e.Graphics.DrawString(Format(Discount_Amt, Format_AmtWithPaise), ff_DetDispAmt, Brushes.Black, rec_Value, formatRight)
                            End If

                            ' Counted in the savings even when its line is not printed.
                            Session_Total_Amt = Session_Total_Amt + Discount_Amt
                        End If

                        ' The second item discount prints as "Offer Dis" under the same switch.
                        If Item_Disc2_Amt <> 0 Then

                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                CurTop = rec_Desc.Top + rec_Desc.Height

                                rec_Desc = New Rectangle(Pwidth, CurTop, rec_Value.Left, 15)
                                rec_Rate = New Rectangle(rec_Rate.Left, rec_Desc.Top, rec_Rate.Width, 15)
                                rec_Qty = New Rectangle(rec_Qty.Left, rec_Rate.Top, rec_Qty.Width, 15)
                                rec_Value = New Rectangle(rec_Value.Left, rec_Qty.Top, rec_Value.Width, 15)

                                titl = "Offer Dis"

                                e.Graphics.DrawString(titl, ff_DetDesc, Brushes.Black, rec_Desc, formatLeft)
                                e.Graphics.DrawString(Format(Item_Disc2_Amt, Format_AmtWithPaise), ff_DetDispAmt, Brushes.Black, rec_Value, formatRight)
                            End If
                            ' Also counted in the savings whether or not its line is printed.
                            Session_Total_Amt = Session_Total_Amt + Item_Disc2_Amt
                        End If

                        ' The exchange discount line does not depend on Print_ItemDiscount; it
                        ' prints whenever the amount is non-zero.
                        If ExchangeDis_Amt <> 0 Then
                            CurTop = rec_Desc.Top + rec_Desc.Height

                            rec_Desc = New Rectangle(Pwidth, CurTop, rec_Value.Left, 15)
                            rec_Rate = New Rectangle(rec_Rate.Left, rec_Desc.Top, rec_Rate.Width, 15)
                            rec_Qty = New Rectangle(rec_Qty.Left, rec_Rate.Top, rec_Qty.Width, 15)
                            rec_Value = New Rectangle(rec_Value.Left, rec_Qty.Top, rec_Value.Width, 15)

                            titl = "Exchange Dis"
                            e.Graphics.DrawString(titl, ff_DetDesc, Brushes.Black, rec_Desc, formatLeft)
                            ' The exchange amount prints in the amount column, like the discounts.
                            e.Graphics.DrawString(Format(ExchangeDis_Amt, Format_AmtWithPaise), ff_DetDispAmt, Brushes.Black, rec_Value, formatRight)
                        End If

                        If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(Item_Deliv_Qty) > 0 Then

                            ' The delivered quantity was already rounded to the item's decimals
                            ' when it was looked up.
                            Temp_Qty = Format(Item_Deliv_Qty, IIf(FoC_Dv_Decimal = 0, "#0", "#0." & New String("0"c, FoC_Dv_Decimal)))

                            ' The quantity text is the prefix, a space and the quantity; a prefix
                            ' D with a quantity of 2 gives "D 2".
                            Temp_Qty = Sales_Print_Ini.Print_Delivery_Prefix & " " & Temp_Qty

                            CurTop = rec_Desc.Top + rec_Desc.Height

                            ' The label box stops at the quantity column, which holds the prefixed
                            ' quantity.
                            rec_Desc = New Rectangle(Pwidth, CurTop, rec_Qty.Left, 15)
                            rec_Rate = New Rectangle(rec_Rate.Left, rec_Desc.Top, rec_Rate.Width, 15)
                            rec_Qty = New Rectangle(rec_Qty.Left, rec_Rate.Top, rec_Qty.Width, 15)
                            rec_Value = New Rectangle(rec_Value.Left, rec_Qty.Top, rec_Value.Width, 15)

                            titl = "Delivered"

                            Draw_With_Temp_Font(e.Graphics, titl, New Font(ff_DetDesc.Name, ff_DetDesc.Size + 1, FontStyle.Bold), Brushes.Black, rec_Desc, formatLeft)

                            Draw_With_Temp_Font(e.Graphics, Temp_Qty, New Font(ff_DetQty.Name, ff_DetQty.Size + 1, FontStyle.Bold), Brushes.Black, rec_Qty, formatRight)

                            ' Cleared once the delivered line is printed, so the check below does
                            ' not handle the same quantity again. Without a configured prefix, the
                            ' delivered quantity is not printed in the item list.
                            Item_Deliv_Qty = 0

                        End If


                        If Val(Item_Deliv_Qty) > 0 Then

                            Temp_Qty = Format(Val(Item_Deliv_Qty), IIf(FoC_Dv_Decimal = 0, "#0", "#0." & New String("0"c, FoC_Dv_Decimal)))

                            If MorePage_Str <> String.Empty Then MorePage_Str = MorePage_Str & vbCrLf
                            MorePage_Str = MorePage_Str & LSet(Mid(Item_Name, 1, 18), 18) & "-+-" & RSet(Format(Item_Selling, Format_AmtWithPaise), 7) & "-+-" & RSet(Temp_Qty, 7)
                        End If

                        If Offer_Str <> String.Empty Then
                            If offr_str <> String.Empty Then offr_str = offr_str & vbCrLf
                            offr_str = offr_str & LSet(Row_No, 5) & "-+-" & Mid(Offer_Str, 1, 20) & "-+-" & RSet(Format(Item_Qty, IIf(FoC_Dv_Decimal = 0, "#0", "#0." & New String("0"c, FoC_Dv_Decimal))), 7)
                        End If

                        If Val(FoC_Dv_IsRemind) > 0 And Val(FoC_Dv_RemindQty) < Val(Item_Qty) Then
                            Temp_Qty = Format(Val(Item_Qty), IIf(FoC_Dv_Decimal = 0, "#0", "#0." & New String("0"c, FoC_Dv_Decimal)))
                            If otherlang_str <> String.Empty Then otherlang_str = otherlang_str & vbCrLf
                            otherlang_str = otherlang_str & LSet(Mid(Item_Name, 1, 18), 18) & "-+-" & RSet(Temp_Qty, 7) & "-+-" & RSet(Format(Item_Total_Amt, Format_AmtWithPaise), 7)
                            tot_Cash_Tender = Val(tot_Cash_Tender) + Val(Item_Total_Amt)
                        End If

                    Else

                        ' Return rows keep the item's decimals even for whole quantities, because
                        ' the whole-quantity check runs only for sold rows. For example, -2 with 3
                        ' decimals prints "-2.000".
                        Temp_Qty = Format(Item_Qty, IIf(FoC_Dv_Decimal = 0, "#0", "#0." & New String("0"c, FoC_Dv_Decimal)))
                        If Pend_Str <> String.Empty Then Pend_Str = Pend_Str & vbCrLf
                        ' The name is cut to 18 characters and padded. The rate and amount are
                        ' padded with PadLeft, which never cuts a longer number, while RSet cuts
                        ' the quantity to 7 characters.
                        Pend_Str = Pend_Str & LSet(Mid(Item_Name, 1, 18), 18) & "-+-" & Format(Item_Selling, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Temp_Qty, 7) & "-+-" & Format(Item_Basic_Amt, Format_AmtWithPaise).PadLeft(8)

                        If Discount_Amt <> 0 Then
                            ' Discount records put 0 in the rate and quantity fields so that every
                            ' record keeps four fields for the split below.
                            Pend_Str = Pend_Str & vbCrLf & "Discount" & "-+-0-+-0-+-" & Format(Discount_Amt, Format_AmtWithPaise).PadLeft(8)
                        End If

                        If Item_Disc2_Amt <> 0 Then
                            Pend_Str = Pend_Str & vbCrLf & "Off Disc" & "-+-0-+-0-+-" & Format(Item_Disc2_Amt, Format_AmtWithPaise).PadLeft(8)
                        End If

                        ' Only the basic amount goes into Return_Amt. The return row's discounts
                        ' print as lines but are not added to it.
                        Return_Amt = Return_Amt + Item_Basic_Amt

                    End If

                    Sales_Total_Amt = Sales_Total_Amt + Item_Basic_Amt
                    Tot_Discount_Amt = Tot_Discount_Amt + Discount_Amt + Item_Disc2_Amt

                End If
            Next

            ' rec_Value moves with every row and sub-line, so its bottom marks the end of the last
            ' drawn sales line. The item block is measured from just below the column header down
            ' to there.
            rec_tender_type = New Rectangle(rec_tender_type.Left, rec_tender_type.Top, rec_tender_type.Width, rec_Value.Top + rec_Value.Height - rec_tender_type.Top)
            ' The totals begin 3 below the item block.
            CurTop = rec_tender_type.Top + rec_tender_type.Height + 3

            If (CurTop + CurHeight + 5) >= PageHeight And PC_Height <> 0 Then
                ' Saved so that the next page can place its totals in the same amount column.
                Sales_Job31_Value_Rect = rec_Value
                e.HasMorePages = True : More_Page_CurRow = I
                Exit Sub
            End If
            If I >= Dv_Dtl.Count - 1 Then More_Page_CurRow = 0 : e.HasMorePages = False
            ' The return section runs only when the return rows on this page had a non-zero total
            ' basic amount.
            If Return_Amt <> 0 Then
                ' Return rows are printed after all sales rows, starting 2 below the item block.
                CurTop = rec_tender_type.Top + rec_tender_type.Height + 2

                ' The Sales line and the Return subtotal use a 67/33 split of the width.
                rec_Desc = New Rectangle(Pwidth, CurTop, Pheight * 0.67, CurHeight)
                rec_Value = New Rectangle(rec_Desc.Left + rec_Desc.Width, rec_Desc.Top, Pheight * 0.33, CurHeight)

                ' The label is right-aligned against the amount box.
                titl = "Sales : "
                e.Graphics.DrawString(titl, ff_DetDesc, Brushes.Black, rec_Desc, formatRight)
                ' Sales is the bill basic amount with the return rows taken back out. A basic of
                ' 900 with Return_Amt -100 prints 1000.
                titl = Format(Bill_Basic_Amt - Return_Amt, Format_AmtWithPaise)
                e.Graphics.DrawString(titl, ff_DetDispAmt, Brushes.Black, rec_Value, formatRight)

                ' Together with the step at the top of the loop below, this leaves one blank row
                ' between the Sales line and the first return record.
                CurTop = CurTop + CurHeight

                ' Each Pend_Str record is four fields joined by "-+-". Discount records fill the
                ' rate and quantity slots with 0, so the amount is always in field 3. Item names
                ' were cut to 18 characters before being stored.
                Dv_ItemArray = Split(Pend_Str, vbCrLf)
                For I = 0 To UBound(Dv_ItemArray)
                    CurTop = CurTop + CurHeight
                    Dv_ItemCSArray = Split(Dv_ItemArray(I), "-+-")
                    Item_Name = Trim(Dv_ItemCSArray(0))
                    ' The text fields are converted back to Double on assignment; discount records
                    ' supply 0 for the rate.
                    Item_Selling = Trim(Dv_ItemCSArray(1))
                    Temp_Qty = Trim(Dv_ItemCSArray(2))
                    Item_Basic_Amt = Trim(Dv_ItemCSArray(3))

                    ' Return rows always use the rate-only widths 0.5, 0.17, 0.13 and 0.2, and
                    ' ignore both the MRP switch and the configured item columns.
                    rec_Desc = New Rectangle(Pwidth, CurTop, Pheight * 0.5, CurHeight)
                    rec_Rate = New Rectangle(rec_Desc.Left + rec_Desc.Width, rec_Desc.Top, Pheight * 0.17, CurHeight)
                    rec_Qty = New Rectangle(rec_Rate.Left + rec_Rate.Width, rec_Rate.Top, Pheight * 0.13, CurHeight)
                    rec_Value = New Rectangle(rec_Qty.Left + rec_Qty.Width, rec_Qty.Top, Pheight * 0.2, CurHeight)

                    ' Discount and Off Disc records print only a label and an amount. The
                    ' comparison ignores case.
                    If Trim(Item_Name).ToUpper <> Trim("Discount").ToUpper And Trim(Item_Name).ToUpper <> Trim("Off Disc").ToUpper Then
                        e.Graphics.DrawString(Item_Name, ff_DetDesc, Brushes.Black, rec_Desc, formatLeft)
                        ' The rate and amount are formatted again from the stored text.
                        e.Graphics.DrawString(Format(Val(Item_Selling), Format_AmtWithPaise), ff_DetRate, Brushes.Black, rec_Rate, formatRight)
                        e.Graphics.DrawString(Temp_Qty, ff_DetQty, Brushes.Black, rec_Qty, formatRight)
                        e.Graphics.DrawString(Format(Val(Item_Basic_Amt), Format_AmtWithPaise), ff_DetDispAmt, Brushes.Black, rec_Value, formatRight)

                    Else
                        titl = Item_Name
                        e.Graphics.DrawString(titl, ff_DetDesc, Brushes.Black, rec_Desc, formatLeft)
                        e.Graphics.DrawString(Format(Val(Item_Basic_Amt), Format_AmtWithPaise), ff_DetDispAmt, Brushes.Black, rec_Value, formatRight)

                    End If

                Next
                ' One row of space follows the last return record.
                CurTop = CurTop + CurHeight
                ' The Return subtotal is printed only when Pend_Str holds more than one record. A
                ' single return row without discount lines gets no subtotal line.
                If UBound(Dv_ItemArray) > 0 Then
                    ' The Return subtotal uses the same 67/33 split as the Sales line.
                    rec_Desc = New Rectangle(Pwidth, CurTop, Pheight * 0.67, CurHeight)

                    rec_Value = New Rectangle(rec_Desc.Left + rec_Desc.Width, rec_Desc.Top, Pheight * 0.33, CurHeight)

                    titl = "Return : "
                    e.Graphics.DrawString(titl, ff_DetDesc, Brushes.Black, rec_Desc, formatRight)
                    ' Return_Amt prints with its own sign.
                    titl = Format(Return_Amt, Format_AmtWithPaise)
                    e.Graphics.DrawString(titl, ff_DetDispAmt, Brushes.Black, rec_Value, formatRight)

                    CurTop = CurTop + CurHeight
                End If
            End If

            If Monitor_Log = True Then
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Detail Completed")

                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Started...")

                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Total amount Started...")
            End If

            ' Total rows are 20 high.
            CurHeight = 20

            recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
            ' Full-width rule above the totals.
            e.Graphics.DrawLine(pen, recHead.Left, recHead.Top, recHead.Left + recHead.Width, recHead.Top)
            titl = "E & O.E., #Incl Gst"
            If Prop_Print_Vat_Details = False Then titl = "E & O.E."

            titl = ""
            e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)

            ' The amount box is widened 20 to the left so the bold total fits. Labels on the
            ' charge lines take the 100 units to the left of it.
            rec_Value = New Rectangle(rec_Value.Left - 20, CurTop, rec_Value.Width + 20, CurHeight)
            ' RSet pads on the left to 12 characters and cuts anything longer to its leftmost 12,
            ' so an amount text longer than that loses its last characters.
            titl = RSet(Format(Bill_Basic_Amt, Format_AmtWithPaise), 12)
            ' The bill's basic total prints in 10 point bold.
            ff_Head = New Font(Print_Font, 10, FontStyle.Bold)
            e.Graphics.DrawString(titl, ff_Head, Brushes.Black, rec_Value, formatRight)

            ' Labels sit in the 100 units left of the amount box and are right-aligned against it.
            recHead = New Rectangle(rec_Value.Left - 100, CurTop, 100, CurHeight)
            ff_Head = New Font(Print_Font, 10, FontStyle.Regular)
            titl = "Total : "
            ' The remaining total lines use 10 point regular.
            e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)

            ' Each charge or discount line appears only when its amount is non-zero, and each one
            ' moves down one row.
            If Val(SrvChrg_Amt) <> 0 Then
                CurTop = CurTop + CurHeight
                ' Each line keeps the widened box's left and width, so all amounts right-align in
                ' one column. Example: if the last amount column starts at 224 and is 56 wide, the
                ' box is at 204 and 76 wide, and the labels run from 104 to 204.
                rec_Value = New Rectangle(rec_Value.Left, CurTop, rec_Value.Width, CurHeight)
                ' "#####.00" drops a leading zero, so 0.5 prints as ".50" and 5 as "5.00". Every
                ' charge and discount line below uses the same pattern.
                titl = RSet(Format(SrvChrg_Amt, "#####.00"), 10)
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, rec_Value, formatRight)
                recHead = New Rectangle(rec_Value.Left - 100, CurTop, 100, CurHeight)
                titl = "(+) SrvChrg  :"
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)
            End If

            If Val(Bill_TCS_Amt) <> 0 Then
                CurTop = CurTop + CurHeight
                rec_Value = New Rectangle(rec_Value.Left, CurTop, rec_Value.Width, CurHeight)
                ' TCS uses the same padded amount pattern.
                titl = RSet(Format(Bill_TCS_Amt, "#####.00"), 10)
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, rec_Value, formatRight)
                recHead = New Rectangle(rec_Value.Left - 100, CurTop, 100, CurHeight)
                titl = "(+) TCS      :"
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)
            End If

            If Val(Packing_Amt) <> 0 Then
                CurTop = CurTop + CurHeight
                rec_Value = New Rectangle(rec_Value.Left, CurTop, rec_Value.Width, CurHeight)
                ' Packing amount, with the same padded pattern.
                titl = RSet(Format(Packing_Amt, "#####.00"), 10)
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, rec_Value, formatRight)
                recHead = New Rectangle(rec_Value.Left - 100, CurTop, 100, CurHeight)
                titl = "(+) Packing  :"
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)
            End If

            If Val(Freight_Amt) <> 0 Then
                CurTop = CurTop + CurHeight
                rec_Value = New Rectangle(rec_Value.Left, CurTop, rec_Value.Width, CurHeight)
                ' Freight amount, with the same padded pattern.
                titl = RSet(Format(Freight_Amt, "#####.00"), 10)
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, rec_Value, formatRight)
                recHead = New Rectangle(rec_Value.Left - 100, CurTop, 100, CurHeight)
                titl = "(+) Freight  :"
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)
            End If

            If Val(ItemDiscount_Amt) <> 0 Then
                CurTop = CurTop + CurHeight
                rec_Value = New Rectangle(rec_Value.Left, CurTop, rec_Value.Width, CurHeight)
                titl = RSet(Format(ItemDiscount_Amt, "#####.00"), 10)
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, rec_Value, formatRight)
                recHead = New Rectangle(rec_Value.Left - 100, CurTop, 100, CurHeight)
                ' Price difference read from Bill_Price_DiffAmt.
                titl = "(+) Price Dif:"
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)
            End If

            If Val(Item_Total_Discount) <> 0 Then
                CurTop = CurTop + CurHeight
                rec_Value = New Rectangle(rec_Value.Left, CurTop, rec_Value.Width, CurHeight)
                titl = RSet(Format(Item_Total_Discount, "#####.00"), 10)
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, rec_Value, formatRight)
                recHead = New Rectangle(rec_Value.Left - 100, CurTop, 100, CurHeight)
                ' The (-) appears only in the label. The amount prints as stored and is never
                ' negated.
                titl = "(-) Item Dis :"
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)
            End If

            If Val(ItemDiscount2_Amt) <> 0 Then
                CurTop = CurTop + CurHeight
                rec_Value = New Rectangle(rec_Value.Left, CurTop, rec_Value.Width, CurHeight)
                titl = RSet(Format(ItemDiscount2_Amt, "#####.00"), 10)
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, rec_Value, formatRight)
                recHead = New Rectangle(rec_Value.Left - 100, CurTop, 100, CurHeight)
                ' Bill-level item offer discount.
                titl = "(-) I.Off Dis:"
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)
            End If

            If Val(Discount1_Amt) <> 0 Then
                CurTop = CurTop + CurHeight
                rec_Value = New Rectangle(rec_Value.Left, CurTop, rec_Value.Width, CurHeight)
                titl = RSet(Format(Discount1_Amt, "#####.00"), 10)
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, rec_Value, formatRight)
                recHead = New Rectangle(rec_Value.Left - 100, CurTop, 100, CurHeight)
                ' First cash discount of the bill.
                titl = "(-) Cash Dis :"
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)
            End If

            If Val(OffDis_Amt) <> 0 Then
                CurTop = CurTop + CurHeight
                rec_Value = New Rectangle(rec_Value.Left, CurTop, rec_Value.Width, CurHeight)
                titl = RSet(Format(OffDis_Amt, "#####.00"), 10)
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, rec_Value, formatRight)
                recHead = New Rectangle(rec_Value.Left - 100, CurTop, 100, CurHeight)
                ' Second cash discount of the bill.
                titl = "(-) Offr Dis :"
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)
            End If

            If Val(Round_Off_Amt) <> 0 Then
                CurTop = CurTop + CurHeight
                rec_Value = New Rectangle(rec_Value.Left, CurTop, rec_Value.Width, CurHeight)
                titl = RSet(Format(Round_Off_Amt, "#####.00"), 10)
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, rec_Value, formatRight)
                recHead = New Rectangle(rec_Value.Left - 100, CurTop, 100, CurHeight)
                ' Exchange amount from the bill header.
                titl = "(-) Exchange :"
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)
            End If

            If Val(Redeem_Dis_Amt) <> 0 Then
                CurTop = CurTop + CurHeight
                rec_Value = New Rectangle(rec_Value.Left, CurTop, rec_Value.Width, CurHeight)
                titl = RSet(Format(Redeem_Dis_Amt, "#####.00"), 10)
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, rec_Value, formatRight)
                recHead = New Rectangle(rec_Value.Left - 100, CurTop, 100, CurHeight)
                ' Loyalty redeem discount.
                titl = "(-) Loya Dis :"
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)
            End If
            ' Round_Off is printed with its stored sign; its label carries no (+) or (-).
            If Round_Off <> 0 Then

                CurTop = CurTop + CurHeight
                rec_Value = New Rectangle(rec_Value.Left, CurTop, rec_Value.Width, CurHeight)
                ' A negative round-off keeps its minus sign from the format, so -0.5 prints as
                ' "-.50".
                titl = RSet(Format(Round_Off, "#####.00"), 10)
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, rec_Value, formatRight)
                recHead = New Rectangle(rec_Value.Left - 100, CurTop, 100, CurHeight)
                titl = "Round Off:"
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)

            End If
            ' When the bill total quantity is 0, neither the Qty nor the Items count is printed,
            ' and the net total box goes one row down, below the last total line.
            If Tot_Sales_Qty <> 0 Then

                ' The box starts one row below the last total line.
                CurTop = CurTop + CurHeight
                ' A two-row box on the left 40% of the width, with rules along its top and bottom
                ' edges.
                recHead = New Rectangle(Pwidth, CurTop, Pheight * 0.4, CurHeight * 2)
                pen.Color = Color.Gray
                pen.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawLine(pen, recHead.Left, recHead.Top, recHead.Left + recHead.Width, recHead.Top)
                e.Graphics.DrawLine(pen, recHead.Left, recHead.Top + recHead.Height, recHead.Left + recHead.Width, recHead.Top + recHead.Height)

                ' The Qty label is 12 point regular, and its value is 12 point bold.
                ff_Head = New Font(Print_Font, 12, FontStyle.Regular)

                ' With rows of 0 and 3 decimals and a total of 4.5, the total prints as "4.500".
                Temp_Qty = Format(Tot_Sales_Qty, IIf(ItemQty_Width = 0, "#0", "#0." & New String("0"c, ItemQty_Width)))

                CurStr = "Qty : "
                ' With a width of 280 the label takes 67 and the value 45 of the 112-wide box.
                rec_Qty = New Rectangle(Pwidth, CurTop, Pheight * 0.4 * 0.6, CurHeight)
                ' Print_Tot_Qty hides only the quantity pair; the item count still prints.
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(CurStr, ff_Head, Brushes.Black, rec_Qty, formatLeft)

                ' Printed with ItemQty_Width decimals, taken from the sold rows of this page.
                CurStr = Temp_Qty
                rec_Qty = New Rectangle(rec_Qty.Left + rec_Qty.Width, CurTop, Pheight * 0.4 * 0.4, CurHeight)
                ff_Head = New Font(Print_Font, 12, FontStyle.Bold)
                ' Both Qty texts depend on Print_Tot_Qty; the box rules and the Items row do not.
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(CurStr, ff_Head, Brushes.Black, rec_Qty, formatLeft)

                CurStr = "Items : "
                ' The Items row sits directly under the Qty row.
                rec_Qty = New Rectangle(Pwidth, rec_Qty.Top + rec_Qty.Height, Pheight * 0.4 * 0.6, CurHeight)
                ff_Head = New Font(Print_Font, 12, FontStyle.Regular)
                e.Graphics.DrawString(CurStr, ff_Head, Brushes.Black, rec_Qty, formatLeft)

                ' Row_No counts every non-void row seen on this page, including return and
                ' zero-quantity rows, not only the lines printed in the sales list.
                CurStr = Row_No
                rec_Qty = New Rectangle(rec_Qty.Left + rec_Qty.Width, rec_Qty.Top, Pheight * 0.4 * 0.4, CurHeight)
                ff_Head = New Font(Print_Font, 12, FontStyle.Bold)
                ' Row_No is printed in bold.
                e.Graphics.DrawString(CurStr, ff_Head, Brushes.Black, rec_Qty, formatLeft)
            End If

            ' The net total box covers the right 60% of the width less a 5 gap. It sits on the
            ' same two rows as the quantity box on the left.
            If Tot_Sales_Qty = 0 Then CurTop = CurTop + CurHeight
            ' With a width of 280 the box runs from 117 to 280, leaving a gap of 5 after the
            ' 112-wide quantity box.
            recHead = New Rectangle(Pheight - (Pheight * 0.6) + 5, CurTop, (Pheight * 0.6) - 5, CurHeight * 2)
            pen.Color = Color.Gray
            pen.DashStyle = Drawing2D.DashStyle.Solid

            ' The net total defaults to 12 point bold.
            ff_Head = New Font(Print_Font, 12, FontStyle.Bold)
            With Sales_Print_Ini
                ' The net total override falls back to size 12 rather than 8, and it is bold only
                ' when its FontBold is set.
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    fstr_Name = .Print_Bill_Net_Amt(.FontName) : If fstr_Name = String.Empty Then fstr_Name = Print_Font
                    fint_size = Val(.Print_Bill_Net_Amt(.FontSize)) : If fint_size <= 0 Then fint_size = 12
                    fint_IsBold = If(Val(.Print_Bill_Net_Amt(.FontBold)) = 0, False, True)
                    Print_FontStyle = FontStyle.Regular : If fint_IsBold = True Then Print_FontStyle = FontStyle.Bold
                    ff_Head = New Font(fstr_Name, fint_size, Print_FontStyle)
                End If
            End With

            ' Rules along the top and bottom of the net total box.
            e.Graphics.DrawLine(pen, recHead.Left, recHead.Top, recHead.Left + recHead.Width, recHead.Top)
            e.Graphics.DrawLine(pen, recHead.Left, recHead.Top + recHead.Height, recHead.Left + recHead.Width, recHead.Top + recHead.Height)
            ' The amount is padded by RSet to 12 characters; amount text longer than 12 is cut to
            ' its leftmost 12.
            titl = "Total : " & RSet(Format(Bill_Net_Amt, Format_AmtWithPaise), 12)
            ' The label and the amount are right-aligned as one string inside the box.
            e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatRight)

            If Monitor_Log = True Then
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Total amount Completed")

                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Tender details started...")
            End If

            ' Customer lines and the lines after them are 20 high.
            CurHeight = 20
            ' The customer block starts 5 below the total boxes and skips one more row before its
            ' first line.
            CurTop = recHead.Top + recHead.Height + 5
            ' Customer lines default to 10 point regular until the bold font for the id is set.
            ff_Head = New Font(Print_Font, 10, FontStyle.Regular)
            ' Everything from here through the loyalty table, including the outstanding and due
            ' amounts, is printed only when a customer row is present.
            If Dv_Cust.Count > 0 Then
                ' One row is skipped before the first customer line.
                CurTop = CurTop + CurHeight
                titl = ""
                ' A blank Cust_Id leaves titl empty, but the row is still drawn and still takes
                ' its space.
                If Dv_Cust(0).Item("Cust_Id").ToString <> String.Empty Then
                    ' Mid cuts the text to Pheight characters, which is a character count and not
                    ' a drawn width.
                    titl = "Cust ID : " & Mid(Dv_Cust(0).Item("Cust_Id").ToString, 1, Pheight)
                End If
                ' Customer id, name and mobile are bold; the address lines that follow are
                ' regular.
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                ff_Head = New Font(Print_Font, 10, FontStyle.Bold)
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)

                ' The following lines start below the id row.
                CurTop = CurTop + CurHeight
                ' The shipping details replace the customer master details only when ChkOffline()
                ' is False and a shipping row exists. The customer GST number is printed only in
                ' the master-details branch.
                If ChkOffline() = False And Dv_Ship_Adress.Count > 0 Then
                    ' Each shipping line is drawn only when its field is not blank, and it takes a
                    ' row only then.
                    If Dv_Ship_Adress(0).Item("CustShip_Name").ToString <> String.Empty Then
                        titl = Mid(Dv_Ship_Adress(0).Item("CustShip_Name").ToString, 1, Pheight)
                        recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                        e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)

                        CurTop = CurTop + CurHeight
                    End If

                    ' The mobile number prints only when the customer phone switch is on, in
                    ' either branch.
                    If Sales_Print_Ini.Print_Cust_Phone = True Then
                        If Dv_Ship_Adress(0).Item("CustShip_Mobile").ToString <> String.Empty Then
                            titl = Mid(Dv_Ship_Adress(0).Item("CustShip_Mobile").ToString, 1, Pheight)
                            recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                            e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)

                            CurTop = CurTop + CurHeight
                        End If
                    End If

                    ' The address lines switch to 10 point regular.
                    ff_Head = New Font(Print_Font, 10, FontStyle.Regular)
                    If Dv_Ship_Adress(0).Item("CustShip_Address_1").ToString <> String.Empty Then
                        titl = Mid(Dv_Ship_Adress(0).Item("CustShip_Address_1").ToString, 1, Pheight)
                        recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                        e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)

                        CurTop = CurTop + CurHeight
                    End If

                    If Dv_Ship_Adress(0).Item("CustShip_Address_2").ToString <> String.Empty Then
                        titl = Mid(Dv_Ship_Adress(0).Item("CustShip_Address_2").ToString, 1, Pheight)
                        recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                        e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)

                        CurTop = CurTop + CurHeight
                    End If

                    If Dv_Ship_Adress(0).Item("CustShip_Address_3").ToString <> String.Empty Then
                        titl = Mid(Dv_Ship_Adress(0).Item("CustShip_Address_3").ToString, 1, Pheight)
                        recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                        e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)

                        CurTop = CurTop + CurHeight
                    End If

                    If Dv_Ship_Adress(0).Item("CustShip_Place").ToString <> String.Empty Then
                        titl = Mid(Dv_Ship_Adress(0).Item("CustShip_Place").ToString, 1, Pheight)
                        recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                        e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)

                        CurTop = CurTop + CurHeight
                    End If

                    If Dv_Ship_Adress(0).Item("CustShip_City").ToString <> String.Empty Then
                        titl = Mid(Dv_Ship_Adress(0).Item("CustShip_City").ToString, 1, Pheight)
                        recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                        e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)

                        CurTop = CurTop + CurHeight
                    End If

                    If Dv_Ship_Adress(0).Item("CustShip_LandMark").ToString <> String.Empty Then
                        titl = Mid(Dv_Ship_Adress(0).Item("CustShip_LandMark").ToString, 1, Pheight)
                        recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                        e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)

                        CurTop = CurTop + CurHeight
                    End If

                Else
                    ' Master-details branch. The name is always considered, while the address,
                    ' place and phone lines each need their own switch.
                    If Dv_Cust(0).Item("Cust_Name").ToString <> String.Empty Then

                        titl = Mid(Dv_Cust(0).Item("Cust_Name").ToString, 1, Pheight)
                        recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                        e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)
                        CurTop = CurTop + CurHeight
                    End If

                    ff_Head = New Font(Print_Font, 10, FontStyle.Regular)
                    If Sales_Print_Ini.Print_Cust_Address1 = True Then
                        If Dv_Cust(0).Item("Cust_Address_1").ToString <> String.Empty Then
                            titl = Mid(Dv_Cust(0).Item("Cust_Address_1").ToString, 1, Pheight)
                            recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                            e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)
                            CurTop = CurTop + CurHeight
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_Address2 = True Then
                        If Dv_Cust(0).Item("Cust_Address_2").ToString <> String.Empty Then
                            titl = Mid(Dv_Cust(0).Item("Cust_Address_2").ToString, 1, Pheight)
                            recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                            e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)
                            CurTop = CurTop + CurHeight
                        End If
                    End If

                    ' The place-city switch controls both Cust_Address_3 and Cust_Place.
                    If Sales_Print_Ini.Print_Cust_PlaceCity = True Then

                        If Dv_Cust(0).Item("Cust_Address_3").ToString <> String.Empty Then
                            titl = Mid(Dv_Cust(0).Item("Cust_Address_3").ToString, 1, Pheight)
                            recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                            e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)
                            CurTop = CurTop + CurHeight
                        End If

                        If Dv_Cust(0).Item("Cust_Place").ToString <> String.Empty Then
                            titl = Mid(Dv_Cust(0).Item("Cust_Place").ToString, 1, Pheight)
                            recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                            e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)
                            CurTop = CurTop + CurHeight
                        End If
                    End If

                    If Sales_Print_Ini.Print_Cust_Phone = True Then
                        If Dv_Cust(0).Item("Cust_Mobile").ToString <> String.Empty Then
                            titl = Mid(Dv_Cust(0).Item("Cust_Mobile").ToString, 1, Pheight)
                            recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                            e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatLeft)
                            CurTop = CurTop + CurHeight
                        End If
                    End If

                    If Dv_Cust(0).Item("Cust_Gst_Number").ToString <> String.Empty Then
                        ' "GST : " is prefixed before the text is cut to Pheight characters.
                        titl = Mid("GST : " & Dv_Cust(0).Item("Cust_Gst_Number").ToString, 1, Pheight)
                        recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                        ' The customer GST number is always bold at 10 point, whatever the current
                        ' font.
                        e.Graphics.DrawString(titl, New Font(ff_Head.Name, 10, FontStyle.Bold), Brushes.Black, recHead, formatLeft)
                        CurTop = CurTop + CurHeight
                    End If
                End If

                ' The outstanding line needs its switch and a row in Dv_CustOut_Pend. Both this
                ' amount and the due amount print in 10 point bold.
                If Prop_Pending_Outstanding = True And Dv_CustOut_Pend.Count > 0 Then
                    ' Outstanding and due lines each need their switch on, a row in the view and a
                    ' non-zero amount.
                    If Val(Dv_CustOut_Pend(0).Item("out_Amt").ToString & "") <> 0 Then
                        ' Formatted with Format_AmtWithPaise.
                        titl = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0).Item("out_Amt").ToString & ""), Format_AmtWithPaise)
                        recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                        e.Graphics.DrawString(titl, New Font(Print_Font, 10, FontStyle.Bold), Brushes.Black, recHead, formatLeft)
                        CurTop = CurTop + CurHeight
                    End If
                End If

                If Prop_Pending_Due = True And Dv_CustDue_Pend.Count > 0 Then
                    If Val(Dv_CustDue_Pend(0).Item("due_Amt").ToString & "") <> 0 Then
                        ' Due pending follows the same rules, using Dv_CustDue_Pend.
                        titl = "Due Pending : " & Format(Val(Dv_CustDue_Pend(0).Item("due_Amt").ToString & ""), Format_AmtWithPaise)
                        recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                        e.Graphics.DrawString(titl, New Font(Print_Font, 10, FontStyle.Bold), Brushes.Black, recHead, formatLeft)
                        CurTop = CurTop + CurHeight
                    End If
                End If


                ' The points table appears only with the loyalty switch on and a row in either
                ' loyalty view. Without the opening switch it shows a single "Total Points"
                ' column.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then

                    recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                    pen.Color = Color.LightGray
                    recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight * 2)
                    pen.Color = Color.Gray

                    ' The first column of the points table takes 40% of the width. With a width of
                    ' 280 that is 112, and the two other columns take 84 each.
                    rec_Qty = New Rectangle(Pwidth, CurTop, Pheight * 0.4, CurHeight)

                    ' With the opening switch on, the table has three columns headed Points
                    ' Opening, Earned and Closing.
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        CurStr = "Points Opening"
                        pen.Color = Color.Gray
                        e.Graphics.DrawString(CurStr, ff_Head, Brushes.Black, rec_Qty, formatCenter)

                        rec_Mrp = New Rectangle(rec_Qty.Left + rec_Qty.Width, rec_Qty.Top, Pheight * 0.3, CurHeight)
                        CurStr = "Earned"
                        pen.Color = Color.Gray
                        e.Graphics.DrawString(CurStr, ff_Head, Brushes.Black, rec_Mrp, formatCenter)

                        rec_Rate = New Rectangle(rec_Mrp.Left + rec_Mrp.Width, rec_Mrp.Top, Pheight * 0.3, CurHeight)
                        CurStr = "Closing"

                    Else
                        ' With the opening switch off, the single column sits where the opening
                        ' column would be.
                        rec_Rate = New Rectangle(Pwidth, CurTop, Pheight * 0.4, CurHeight)
                        CurStr = "Total Points"
                    End If

                    pen.Color = Color.Gray
                    ' The last heading, Closing or Total Points, is drawn here for both layouts.
                    e.Graphics.DrawString(CurStr, ff_Head, Brushes.Black, rec_Rate, formatCenter)

                    ' The values go on the row under the headings.
                    CurTop = rec_Qty.Top + rec_Qty.Height
                    rec_Qty = New Rectangle(Pwidth, CurTop, Pheight * 0.4, CurHeight)
                    ' Point values print in 10 point bold.
                    ff_Head = New Font(Print_Font, 10, FontStyle.Bold)
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        CurStr = String.Empty
                        If Dv_Loyprg_Head.Count > 0 Then
                            ' Opening points are the customer's current total minus the points
                            ' earned on this bill. With 500 held and 40 earned, the table prints
                            ' 460, 40 and 500. With no current total the subtraction is skipped,
                            ' and any 0 prints as blank.
                            CurStr = Val(Dv_Loyprg_Head(0).Item("loyprg_points"))
                        End If
                        ' The earned points are subtracted only when a current total exists and is
                        ' not zero.
                        If Dv_Loyprg_Dtl.Count > 0 And Val(CurStr) <> 0 Then
                            CurStr = Val(CurStr) - Val(Dv_Loyprg_Dtl(0).Item("loyprg_points"))
                        End If

                        If Val(CurStr) = 0 Then CurStr = String.Empty

                        pen.Color = Color.Gray
                        e.Graphics.DrawString(CurStr, ff_Head, Brushes.Black, rec_Qty, formatCenter)

                        rec_Mrp = New Rectangle(rec_Qty.Left + rec_Qty.Width, rec_Qty.Top, Pheight * 0.3, CurHeight)
                        CurStr = String.Empty
                        If Dv_Loyprg_Dtl.Count > 0 Then
                            ' The earned points come from the first loyalty detail row.
                            CurStr = Val(Dv_Loyprg_Dtl(0).Item("loyprg_points"))
                        End If
                        If Val(CurStr) = 0 Then CurStr = String.Empty

                        pen.Color = Color.Gray
                        e.Graphics.DrawString(CurStr, ff_Head, Brushes.Black, rec_Mrp, formatCenter)

                        rec_Rate = New Rectangle(rec_Mrp.Left + rec_Mrp.Width, rec_Mrp.Top, Pheight * 0.3, CurHeight)
                    Else
                        rec_Rate = New Rectangle(Pwidth, CurTop, Pheight * 0.4, CurHeight)
                    End If
                    CurStr = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then
                        ' Closing and Total Points both show the current total from the loyalty
                        ' header.
                        CurStr = Val(Dv_Loyprg_Head(0).Item("loyprg_points"))
                    End If

                    If Val(CurStr) = 0 Then CurStr = String.Empty

                    pen.Color = Color.Gray
                    e.Graphics.DrawString(CurStr, ff_Head, Brushes.Black, rec_Rate, formatCenter)

                    ' The font returns to 10 point regular after the table.
                    ff_Head = New Font(Print_Font, 10, FontStyle.Regular)

                    ' CurTop ends below the value row.
                    CurTop = rec_Qty.Top + rec_Qty.Height
                End If
            End If

            If Dv_Note.Count > 0 Then
                ' Only a non-empty note on the first note row is printed.
                If Dv_Note(0).Item("Bill_Note").ToString <> String.Empty Then
                    ' A gap of 10 comes before the note.
                    CurTop = CurTop + 10
                    recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight * 2)
                    pen.Color = Color.Gray
                    ' The "Note" label takes 78 units, and the note text fills the rest of the
                    ' width in 14 point bold, two rows high.
                    rec_Desc = New Rectangle(Pwidth, CurTop, 78, CurHeight * 2)
                    ' With a width of 280 the note text box starts at 78 and is 202 wide.
                    rec_Qty = New Rectangle(rec_Desc.Left + rec_Desc.Width, rec_Desc.Top, Pheight - rec_Desc.Width, CurHeight * 2)
                    titl = "Note"
                    ff_Head = New Font(Print_Font, 10, FontStyle.Bold)
                    pen.Color = Color.Gray
                    e.Graphics.DrawString(titl, ff_Head, Brushes.Black, rec_Desc, formatLeft)

                    ' LSet pads or cuts the note to exactly 20 characters.
                    titl = LSet(Dv_Note(0).Item("Bill_Note").ToString, 20)
                    ff_Head = New Font(Print_Font, 14, FontStyle.Bold)
                    ' The note text prints in 14 point bold.
                    e.Graphics.DrawString(titl, ff_Head, Brushes.Black, rec_Qty, formatLeft)
                    ff_Head = New Font(Print_Font, 9, FontStyle.Regular)
                    ' CurTop moves below the two-row note box.
                    CurTop = recHead.Top + recHead.Height
                End If
            End If

            ' Footer messages print centred in 9 point bold.
            ff_Head = New Font(Print_Font, 9, FontStyle.Bold)
            ' Footer messages are 15 high each; blank messages take no space.
            CurHeight = 15
            ' The twenty messages are checked in order, and each non-blank message moves down one
            ' row before it is drawn.
            If Sales_Print_Ini.Message_1 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_2 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_3 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_4 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_5 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_6 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_7 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_8 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_9 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_10 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_11 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_12 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_13 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_14 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_15 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_16 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_17 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_18 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_19 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If

            If Sales_Print_Ini.Message_20 <> "" Then
                CurTop = CurTop + CurHeight
                recHead = New Rectangle(Pwidth, CurTop, Pheight, CurHeight)
                titl = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
            End If
            ''C1 BarCode
            Dim C1BarCode1 As C1.Win.C1BarCode.C1BarCode
            ' The barcode is drawn only when the configured height is positive.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                ' Two blank rows separate the barcode from the last message.
                CurTop = CurTop + (CurHeight * 2)
                ' Heights below 10 are raised to 10, and the raised value is kept in
                ' Prop_Print_Barcode_Height for later bills.
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                ' The barcode is scaled into the middle half of the width at the configured
                ' height.
                recHead = New Rectangle(Pwidth + Pheight * 0.25, CurTop, Pheight * 0.5, Prop_Print_Barcode_Height)
                ' A barcode control is created for this page and disposed after its image has been
                ' drawn.
                C1BarCode1 = New C1.Win.C1BarCode.C1BarCode()
                C1BarCode1.CodeType = CType(2, C1.Win.C1BarCode.CodeTypeEnum)
                C1BarCode1.SizeMode = PictureBoxSizeMode.AutoSize
                ' The barcode encodes Bill_No, not the Bill_Ref_No shown in the heading.
                C1BarCode1.Text = Trim(Dv_Head(0).Item("Bill_No").ToString)
                If Prop_Print_Barcode_DeliveryBills = True Then
                    ' Delivery bills put "99" in front of the bill number, so 1234 becomes 991234.
                    ' The caption below shows the same text.
                    C1BarCode1.Text = "99" & C1BarCode1.Text
                End If

                ' The Using block disposes the image object it receives once that image is drawn.
                Using barImage As Image = C1BarCode1.Image
                    e.Graphics.DrawImage(barImage, recHead)
                End Using
                ' The caption box starts 5 below the barcode, with the same width and a height of
                ' 15.
                recHead = New Rectangle(recHead.Left, recHead.Top + recHead.Height + 5, recHead.Width, CurHeight)
                ' Example: bill 1234 printed as a delivery bill shows "* 991234 *".
                titl = "* " & C1BarCode1.Text & " *"
                ff_Head = New Font(Print_Font, 10, FontStyle.Bold)
                e.Graphics.DrawString(titl, ff_Head, Brushes.Black, recHead, formatCenter)
                C1BarCode1.Dispose()
            End If

            ' The loop runs Bottom_Skip + 1 times, so at least one blank 15-high line is always
            ' added. Bottom_Skip 2 adds 45.
            For iSkip As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                CurTop = CurTop + CurHeight
            Next iSkip

            e.Graphics.DrawString("", ff_Head, Brushes.Black, Pwidth, CurTop)
            ' Stores the bottom of the printed content. The page-break checks for item rows and
            ' totals take effect only once this is non-zero.
            PC_Height = CurTop + CurHeight

            ' The final log entries are written only when the page reaches its end.
            If Monitor_Log = True Then
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Message Completed")
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Completed")
            End If

        Catch ex As Exception
            ' Any failure shows the error and ends this page without asking for more pages, so
            ' nothing further of the bill is printed.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
            Exit Sub

        Finally

        End Try
    End Sub

End Class
