' Builds and draws delivery slips for the current sale on a Windows printer, reading its layout
' from Sales_Print_Ini and its data from the shared views Dv_Head, Dv_Cust, Dv_Dtl, Dv_Item,
' Dv_Paym and Dv_Tender. Each Sales_DeliverySlip_WinPrint_Job_0N function prepares a PrintDocument
' and wires it to a matching page handler. For roll paper, the builder first runs that handler
' once against an off-screen bitmap. The handler leaves the slip's final height in the shared
' PC_Height, and only then is the paper height set. The handler is attached afterwards, so every
' real print call draws the page again and sets PC_Height again.
Imports System.Drawing.Printing
Imports System.IO
Imports C1.Win.C1Report
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Public Class Cls_Print




#Region "Sales_DeliverySlip_WinPrint_Job_02"

    ''' <summary>
    ''' Returns a configured but unprinted PrintDocument; the caller starts printing, and each page
    ''' is drawn by the handler attached at the end.
    ''' </summary>
    Private Function Sales_DeliverySlip_WinPrint_Job_02() As System.Drawing.Printing.PrintDocument
        Dim Pd As New System.Drawing.Printing.PrintDocument

        ' The delivery-slip printer is assigned second, so it wins when both names are set; when
        ' both are empty the system default printer is kept.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then Pd.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        If Sales_Print_Ini.Print_DeliverySlip_PrinterName <> String.Empty Then Pd.PrinterSettings.PrinterName = Sales_Print_Ini.Print_DeliverySlip_PrinterName


        '---------- To get Printable area of Printer ----

        Dim paperBounds As Rectangle
        ' The bitmap and Graphics give the measuring pass a drawing surface the size of the
        ' printable area, so no printer output is produced while the slip's height is worked out.
        Dim area As RectangleF = Printable_Area(Pd)
        Dim b As Bitmap = New Bitmap(Convert.ToInt32(Math.Floor(area.Width)), Convert.ToInt32(Math.Floor(area.Height)))
        Dim g As Graphics = Graphics.FromImage(b)
        ' The Single values of area are narrowed to Integer here, and the same rectangle serves as
        ' both margin and page bounds for the measuring pass.
        Dim prnBounds As New Rectangle(area.X, area.Y, area.Width, area.Height)
        paperBounds = New Rectangle(area.X, area.Y, area.Width, area.Height) 'enables printing in the 0,0 coordinate

        '------ To Assign margins from Printer Ini file ------------
        Dim pgSettings As New System.Drawing.Printing.PageSettings
        ' Only left, top and right margins come from the ini; the bottom margin keeps the document
        ' default.
        Pd.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        Pd.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Pd.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' StandardPrintController prints without the progress dialog that PrintDocument shows by
        ' default.
        Pd.PrintController = New System.Drawing.Printing.StandardPrintController
        ' With OriginAtMargins, drawing coordinate 0,0 is the top-left margin corner, which is why
        ' the handler lays out everything from x = 0.
        Pd.OriginAtMargins = True

        ' The measuring call must run before the PaperSize assignment, because PC_Height only
        ' holds this slip's height after the handler has finished; without it the size would use
        ' whatever height an earlier print left behind.
        If Sales_Print_Ini.RollSheet = True Then
            '---------- change to Proper Height for Roll Paper Printing
            Print_PrintPage_Sales_DeliverySlip_WinPrint_Job_02(Pd, New System.Drawing.Printing.PrintPageEventArgs(g, prnBounds, paperBounds, pgSettings))

            ' Only the height is replaced; the width is taken from the paper size already on the
            ' document's default page settings.
            Pd.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", Pd.DefaultPageSettings.PaperSize.Width, PC_Height)
        End If

        ' The bitmap surface is needed only for the measuring pass and is released before the
        ' document is returned.
        g.Dispose()
        b.Dispose()
        ' The handler is attached after measuring, so the measuring call above is not also
        ' triggered by the event.
        AddHandler Pd.PrintPage, AddressOf Print_PrintPage_Sales_DeliverySlip_WinPrint_Job_02

        Return Pd
    End Function


    ''' <summary>
    ''' Draws the whole slip top to bottom by moving a running y position, Parallel_Top, down in row
    ''' steps. The sections are the company name, the title bar, the customer name, the bill number,
    ''' counter, date and time, and the item grid with its total. Three bag rows follow, then a
    ''' bottom gap. The final height goes into PC_Height.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_DeliverySlip_WinPrint_Job_02(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim msg As String
        Dim stringForPrinting1 As String
        Dim RowIdx As Integer
        Dim Prt_Qty_1Col As String
        Dim I As Integer = 0
        Dim Ln As Integer
        Dim bg_no As Long = 0
        Dim cnt As Integer = 0
        Dim TCSprnt As Integer = 0
        Dim itemDeci As Integer = 0
        Dim day As Integer = 0
        Dim itemdays As Integer = 0
        Dim Prt_bag_qty As Double = 0
        Dim Buy_Qty As Double = 0
        Dim Free_Qty As Double = 0
        Dim Prt_Item_Name As String = String.Empty
        Dim reminddays As Integer = 0
        Dim Prt_Lng_Item_Name As String
        Dim printIsreminder As Integer = 0
        Dim Mstitid As Integer = 0
        Dim SkipLenReminder As Integer = 0
        Dim Totalperson As Double = 0
        Dim TotalPerson_count As Integer = 0
        Dim size As Integer = 0
        Dim PrintPageHeight As Integer = 0
        Dim Vadd As Boolean


        Dim Name_rect As Rectangle
        Const pf = "Sales Print"

        ' In the measuring pass MarginBounds is the printable-area rectangle given by the builder,
        ' so widths there follow the printer's printable area rather than page size minus margins.
        Dim PrintPageWidth As Integer = e.MarginBounds.Width

        Dim Name_rect_right As Rectangle

        Dim Pen As New System.Drawing.Pen(System.Drawing.Color.Gray, 1)


        Dim str As String

        Dim Parallel_width As Integer = 0
        Dim Parallel_Top As Integer = 0
        ' ROW_height changes through the method: 20 for the title and customer rows, then 24 from
        ' the bill number rows onward.
        Dim ROW_height As Integer = 24


        Dim Left_Col1_FirstRow_Rct As Rectangle
        Dim Col2_FirstRow_Rct As Rectangle

        Dim Right_Col1_FirstRow_Rct As Rectangle


        ' All text is centred vertically in its rectangle; only the horizontal alignment differs
        ' between these three formats.
        Dim fmt_String_LeftAlign As New StringFormat()

        fmt_String_LeftAlign.Alignment = StringAlignment.Near
        fmt_String_LeftAlign.LineAlignment = StringAlignment.Center

        Dim fmt_String_RightAlign As New StringFormat()

        fmt_String_RightAlign.Alignment = StringAlignment.Far
        fmt_String_RightAlign.LineAlignment = StringAlignment.Center

        Dim fmt_String_CenterAlign As New StringFormat()

        fmt_String_CenterAlign.Alignment = StringAlignment.Center
        fmt_String_CenterAlign.LineAlignment = StringAlignment.Center


        Try
            Dim Font_Name As String = "Times New Roman"
            Dim Font_Size As Integer = 10
            Dim FontHead As Font

            Dim Rct_Block As New Rectangle(0, 0, 0, 0)
            Dim Rct_Block1 As New Rectangle(0, 0, 0, 0)
            Dim Rct_Block2 As New Rectangle(0, 0, 0, 0)
            Dim Rct_Block1Right As New Rectangle(0, 0, 0, 0)

            Dim Rct_Regional As New Rectangle(0, 0, 0, 0)
            Dim Rct_Details As New Rectangle(0, 0, 0, 0)
            Dim Rct_tot As New Rectangle(0, 0, 0, 0)
            Dim Rct_Regional1 As New Rectangle(0, 0, 0, 0)

            Dim Rec_Test As New Rectangle(0, 0, 0, 0)
            '----------------------------- Gani Bag QTY ------------
            For I = 0 To Dv_Paym.Count - 1
                ' The tender row is located by the payment's tender code; Val turns non-numeric or
                ' empty TenderType text into 0, so such tenders are not counted.
                RowIdx = Dv_Tender.Find(Dv_Paym.Item(I).Item("Bill_Paym_TenderCode").ToString)

                ' Payments whose tender type is 3 or 6 have their amounts summed into Prt_bag_qty,
                ' e.g. amounts 10 and 5 on such tenders give 15.
                If Val(Dv_Tender.Item(RowIdx).Item("TenderType").ToString & "") = 3 Or Val(Dv_Tender.Item(RowIdx).Item("TenderType").ToString & "") = 6 Then
                    Prt_bag_qty += Val(Dv_Paym.Item(I).Item("Bill_Paym_Amount").ToString & "")
                End If
            Next

            ' The header, title and customer rows use a 20-unit row height.
            ROW_height = 20
            Dim Rct_Report_Name_Print As New Rectangle(0, 0, 0, 0)

            Dim CompName As String = ""
            FontHead = New Font(Font_Name, 10, System.Drawing.FontStyle.Bold)

            '---------------------------------- Company Name -------------------------------------

            CompName = ""

            CompName = Prop_CompName


            ' A CompName_Top of -999 blanks the company name; the empty string is still drawn at
            ' that top, and the layout below starts under the configured image instead.
            If Sales_Print_Ini.CompName_Top = -999 Then CompName = ""


            FontHead = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then FontHead = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)

            ' A width of 0 is derived from the current page width on each call, without changing
            ' Sales_Print_Ini. Example: a page width of 280 and CompName_Left of 10 give 270.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            If CompName_Width = 0 Then CompName_Width = PrintPageWidth - Sales_Print_Ini.CompName_Left

            Rct_Report_Name_Print = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)


            ' Only the first letter of CompName_Align is checked, case-insensitively: L or R
            ' choose left or right alignment, and anything else, including an empty value, centres
            ' the name.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper() = "L".ToUpper() Then
                e.Graphics.DrawString(CompName, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_LeftAlign)

            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper() = "R".ToUpper() Then
                e.Graphics.DrawString(CompName, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_RightAlign)
            Else
                e.Graphics.DrawString(CompName, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_CenterAlign)
            End If


            Parallel_width = 0

            ' The next section starts one row below either the image bottom or the company-name
            ' box, e.g. Image_Top 10 and Image_Height 60 give 70 + 20 = 90 when the name is
            ' blanked.
            If Sales_Print_Ini.CompName_Top = -999 Then
                Parallel_Top = Sales_Print_Ini.Image_Top + Sales_Print_Ini.Image_Height
            Else
                Parallel_Top = Rct_Report_Name_Print.Top + Rct_Report_Name_Print.Height
            End If
            Parallel_Top = Parallel_Top + ROW_height

            '----------------------Print  Delivery Slip Title ----------------------
            FontHead = New Font(Font_Name, 10, FontStyle.Bold)
            msg = "Delivery Slip".ToUpper()
            ' The title bar spans the middle 80% of the width, e.g. a 280 width gives x = 28 and
            ' width 224, filled black with white text.
            Rct_Report_Name_Print = New Rectangle(PrintPageWidth * 0.1, Parallel_Top, PrintPageWidth * 0.8, ROW_height)
            Pen.DashStyle = Drawing2D.DashStyle.Solid
            Pen.Color = Color.Black
            e.Graphics.FillRectangle(Pen.Brush, Rct_Report_Name_Print)
            e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.White, Rct_Report_Name_Print, fmt_String_CenterAlign)

            Parallel_Top = Parallel_Top + ROW_height


            '+++++++++++++++++++++++++++++++++++++++++++++ Cust Details +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++


            If Dv_Cust.Count > 0 Then
                ' With a customer row present, one empty row is left before the name; the name row
                ' itself is drawn only when Cust_Name is not empty.
                Parallel_Top = Parallel_Top + ROW_height

                msg = ""

                ' Only the first customer row is used.
                If Dv_Cust.Item(0).Item("Cust_Name").ToString <> String.Empty Then
                    msg = "Name"
                    Rct_Report_Name_Print = New Rectangle(Parallel_width, Parallel_Top, PrintPageWidth * 0.2, ROW_height)
                    FontHead = New Font(Font_Name, 10, FontStyle.Bold)

                    e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_LeftAlign)


                    ' The value box starts where the 20% label ends and takes the rest of the page
                    ' width.
                    Rct_Report_Name_Print = New Rectangle(Rct_Report_Name_Print.Left + Rct_Report_Name_Print.Width, Parallel_Top, PrintPageWidth - (Rct_Report_Name_Print.Left + Rct_Report_Name_Print.Width), ROW_height)

                    msg = Dv_Cust.Item(0).Item("Cust_Name").ToString   'Customer Name
                    FontHead = New Font(Font_Name, 12, FontStyle.Regular)

                    e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_LeftAlign)

                    Parallel_Top = Parallel_Top + ROW_height


                End If

            End If


            ' A one-row gap always follows the customer block, so the bill rows start two rows
            ' lower when a customer name was printed.
            Parallel_Top = Parallel_Top + ROW_height
            ROW_height = 24

            msg = "No"
            ' Each info row is four cells: a shaded label at 0–20%, a value at 20–50% with an
            ' underline, a shaded label at 50–70% and a value at 70–100%. For a width of 280 these
            ' start at 0, 56, 140 and 196.
            Rct_Report_Name_Print = New Rectangle(Parallel_width, Parallel_Top, PrintPageWidth * 0.2, ROW_height)
            FontHead = New Font(Font_Name, 10, FontStyle.Bold)
            Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen.Brush, Rct_Report_Name_Print)
            Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen, Rct_Report_Name_Print)
            e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_LeftAlign)


            ' Dv_Head must hold at least one row; otherwise Item(0) throws and the slip stops in
            ' the Catch block.
            Rct_Report_Name_Print = New Rectangle(Rct_Report_Name_Print.Left + Rct_Report_Name_Print.Width, Parallel_Top, PrintPageWidth * 0.3, ROW_height)

            msg = Trim(Dv_Head.Item(0).Item("Bill_Ref_No").ToString)   'Bill No


            FontHead = New Font(Font_Name, 16, FontStyle.Bold)

            e.Graphics.DrawLine(Pens.Gray, Rct_Report_Name_Print.Left, Rct_Report_Name_Print.Top + Rct_Report_Name_Print.Height, Rct_Report_Name_Print.Left + Rct_Report_Name_Print.Width, Rct_Report_Name_Print.Top + Rct_Report_Name_Print.Height)
            e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_CenterAlign)


            msg = "Ctr"
            Rct_Report_Name_Print = New Rectangle(PrintPageWidth * 0.5, Parallel_Top, PrintPageWidth * 0.2, ROW_height)
            FontHead = New Font(Font_Name, 10, FontStyle.Bold)

            Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen.Brush, Rct_Report_Name_Print)
            Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen, Rct_Report_Name_Print)

            e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_LeftAlign)


            Rct_Report_Name_Print = New Rectangle(Rct_Report_Name_Print.Left + Rct_Report_Name_Print.Width, Parallel_Top, PrintPageWidth * 0.3, ROW_height)

            msg = Trim(Dv_Head.Item(0).Item("Ctr_Code").ToString)   'Counter


            FontHead = New Font(Font_Name, 10, FontStyle.Regular)

            e.Graphics.DrawLine(Pens.Gray, Rct_Report_Name_Print.Left, Rct_Report_Name_Print.Top + Rct_Report_Name_Print.Height, Rct_Report_Name_Print.Left + Rct_Report_Name_Print.Width, Rct_Report_Name_Print.Top + Rct_Report_Name_Print.Height)
            e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_LeftAlign)


            Parallel_Top = Parallel_Top + ROW_height


            msg = "Date"
            Rct_Report_Name_Print = New Rectangle(Parallel_width, Parallel_Top, PrintPageWidth * 0.2, ROW_height)
            FontHead = New Font(Font_Name, 10, FontStyle.Bold)

            Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen.Brush, Rct_Report_Name_Print)
            Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen, Rct_Report_Name_Print)


            e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_LeftAlign)


            Rct_Report_Name_Print = New Rectangle(Rct_Report_Name_Print.Left + Rct_Report_Name_Print.Width, Parallel_Top, PrintPageWidth * 0.3, ROW_height)

            ' Format takes the date column as it is and renders day/month/year with the current
            ' culture's separator.
            msg = Format(Dv_Head.Item(0).Item("Bill_Date"), "dd/MM/yyyy")   'Bill Date


            FontHead = New Font(Font_Name, 10, FontStyle.Bold)

            e.Graphics.DrawLine(Pens.Gray, Rct_Report_Name_Print.Left, Rct_Report_Name_Print.Top + Rct_Report_Name_Print.Height, Rct_Report_Name_Print.Left + Rct_Report_Name_Print.Width, Rct_Report_Name_Print.Top + Rct_Report_Name_Print.Height)
            e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_LeftAlign)


            msg = "Time"
            Rct_Report_Name_Print = New Rectangle(PrintPageWidth * 0.5, Parallel_Top, PrintPageWidth * 0.2, ROW_height)
            FontHead = New Font(Font_Name, 10, FontStyle.Bold)

            Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen.Brush, Rct_Report_Name_Print)
            Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen, Rct_Report_Name_Print)

            e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_LeftAlign)


            Rct_Report_Name_Print = New Rectangle(Rct_Report_Name_Print.Left + Rct_Report_Name_Print.Width, Parallel_Top, PrintPageWidth * 0.3, ROW_height)

            ' The hh and tt tokens give 12-hour time with an AM/PM designator.
            msg = Format(Dv_Head.Item(0).Item("Bill_Time"), "hh:mm:ss tt")   'Bill Time


            FontHead = New Font(Font_Name, 9, FontStyle.Regular)

            e.Graphics.DrawLine(Pens.Gray, Rct_Report_Name_Print.Left, Rct_Report_Name_Print.Top + Rct_Report_Name_Print.Height, Rct_Report_Name_Print.Left + Rct_Report_Name_Print.Width, Rct_Report_Name_Print.Top + Rct_Report_Name_Print.Height)
            e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_LeftAlign)


            '--------- Col Item Headings
            Parallel_Top = Parallel_Top + ROW_height

            ' The shaded heading bar spans the full width, with Description in the left 80% and
            ' Qty right-aligned in the right 20%.
            Rct_Report_Name_Print = New Rectangle(Parallel_width, Parallel_Top, PrintPageWidth, ROW_height)

            Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen.Brush, Rct_Report_Name_Print)
            Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen, Rct_Report_Name_Print)

            FontHead = New Font(Font_Name, 9, FontStyle.Bold)

            msg = "Description"

            Name_rect = New Rectangle(Parallel_width, Parallel_Top, PrintPageWidth * 0.8, ROW_height)


            Name_rect_right = New Rectangle(Name_rect.Left + Name_rect.Width, Name_rect.Top, PrintPageWidth * 0.2, ROW_height)

            e.Graphics.DrawString("Description", FontHead, System.Drawing.Brushes.Black, Name_rect, fmt_String_LeftAlign)
            e.Graphics.DrawString("Qty", FontHead, System.Drawing.Brushes.Black, Name_rect_right, fmt_String_RightAlign)


            ' The details box starts just under the heading with height 0; its height is fixed
            ' after the item loop from the last row drawn.
            Rct_Details = New Rectangle(Name_rect.Left, Name_rect.Top + Name_rect.Height, PrintPageWidth, 0)


            'Print  Details 
            '-----------Get value and print  Item details here

            FontHead = New Font(Font_Name, 12, FontStyle.Bold)

            ' The column fonts all refer to the same 12-point bold Font object, so changing
            ' FontHead later does not change them.
            Dim FontCol2 As Font = FontHead
            Dim FontQty As Font = FontHead
            Dim FontAmt As Font = FontHead
            Dim fontBag As Font = FontHead
            Dim Free As Font = FontHead
            Dim FontBox As Font = FontHead

            Totalperson = 0

            ' Voided rows are skipped; items without a match in Dv_Item get zero decimals, no
            ' regional name and no reminder flag.
            For I = 0 To Dv_Dtl.Count - 1

                If Val(Dv_Dtl(I).Item("Bill_Void_Qty").ToString & "") = 0 Then
                    bg_no = Val(Dv_Dtl.Item(I).Item("Bill_Item_Code").ToString & "")
                    Prt_Item_Name = Trim(Dv_Dtl.Item(I).Item("Bill_Item_Name").ToString & "").ToUpper
                    Buy_Qty = Val(Dv_Dtl.Item(I).Item("Bill_Qty").ToString & "")
                    Free_Qty = Val(Dv_Dtl.Item(I).Item("Bill_Free_Qty").ToString & "")

                    ' bg_no is the Val of the item code, so a non-numeric code searches Dv_Item
                    ' for 0.
                    RowIdx = Dv_Item.Find(bg_no)

                    itemDeci = 0
                    printIsreminder = 0
                    reminddays = 0
                    Prt_Lng_Item_Name = String.Empty
                    If RowIdx >= 0 Then
                        itemDeci = Val(Dv_Item.Item(RowIdx).Item("item_decimal").ToString & "")

                        printIsreminder = Val(Dv_Item.Item(RowIdx).Item("item_is_remind").ToString & "")
                        reminddays = Val(Dv_Item.Item(RowIdx).Item("item_remind_qty").ToString & "")

                        ' A regional short name is used only when the item ID is not "0", a
                        ' regional font is configured and the short name is not empty; otherwise
                        ' the upper-cased bill name is printed.
                        If Trim(Dv_Item.Item(RowIdx).Item("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item.Item(RowIdx).Item("item_lngShort_Name").ToString & "") <> "" Then Prt_Lng_Item_Name = Trim(Dv_Item.Item(RowIdx).Item("item_lngShort_Name").ToString & "")

                    End If

                    ' cnt counts every non-voided row, including rows the filter below does not
                    ' print.
                    cnt = cnt + 1
                    ' A row prints only when the item is flagged for reminder and item_remind_qty
                    ' is at most the bought or free quantity. With a reminder quantity of 5, a row
                    ' buying 3 with 0 free is skipped, buying 6 is printed, and a reminder
                    ' quantity of 0 prints every flagged item.
                    If Val(printIsreminder) > 0 And (Val(reminddays) <= Val(Buy_Qty) Or Val(reminddays) <= Val(Free_Qty)) Then
                        ' The quantity format follows the item's decimals, e.g. itemDeci 2 builds
                        ' "#0.00" and 1.236 shows as "1.24".
                        Prt_Qty_1Col = Format(Buy_Qty, IIf(itemDeci = 0, "#0", "#0." & New String("0"c, itemDeci)))

                        ' Rows stack from the bottom of the previous row, starting under the
                        ' heading bar.
                        Parallel_Top = Name_rect.Top + Name_rect.Height
                        ' The dotted separator is drawn above every counted row after the first,
                        ' so it can appear above the first printed row when an earlier row was
                        ' skipped.
                        If cnt > 1 Then
                            Pen.Color = Color.Gray
                            Pen.DashStyle = Drawing2D.DashStyle.Dot
                            e.Graphics.DrawLine(Pen, Parallel_width, Parallel_Top, PrintPageWidth, Parallel_Top)
                        End If


                        Name_rect = New Rectangle(Parallel_width, Parallel_Top, PrintPageWidth * 0.8, ROW_height)

                        Name_rect_right = New Rectangle(Name_rect.Left + Name_rect.Width, Name_rect.Top, PrintPageWidth * 0.2, ROW_height)


                        ' Bought quantity takes precedence; the free branch runs only when nothing
                        ' was bought, and a row with both at zero draws no text but still takes a
                        ' row's height.
                        If Buy_Qty > 0 Then

                            If Prt_Lng_Item_Name <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Prt_Lng_Item_Name, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontHead.Style), System.Drawing.Brushes.Black, Name_rect, fmt_String_LeftAlign)
                            Else
                                e.Graphics.DrawString(Prt_Item_Name, FontCol2, System.Drawing.Brushes.Black, Name_rect, fmt_String_LeftAlign)

                            End If

                            e.Graphics.DrawString(Prt_Qty_1Col, FontAmt, System.Drawing.Brushes.Black, Name_rect_right, fmt_String_RightAlign)


                        ElseIf Free_Qty > 0 And Buy_Qty = 0 Then
                            ' Free-only rows print the name in bold and the free quantity prefixed
                            ' with "Free ", e.g. "Free 2".
                            Prt_Qty_1Col = Format(Free_Qty, IIf(itemDeci = 0, "#0", "#0." & New String("0"c, itemDeci)))

                            '-------  Free Products 

                            If Prt_Lng_Item_Name <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Prt_Lng_Item_Name, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), System.Drawing.Brushes.Black, Name_rect, fmt_String_LeftAlign)
                            Else
                                Draw_With_Temp_Font(e.Graphics, Prt_Item_Name, New Font(FontHead.Name, FontHead.Size, FontStyle.Bold), System.Drawing.Brushes.Black, Name_rect, fmt_String_LeftAlign)
                            End If

                            ' Each free-only cell is drawn through Draw_With_Temp_Font with a Font
                            ' built just for that call.
                            Draw_With_Temp_Font(e.Graphics, "Free " & Prt_Qty_1Col, New Font(Free.Name, Free.Size, FontStyle.Bold), System.Drawing.Brushes.Black, Name_rect_right, fmt_String_RightAlign)


                        End If
                        ' The total adds the formatted quantity text, so it sums the rounded
                        ' values shown, e.g. 1.236 at 2 decimals adds 1.24.
                        Totalperson = Val(Totalperson) + Val(Prt_Qty_1Col)
                        ' size tracks the most decimals among printed rows, so the total uses the
                        ' widest format, e.g. items at 0 and 3 decimals give "#0.000".
                        If size < itemDeci Then size = itemDeci
                    End If
                End If


            Next I
            ''+++++++++++++++++++++ Print Total

            Rct_Details = New Rectangle(Rct_Details.Left, Rct_Details.Top, Rct_Details.Width, Name_rect_right.Top + Name_rect_right.Height - Rct_Details.Top)

            ' If no item row printed, Name_rect_right is still the heading cell and the box height
            ' works out to 0.
            e.Graphics.DrawRectangle(Pens.Gray, Rct_Details)

            Parallel_Top = Rct_Details.Top + Rct_Details.Height
            Name_rect = New Rectangle(Parallel_width, Parallel_Top, PrintPageWidth * 0.8, ROW_height)


            Name_rect_right = New Rectangle(Name_rect.Left + Name_rect.Width, Name_rect.Top, PrintPageWidth * 0.2, ROW_height)


            ' The total row reuses the 80/20 split, with "Total" right-aligned against the
            ' quantity column and both drawn two points larger than the item text.
            Prt_Qty_1Col = Format(Totalperson, IIf(size = 0, "#0", "#0." & New String("0"c, size)))
            e.Graphics.DrawString("Total", New Font(FontQty.Name, FontQty.Size + 2, FontStyle.Bold), System.Drawing.Brushes.Black, Name_rect, fmt_String_RightAlign)
            e.Graphics.DrawString(Prt_Qty_1Col, New Font(FontAmt.Name, FontAmt.Size + 2, FontStyle.Bold), System.Drawing.Brushes.Black, Name_rect_right, fmt_String_RightAlign)

            Parallel_Top = Name_rect.Top + Name_rect.Height
            Parallel_Top = Parallel_Top + ROW_height

            ' The Gani Bag, Box and Carry Bag rows each draw a shaded label cell over 30% of the
            ' width and an underlined value cell over the other 70%; the value text drawn is
            ' empty.
            msg = "Gani Bag"
            Rct_Report_Name_Print = New Rectangle(Parallel_width, Parallel_Top, PrintPageWidth * 0.3, ROW_height)
            FontHead = New Font(Font_Name, 10, FontStyle.Bold)
            Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen.Brush, Rct_Report_Name_Print)
            Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen, Rct_Report_Name_Print)

            e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_LeftAlign)


            Rct_Report_Name_Print = New Rectangle(Rct_Report_Name_Print.Left + Rct_Report_Name_Print.Width, Parallel_Top, PrintPageWidth * 0.7, ROW_height)

            msg = ""
            FontHead = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Rct_Report_Name_Print.Left, Rct_Report_Name_Print.Top + Rct_Report_Name_Print.Height, Rct_Report_Name_Print.Left + Rct_Report_Name_Print.Width, Rct_Report_Name_Print.Top + Rct_Report_Name_Print.Height)
            e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_LeftAlign)


            Parallel_Top = Parallel_Top + ROW_height
            msg = "Box"
            Rct_Report_Name_Print = New Rectangle(Parallel_width, Parallel_Top, PrintPageWidth * 0.3, ROW_height)
            FontHead = New Font(Font_Name, 10, FontStyle.Bold)
            Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen.Brush, Rct_Report_Name_Print)
            Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen, Rct_Report_Name_Print)

            e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_LeftAlign)


            Rct_Report_Name_Print = New Rectangle(Rct_Report_Name_Print.Left + Rct_Report_Name_Print.Width, Parallel_Top, PrintPageWidth * 0.7, ROW_height)
            msg = ""
            FontHead = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Rct_Report_Name_Print.Left, Rct_Report_Name_Print.Top + Rct_Report_Name_Print.Height, Rct_Report_Name_Print.Left + Rct_Report_Name_Print.Width, Rct_Report_Name_Print.Top + Rct_Report_Name_Print.Height)
            e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_LeftAlign)


            Parallel_Top = Parallel_Top + ROW_height

            msg = "Carry Bag"
            Rct_Report_Name_Print = New Rectangle(Parallel_width, Parallel_Top, PrintPageWidth * 0.3, ROW_height)
            FontHead = New Font(Font_Name, 10, FontStyle.Bold)
            Pen.Color = Color.LightGray
            e.Graphics.FillRectangle(Pen.Brush, Rct_Report_Name_Print)
            Pen.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen, Rct_Report_Name_Print)

            e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_LeftAlign)


            Rct_Report_Name_Print = New Rectangle(Rct_Report_Name_Print.Left + Rct_Report_Name_Print.Width, Parallel_Top, PrintPageWidth * 0.7, ROW_height)
            msg = ""
            FontHead = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Rct_Report_Name_Print.Left, Rct_Report_Name_Print.Top + Rct_Report_Name_Print.Height, Rct_Report_Name_Print.Left + Rct_Report_Name_Print.Width, Rct_Report_Name_Print.Top + Rct_Report_Name_Print.Height)
            e.Graphics.DrawString(msg, FontHead, System.Drawing.Brushes.Black, Rct_Report_Name_Print, fmt_String_LeftAlign)


            Parallel_Top = Parallel_Top + ROW_height


            ' The loop runs AckBottom_Skip + 1 times, e.g. 2 adds three 24-unit rows (72); a
            ' negative value adds nothing.
            For SkipLenReminder = 0 To Sales_Print_Ini.AckBottom_Skip
                Parallel_Top = Parallel_Top + ROW_height
            Next


            e.Graphics.DrawString("", FontHead, System.Drawing.Brushes.Black, Parallel_width, Parallel_Top)

            ' PC_Height is the shared result the builder reads after the measuring pass; it is the
            ' last step, so an exception before it leaves the previous value in place.
            PC_Height = Parallel_Top + ROW_height

        Catch ex As Exception
            ' Any drawing or data error is reported through ShowErrorMsg and the page ends without
            ' rethrowing.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_DeliverySlip_WinPrint_Job_02", ex, "", MsgBoxStyle.Critical)
        End Try


    End Sub
#End Region


#Region "Sales_DeliverySlip_WinPrint_Job_03"

    ''' <summary>
    ''' Prepares the Job_03 slip the same way as Job_02: printer choice, margins, a measuring pass
    ''' on roll paper and then the page handler attached.
    ''' </summary>
    Private Function Sales_DeliverySlip_WinPrint_Job_03() As System.Drawing.Printing.PrintDocument
        Dim Pd As New System.Drawing.Printing.PrintDocument

        If Sales_Print_Ini.Printer_Name <> String.Empty Then Pd.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        ' As in Job_02, the delivery-slip printer name overrides the general one when both are
        ' set.
        If Sales_Print_Ini.Print_DeliverySlip_PrinterName <> String.Empty Then Pd.PrinterSettings.PrinterName = Sales_Print_Ini.Print_DeliverySlip_PrinterName


        '---------- To get Printable area of Printer ----

        Dim paperBounds As Rectangle
        Dim area As RectangleF = Printable_Area(Pd)
        Dim b As Bitmap = New Bitmap(Convert.ToInt32(Math.Floor(area.Width)), Convert.ToInt32(Math.Floor(area.Height)))
        Dim g As Graphics = Graphics.FromImage(b)
        Dim prnBounds As New Rectangle(area.X, area.Y, area.Width, area.Height)
        paperBounds = New Rectangle(area.X, area.Y, area.Width, area.Height) 'enables printing in the 0,0 coordinate

        '------ To Assign margins from Printer Ini file ------------
        Dim pgSettings As New System.Drawing.Printing.PageSettings
        Pd.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        Pd.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        Pd.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        Pd.PrintController = New System.Drawing.Printing.StandardPrintController
        Pd.OriginAtMargins = True

        If Sales_Print_Ini.RollSheet = True Then
            '---------- change to Proper Height for Roll Paper Printing
            Print_PrintPage_Sales_DeliverySlip_WinPrint_Job_03(Pd, New System.Drawing.Printing.PrintPageEventArgs(g, prnBounds, paperBounds, pgSettings))

            ' Unlike Job_02, the roll width comes from Sales_Print_Ini.Document_Width instead of
            ' the current paper width, and the height comes from PC_Height as set by the preceding
            ' measuring call.
            Pd.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", Sales_Print_Ini.Document_Width, PC_Height)
        End If

        g.Dispose()
        b.Dispose()
        ' Attaching the handler only after measuring means the real print redraws the page from
        ' scratch and sets PC_Height again.
        AddHandler Pd.PrintPage, AddressOf Print_PrintPage_Sales_DeliverySlip_WinPrint_Job_03

        Return Pd
    End Function

#End Region

End Class
