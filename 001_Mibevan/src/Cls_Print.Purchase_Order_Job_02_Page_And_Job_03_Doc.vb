' Draws a purchase order page with GDI+ and builds a configured PrintDocument, using data views
' and print settings held on the partial class. The page handler lays out, top to bottom: an
' optional logo and the company name placed from PurchaseOrd_Print_Ini, then a title, supplier
' name and phone from the first Dv_Cust row, the date and reference from the first Dv_Head row,
' and one row per Dv_Dtl line with names looked up in Dv_Item. More_Page_CurRow is shared class
' state that says which detail row a page starts from, and it is reset to 0 once the rows are
' exhausted. PC_Height receives the vertical extent the page used. The factory function sets the
' printer, margins and controller and wires the page and end-of-print handlers, so the caller only
' has to start printing.
Imports System.Drawing.Printing
Imports System.Data.SqlClient


Partial Public Class Cls_Print

    Private Sub Print_PrintPage_Purchase_Order_WinPrint_Job_02(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim str_PrintText, str_PrintText_Amt, str_PrtText_BaseAmt, str_PrtText_Qty As String
        Dim objresult As Object
        Dim int_Dtl_Idx As Integer
        Dim int_itemCode As Long
        Dim Int_ItemIdx As Integer
        Dim str_ItemDesc As String
        Dim Int_DecPoint As Integer

        Dim str_itemId As String

        Dim MRP As Double
        Dim Qty, Disc_amount, Vat_Amount As Double
        Dim Vat_Perc As Double
        Dim Disc_Perc As Double
        Dim Cash_Disc_Perc As Double
        Dim SchemeQty As Double
        Dim UnitCost As Double
        Dim Base_Cost As Double
        Dim Item_Cost As Double
        Dim FinalCost As Double
        Dim Item_value As Double
        Dim Added_Amt As Double = 0
        Dim Less_Amt As Double = 0
        Dim Scheme_Amt As Double
        Dim Added_Rate As Double
        Dim Less_Rate As Double
        Dim Added_Value As Double
        Dim Less_Value As Double
        Dim Net_Amt As Double

        Dim IntTotTaxPerc, IntTotTaxAmt, IntTotAmt, IntAmt_WoTax As Double

        Dim int_paperHeight As Integer = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height

        Dim int_PrintSring As String

        Dim PrintWidth As Integer = e.MarginBounds.Width
        Dim LeftMargin As Integer = 0
        Dim CurYPos As Integer = 0
        Dim LineHeight As Integer = 15
        Dim arr_OrderNumber As Array
        Dim arr_OrdrNumName As Array
        Dim sf_col1 As New System.Drawing.StringFormat()
        Dim sf_col2 As New System.Drawing.StringFormat()
        Dim sf_col3 As New System.Drawing.StringFormat()

        Dim rect_Header As New Rectangle ' Rectangle for Company Name
        Dim PR As New Pen(Color.Gray, 1)
        Dim rectPR As New Rectangle
        Dim Rectangle_col1 As New Rectangle 'Code
        Dim Rectangle_col2 As New Rectangle ' Name
        Dim Rectangle_col3 As New Rectangle
        Dim Rectangle_col4 As New Rectangle
        Dim Rectangle_col5 As New Rectangle 'Qty
        Dim Rectangle_col6 As New Rectangle
        Dim Rectangle_col7 As New Rectangle
        Dim Rectangle_col8 As New Rectangle
        Dim Rectangle_col9 As New Rectangle
        Dim Rectangle_col10 As New Rectangle
        Dim Rectangle_col_Ret_uni_Qty As New Rectangle
        Dim Rectangle_col_Ret_uni_Rate As New Rectangle
        Dim Rectangle_col_Ret_uni_Amt As New Rectangle
        Dim Rectangle_col_Ret_uni_Qty1 As New Rectangle
        Dim Rectangle_col_Ret_uni_Rate1 As New Rectangle

        Dim actualFont As String = "Verdana"
        sf_col1.Alignment = StringAlignment.Near
        sf_col1.LineAlignment = StringAlignment.Center
        sf_col2.Alignment = StringAlignment.Far
        sf_col2.LineAlignment = StringAlignment.Center
        sf_col3.Alignment = StringAlignment.Center
        sf_col3.LineAlignment = StringAlignment.Center
        Dim F8 As Font

        Dim Vat_Amt1, Vat_Amt2, Vat_Amt3, Vat_Amt4 As Double
        Dim Sch_Qty As Double

        Try

            Fill_Printpage_White(sender, e)

            Dim prnImage As System.Drawing.Image

            If PurchaseOrd_Print_Ini.Image <> String.Empty Then
                prnImage = System.Drawing.Image.FromFile(PurchaseOrd_Print_Ini.Image)
                ' A zero configured size falls back to a default. With PrintWidth 700 and
                ' Image_Left 20, a zero width becomes 680, and a zero height becomes 50.
                rect_Header = New Rectangle(PurchaseOrd_Print_Ini.Image_Left, PurchaseOrd_Print_Ini.Image_Top, IIf(PurchaseOrd_Print_Ini.Image_Width <> 0, PurchaseOrd_Print_Ini.Image_Width, PrintWidth - PurchaseOrd_Print_Ini.Image_Left), IIf(PurchaseOrd_Print_Ini.Image_Height <> 0, PurchaseOrd_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(prnImage, rect_Header)
                ' Image.FromFile keeps the file locked until the image is disposed, so it is
                ' released right after drawing.
                prnImage.Dispose()
            End If

            str_PrintText = ""
            str_PrintText = Prop_CompName
            ' A top of -999 blanks the name, but the empty string is still drawn into the
            ' configured rectangle.
            If PurchaseOrd_Print_Ini.CompName_Top = -999 Then
                str_PrintText = ""
            End If

            F8 = New Font(PurchaseOrd_Print_Ini.CompName_Font_Name, PurchaseOrd_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If PurchaseOrd_Print_Ini.CompName_Font_Bold = 0 Then
                F8 = New Font(PurchaseOrd_Print_Ini.CompName_Font_Name, PurchaseOrd_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            End If
            ' This writes back into the shared settings object, so the derived width persists for
            ' later pages and later calls.
            If PurchaseOrd_Print_Ini.CompName_Width = 0 Then
                PurchaseOrd_Print_Ini.CompName_Width = PrintWidth - PurchaseOrd_Print_Ini.CompName_Left
            End If
            rect_Header = New Rectangle(PurchaseOrd_Print_Ini.CompName_Left, PurchaseOrd_Print_Ini.CompName_Top, PurchaseOrd_Print_Ini.CompName_Width, PurchaseOrd_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment setting counts. "L..." is near-aligned,
            ' "R..." is far-aligned, and anything else, including empty, is centered.
            If Mid(PurchaseOrd_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(str_PrintText, F8, Brushes.Black, rect_Header, sf_col1)
            ElseIf Mid(PurchaseOrd_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(str_PrintText, F8, Brushes.Black, rect_Header, sf_col2)
            Else
                e.Graphics.DrawString(str_PrintText, F8, Brushes.Black, rect_Header, sf_col3)
            End If

            ' The title goes two line heights below the top of the company name rectangle (of the
            ' page when -999 hides the name), not below its bottom.
            If PurchaseOrd_Print_Ini.CompName_Top = -999 Then CurYPos = 0 Else CurYPos = rect_Header.Y
            CurYPos = CurYPos + LineHeight * 2

            str_PrintText = "Purchase Order".ToUpper
            rect_Header = New Rectangle(LeftMargin, CurYPos, PrintWidth, LineHeight)
            F8 = New Font(actualFont, 10, FontStyle.Bold)
            e.Graphics.DrawString(str_PrintText, F8, Brushes.Black, rect_Header, sf_col3)

            CurYPos = CurYPos + LineHeight
            e.Graphics.DrawLine(Pens.Gray, LeftMargin, CurYPos, PrintWidth, CurYPos)

            CurYPos = CurYPos + 4
            Dim rect1, rect2 As Rectangle
            rect1 = New Rectangle(LeftMargin, CurYPos, PrintWidth, LineHeight)
            rect2 = New Rectangle(rect1.Left, rect1.Top, PrintWidth, rect1.Height)

            ' Assumes Dv_Cust has at least one row. If it is empty, the indexer throws and the
            ' Catch below reports the error.
            str_PrintText = Dv_Cust(0)("Dist_Name").ToString
            F8 = New Font(actualFont, 10, FontStyle.Bold)
            e.Graphics.DrawString(str_PrintText, F8, Brushes.Black, rect2, sf_col1)


            rect2 = New Rectangle(rect2.Left, rect2.Top + rect2.Height, rect2.Width, rect2.Height)
            str_PrintText = Dv_Cust(0)("Dist_Phone_1").ToString
            F8 = New Font(actualFont, 10, FontStyle.Bold)
            e.Graphics.DrawString(str_PrintText, F8, Brushes.Black, rect2, sf_col1)

            ' The date line is split into 20%/30%/20%/30% of the width: PO Date label, date,
            ' Number label and reference. With a width of 700 these cover 0–140, 140–350, 350–490
            ' and 490–700.
            rect1 = New Rectangle(rect2.Left, rect2.Top + rect2.Height + 10, PrintWidth, LineHeight)
            rect2 = New Rectangle(rect1.Left, rect1.Top, rect1.Width * 0.2, rect1.Height)

            str_PrintText = "PO Date : "

            F8 = New Font(actualFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(str_PrintText, F8, Brushes.Black, rect2, sf_col1)

            Dim Rec_Head_Trans_Date As New Rectangle
            Rec_Head_Trans_Date = New Rectangle(rect2.Left + rect2.Width, rect2.Top, rect1.Width * 0.3, rect2.Height)

            ' The order date always prints day-first, whatever the machine culture.
            str_PrintText = Format(Dv_Head(0)("PurOrd_Date"), "dd/MM/yyyy")

            F8 = New Font(actualFont, 8, FontStyle.Bold)
            e.Graphics.DrawString(str_PrintText, F8, Brushes.Black, Rec_Head_Trans_Date, sf_col1)

            rect2 = New Rectangle(Rec_Head_Trans_Date.Left + Rec_Head_Trans_Date.Width, rect2.Top, rect2.Width, rect2.Height)
            str_PrintText = "Number : "


            F8 = New Font(actualFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(str_PrintText, F8, Brushes.Black, rect2, sf_col1)

            Rec_Head_Trans_Date = New Rectangle(rect2.Left + rect2.Width, rect2.Top, Rec_Head_Trans_Date.Width, Rec_Head_Trans_Date.Height)
            str_PrintText = Dv_Head(0)("PurOrd_Ref_no").ToString


            F8 = New Font(actualFont, 8, FontStyle.Bold)
            e.Graphics.DrawString(str_PrintText, F8, Brushes.Black, Rec_Head_Trans_Date, sf_col1)

            CurYPos = rect2.Top + rect2.Height
            CurYPos = CurYPos + 4
            e.Graphics.DrawLine(Pens.Gray, LeftMargin, CurYPos, PrintWidth, CurYPos)

            ' Column widths are 20% for code, 66% for description and 14% for quantity. Each
            ' detail row below rebuilds these same proportions so headings and values line up.
            Rectangle_col1 = New Rectangle(LeftMargin, CurYPos + 2, PrintWidth * 0.2, LineHeight)
            Rectangle_col2 = New Rectangle(Rectangle_col1.Left + Rectangle_col1.Width, Rectangle_col1.Top, PrintWidth * 0.66, LineHeight)
            Rectangle_col5 = New Rectangle(Rectangle_col2.Left + Rectangle_col2.Width, Rectangle_col2.Top, PrintWidth * 0.14, LineHeight)

            F8 = New Font(actualFont, 8, FontStyle.Bold)
            e.Graphics.DrawString("Code", F8, Brushes.Black, Rectangle_col1, sf_col1)
            e.Graphics.DrawString("Description", F8, Brushes.Black, Rectangle_col2, sf_col1)
            e.Graphics.DrawString("Qty", F8, Brushes.Black, Rectangle_col5, sf_col2)



            ' This line and the rule under the headings do not position the rows. Each row is
            ' placed from the previous Rectangle_col2 instead.
            CurYPos = CurYPos + LineHeight + 5
            e.Graphics.DrawLine(Pens.Gray, LeftMargin, CurYPos, PrintWidth, CurYPos)

            str_PrintText_Amt = 0
            Dim int_slno As Integer = 0

            F8 = New Font(actualFont, 8, FontStyle.Regular)

            ' Detail rows use the configured item height, and the standard height of 15 is
            ' restored after the loop for the footer.
            LineHeight = PurchaseOrd_Print_Ini.LineItemHeight

            ' The loop starts at More_Page_CurRow, so a page can resume where a previous one
            ' stopped. Every remaining row is drawn on this page.
            For int_Dtl_Idx = More_Page_CurRow To Dv_Dtl.Count - 1
                ' Val on the string yields 0 for an empty or non-numeric code, and that value is
                ' then looked up like any other.
                int_itemCode = Val(Dv_Dtl(int_Dtl_Idx)("PurOrd_Item_Code").ToString & "")
                ' DataView.Find needs Dv_Item sorted on the item code. It returns -1 when no row
                ' matches, and indexing with -1 throws, which ends the page through the Catch.
                Int_ItemIdx = Dv_Item.Find(int_itemCode)
                str_ItemDesc = Dv_Item(Int_ItemIdx)("Item_Name").ToString & ""
                str_itemId = Dv_Item(Int_ItemIdx)("Item_Id").ToString & ""
                Int_ItemIdx = Dv_Item.Find(int_itemCode)
                Int_DecPoint = Val(Dv_Item(Int_ItemIdx)("item_decimal").ToString & "")

                Qty = Val(Dv_Dtl(int_Dtl_Idx)("PurOrd_Qty").ToString & "")
                UnitCost = Val(Dv_Dtl(int_Dtl_Idx)("PurOrd_Cost").ToString & "")
                Vat_Perc = Val(Dv_Dtl(int_Dtl_Idx)("PurOrd_Vat_Perc").ToString & "")
                Disc_Perc = 0
                MRP = Val(Dv_Dtl(int_Dtl_Idx)("PurOrd_MRP").ToString & "")
                Cash_Disc_Perc = 0
                Base_Cost = 0
                Item_Cost = 0
                FinalCost = 0
                Added_Amt = 0
                Less_Amt = 0
                Scheme_Amt = 0
                ' Item discount and the second cash discount are summed per row, but only quantity
                ' reaches the printed output.
                Disc_amount = Val(Dv_Dtl(int_Dtl_Idx)("PurOrd_Item_Disc_Amt").ToString & "") + Val(Dv_Dtl(int_Dtl_Idx)("PurOrd_Cash_Disc2_Amt").ToString & "")
                Vat_Amount = Val(Dv_Dtl(int_Dtl_Idx)("PurOrd_Vat_Amt").ToString & "")
                Net_Amt = Val(Dv_Dtl(int_Dtl_Idx)("PurOrd_Net_Amt").ToString & "")
                Item_value = Val(Base_Cost) * Val(Qty + SchemeQty)
                str_PrintText_Amt = int_Dtl_Idx + 1
                Added_Value = Val(Added_Rate) * Val(Qty + SchemeQty)
                Less_Value = Val(Less_Rate) * Val(Qty + SchemeQty)
                Int_ItemIdx = Dv_Item.Find(int_itemCode)
                Int_DecPoint = Val(Dv_Item(Int_ItemIdx)("item_decimal").ToString & "")
                ' The quantity uses the item's own decimal count. With item_decimal 2 the pattern
                ' is "#0.00", so 3.25 prints as "3.25". With 0 the pattern is "#0", so 3 prints as
                ' "3".
                str_PrtText_Qty = Format(Qty, IIf(Int_DecPoint = 0, "#0", "#0." & New String("0", Int_DecPoint)))
                str_PrtText_BaseAmt = Format(Disc_Perc, IIf(Int_DecPoint = 0, "#0", "#0." & New String("0", Int_DecPoint)))

                ' Each row starts 4 below the previous row's bottom and its rectangle is a further
                ' 2 lower, so rows step by LineItemHeight + 6. For example, with headings at top
                ' 100 (height 15) and LineItemHeight 20, row tops are 121, 147, 173 and so on.
                CurYPos = Rectangle_col2.Top + Rectangle_col2.Height + 4

                If Val(Added_Amt) <> 0 And Not Val(Format(Added_Amt, Format_AmtWithPaise)) = Val(Format(FinalCost, Format_AmtWithPaise)) Then
                    str_PrintText_Amt = str_PrintText_Amt & " *"
                End If

                Rectangle_col1 = New Rectangle(LeftMargin, CurYPos + 2, PrintWidth * 0.2, LineHeight)
                Rectangle_col2 = New Rectangle(Rectangle_col1.Left + Rectangle_col1.Width, Rectangle_col1.Top, PrintWidth * 0.66, LineHeight)
                Rectangle_col5 = New Rectangle(Rectangle_col2.Left + Rectangle_col2.Width, Rectangle_col2.Top, PrintWidth * 0.14, LineHeight)

                e.Graphics.DrawString(str_itemId, F8, Brushes.Black, Rectangle_col1, sf_col1)
                e.Graphics.DrawString(str_ItemDesc, F8, Brushes.Black, Rectangle_col2, sf_col1)
                e.Graphics.DrawString(str_PrtText_Qty, F8, Brushes.Black, Rectangle_col5, sf_col2)


                ' Vat_Amt1 accumulates the quantities that print as "Total Qty". It is a local, so
                ' the total covers only rows drawn on this page.
                Vat_Amt1 = Val(Vat_Amt1) + Qty
                Vat_Amt2 = Val(Vat_Amt2) + SchemeQty
                Vat_Amt3 = Val(Vat_Amt3) + Disc_amount
                Vat_Amt4 = Val(Vat_Amt4) + Vat_Amount
                IntTotAmt = Val(IntTotAmt) + Net_Amt
                IntAmt_WoTax = Val(IntAmt_WoTax) + Item_value
                IntTotTaxAmt = Val(IntTotTaxAmt) + Added_Value
                Sch_Qty = Val(Sch_Qty) + Less_Value

            Next
            LineHeight = 15

            ' After a completed For loop the index equals Dv_Dtl.Count, so the check below passes.
            ' More_Page_CurRow returns to 0 for the next print job, and no further page is
            ' requested.
            More_Page_CurRow = int_Dtl_Idx
            If int_Dtl_Idx >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If


            ' The footer hangs off the last drawn row. If no row was drawn, it hangs off the
            ' column headings instead.
            CurYPos = Rectangle_col2.Top + Rectangle_col2.Height
            e.Graphics.DrawLine(Pens.Gray, LeftMargin, CurYPos, PrintWidth, CurYPos)

            F8 = New Font(actualFont, 8, FontStyle.Bold)
            Rectangle_col10 = New Rectangle(LeftMargin, CurYPos + 2, PrintWidth, LineHeight)
            ' The total prints with default Double formatting, not the per-item decimal pattern
            ' used in the rows.
            e.Graphics.DrawString("Total Qty : " & Vat_Amt1, F8, Brushes.Black, Rectangle_col10, sf_col2)

            CurYPos = CurYPos + LineHeight * 3
            Rectangle_col10 = New Rectangle(LeftMargin, CurYPos + 2, PrintWidth * 0.9, LineHeight)
            e.Graphics.DrawString("Approved by", F8, Brushes.Black, Rectangle_col10, sf_col2)

            CurYPos = CurYPos + LineHeight * 3
            Rectangle_col10 = New Rectangle(LeftMargin, CurYPos + 2, PrintWidth * 0.9, LineHeight)
            e.Graphics.DrawString("Signature", F8, Brushes.Black, Rectangle_col10, sf_col2)

            CurYPos = CurYPos + LineHeight * 2
            e.Graphics.DrawLine(Pens.Gray, LeftMargin, CurYPos, PrintWidth, CurYPos)

            ' Records how far down this page was drawn, one line height past the closing rule.
            PC_Height = CurYPos + LineHeight


        Catch ex As Exception
            ' Any failure while drawing is shown to the user and the page ends with whatever was
            ' drawn so far. Because e.HasMorePages defaults to False, printing does not continue.
            ShowErrorMsg("Printing", "Print_PrintPage_Purchase_Order_WinPrint_Job_02", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Builds the document for a purchase order print. Nothing is printed until the caller calls
    ''' Print or hands the document to a preview.
    ''' </summary>
    Private Function Purchase_Order_WinPrint_Job_03() As PrintDocument
        Dim PDoc As New PrintDocument()

        ' When no printer name is configured, the document keeps the system default printer.
        If PurchaseOrd_Print_Ini.Printer_Name <> String.Empty Then
            PDoc.PrinterSettings.PrinterName = PurchaseOrd_Print_Ini.Printer_Name
        End If

        Dim printArea As RectangleF = Printable_Area(PDoc)
        '  Assigning the Values to Bitmap
        Dim pagebmp As New Bitmap(Convert.ToInt32(Math.Floor(printArea.Width)), Convert.ToInt32(Math.Floor(printArea.Height)))
        Dim g As Graphics = Graphics.FromImage(pagebmp)

        Dim leftAreaRect As New Rectangle(CInt(printArea.X), CInt(printArea.Y), CInt(printArea.Width), CInt(printArea.Height))
        Dim rightAreaRect As New Rectangle(CInt(printArea.X), CInt(printArea.Y), CInt(printArea.Width), CInt(printArea.Height))

        Dim PgSetting As PageSettings = New PageSettings()

        ' Only the left, top and right margins come from the settings. The bottom margin keeps the
        ' printer default.
        PDoc.DefaultPageSettings.Margins.Left = PurchaseOrd_Print_Ini.Margin_left
        PDoc.DefaultPageSettings.Margins.Top = PurchaseOrd_Print_Ini.Margin_Top
        PDoc.DefaultPageSettings.Margins.Right = PurchaseOrd_Print_Ini.Margin_Right

        ' StandardPrintController prints without the progress dialog that the default controller
        ' shows.
        PDoc.PrintController = New StandardPrintController()
        ' With OriginAtMargins, drawing coordinates start at the top-left margin. A page handler
        ' can then use x = 0 as its left edge, as LeftMargin does in the handler above.
        PDoc.OriginAtMargins = True
        g.Dispose()
        pagebmp.Dispose()
        ' Each page is drawn by the Job_03 handler, and Save_PrintPage_Purchase_Order runs once
        ' when the whole job ends.
        AddHandler PDoc.PrintPage, AddressOf Print_PrintPage_Purchase_Order_WinPrint_Job_03
        AddHandler PDoc.EndPrint, AddressOf Save_PrintPage_Purchase_Order
        Return PDoc

    End Function


End Class
