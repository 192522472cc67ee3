' Draws one page of a tax invoice for a PrintDocument's PrintPage event. The page has company
' lines and a logo, customer and invoice blocks side by side, a table of the non-void bill rows,
' an optional note, and a footer with tax summary, totals, amount in words and messages. Data
' comes from the Dv_Head, Dv_Dtl, Dv_Cust, Dv_Item, Dv_Batch, Dv_Note and Dv_TaxSum row sets, and
' layout from the shared TaxInvoice_Print_Ini and Sales_Print_Ini settings. When rows run out of
' room the page ends with Continue ..., and More_Page_CurRow and More_Page_Sno carry the next row
' and serial to the next call. Only the page where the rows end gets the footer.
Imports System.Drawing.Printing

Partial Public Class Cls_Print

    ''' <summary>
    ''' Runs once per printed page, and the sender must be a PrintDocument because its page settings
    ''' give the orientation and paper height. Every layout value is local and rebuilt on each call,
    ''' so state between pages lives only in class members: More_Page_CurRow, More_Page_Sno and
    ''' PC_Height are written here. Row 0 of Dv_Head is read with no count check, so an empty head
    ''' set ends the page through the error handler.
    ''' </summary>
    Private Sub Print_PrintPage_TaxInvoice_WinPrint_Job_01(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Read once here, this decides which width and height limits apply further down.
        Dim Landscape As Boolean = CType(sender, PrintDocument).DefaultPageSettings.Landscape

        Dim CompName, CompAddr, Str_Qty, Str_Rate, Str_Unit, BillHead As String
        Dim CountNo, AmtNo, NetAmtNo, Batch_Sno, row As Integer
        Dim BillType As String
        ' No_Of_Deci_Points_Qty keeps the largest item decimal count found on the bill. It stays 0
        ' when no item is found in Dv_Item, which gives a whole-number Tot Qty.
        Dim BatchSno, Item_No_Of_Dec As Integer, No_Of_Deci_Points_Qty As Integer = 0
        Dim ItemUOM As String
        Dim TransNo As String = String.Empty
        Dim ItemCode As Long
        Dim Str_Hsn, Str_Product, Str_LngName As String
        Dim Rate, Item_MRP, LineDiscountPer, Qty, ScBscRate, BasicAmt, Amount, LineDiscountAmt, TaxPer, Tax_Amount, ItemMrpNw, Item_Line_Disc, BankCharges, _
            schemeper, schdiscamt, ItemTaxAmt, OrgRate, Taxableamount, percentageperitem, Bill_Total_Qty, Item_Basic_Amt_Nofratefreeitems, Item_Net_Amt_Nofratefreeitems, _
            Bill_Item_Disc_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Vat_Ftramt, Bill_Item_Disc2_Amt, Bill_Cash_Disc2_Perc, Bill_Cash_Disc2_Amt, _
            Bill_ExchageAmt, Bill_Paym_SrvChrg_Amt, Bill_TCS_Amt, Bill_Packing_Amt, Bill_Freight_Amt, Bill_RoundOff_Amt, Bill_RDisc_Redeemed_Disc_Amt, _
            Bill_Cash_Tender_Amt, Bill_Cash_Return_Amt As Double

        ' Col1 is the usable width that every column fraction below multiplies. Col2 is the left
        ' edge and is 0 throughout, Col3 is the running vertical position, and CellPadding is both
        ' the 15-unit row height and the usual step between lines.
        Dim Col1 As Integer = e.MarginBounds.Width
        Dim Col2 As Integer = 0
        Dim Col3 As Integer = 0
        Dim CellPadding As Integer = 15

        Dim ItemArray, QtyArray As Array

        Dim objSP_Cb As StringFormat = New StringFormat
        Dim objSP_Cr As StringFormat = New StringFormat
        Dim objSp As StringFormat = New StringFormat

        Dim objRect As New Rectangle
        ' objPen is used only through its Brush to fill the two black caption bars, and its colour
        ' is set to black just before each fill.
        Dim objPen As New Pen(Drawing.Color.Gray, 1)

        Dim objRect_MC_Head As New Rectangle
        Dim objRect_Item_Sno_Head As New Rectangle
        Dim objRect_PC_Head As New Rectangle
        Dim objRect_Item_HSn_Head As New Rectangle
        Dim objRect_BillNo_Head As New Rectangle
        Dim objRect_Item_Rate_Head As New Rectangle
        Dim objRect_Item_MRP_Head As New Rectangle
        Dim objRect_Item_Tax_Head As New Rectangle
        Dim objRect_Item_Disc_Head As New Rectangle
        Dim objRect_Item_Disc_value As New Rectangle
        Dim objRect_Item_Tax_value As New Rectangle

        Dim PrintFont As String = "Verdana"
        Dim objFont As Font

        ' In portrait, half-sheet mode keeps the full width but halves the height the footer is
        ' measured from.
        Dim Print_A4_Cut_Sheet As Double = 1 ' Full A4 = 1; Half A4 = 0.5
        If Prop_Print_A4Cut_Sheet Then Print_A4_Cut_Sheet = 0.5

        ' MaxHeight is the bottom edge that every footer position below is measured upward from.
        ' Example: a paper height of 1169 in half mode gives CInt(584.5) = 584, since CInt rounds
        ' halves to even.
        Dim MaxHeight As Integer = CInt(CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * Print_A4_Cut_Sheet)

        ' In landscape the two limits swap roles. The half-sheet factor scales the width instead,
        ' and the height comes from the margin bounds rather than the paper size.
        If Landscape Then
            Col1 = CInt(e.MarginBounds.Width * Print_A4_Cut_Sheet)
            MaxHeight = e.MarginBounds.Height
        End If

        ' objSP_Cb aligns text left, objSP_Cr right and objSp centre, and all three centre it
        ' vertically in its cell. These three formats are reused for every DrawString below.
        objSP_Cb.Alignment = StringAlignment.Near
        objSP_Cb.LineAlignment = StringAlignment.Center

        objSP_Cr.Alignment = StringAlignment.Far
        objSP_Cr.LineAlignment = StringAlignment.Center

        objSp.Alignment = StringAlignment.Center
        objSp.LineAlignment = StringAlignment.Center

        Try

            ' The logo is drawn only when an image path is set. A zero width stretches it from its
            ' left offset to Col1, and a zero height falls back to 50. The image is disposed right
            ' after drawing, which releases the file that Image.FromFile keeps open.
            If ModPrintVariables.TaxInvoice_Print_Ini.Image <> String.Empty Then

                Dim OriginalImg As Drawing.Image = Image.FromFile(ModPrintVariables.TaxInvoice_Print_Ini.Image)

                objRect = New Rectangle(ModPrintVariables.TaxInvoice_Print_Ini.Image_Left, ModPrintVariables.TaxInvoice_Print_Ini.Image_Top,
                                        IIf(ModPrintVariables.TaxInvoice_Print_Ini.Image_Width <> 0, ModPrintVariables.TaxInvoice_Print_Ini.Image_Width, (Col1 - ModPrintVariables.TaxInvoice_Print_Ini.Image_Left)),
                                        IIf(ModPrintVariables.TaxInvoice_Print_Ini.Image_Height <> 0, ModPrintVariables.TaxInvoice_Print_Ini.Image_Height, 50))

                e.Graphics.DrawImage(OriginalImg, objRect)
                OriginalImg.Dispose()

            End If

            'Company Name
            CompName = ""
            ' A CompName_Top of -999 blanks the company name, but the draw call still runs at that
            ' position with an empty string.
            CompName = Prop_CompName

            If ModPrintVariables.TaxInvoice_Print_Ini.CompName_Top = -999 Then
                CompName = ""
            End If

            ' The font is bold by default, and only a bold flag of exactly 0 gives a regular face.
            ' The same rule applies to both address lines.
            objFont = New Font(ModPrintVariables.TaxInvoice_Print_Ini.CompName_Font_Name, ModPrintVariables.TaxInvoice_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If ModPrintVariables.TaxInvoice_Print_Ini.CompName_Font_Bold = 0 Then objFont = New Font(ModPrintVariables.TaxInvoice_Print_Ini.CompName_Font_Name, ModPrintVariables.TaxInvoice_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is replaced by the distance from the left offset to Col1. This value is
            ' written back into the shared settings, so later pages and later print jobs find a
            ' nonzero width and keep this first computed value.
            If ModPrintVariables.TaxInvoice_Print_Ini.CompName_Width = 0 Then ModPrintVariables.TaxInvoice_Print_Ini.CompName_Width = (Col1 - ModPrintVariables.TaxInvoice_Print_Ini.CompName_Left)
            objRect = New Rectangle(ModPrintVariables.TaxInvoice_Print_Ini.CompName_Left, ModPrintVariables.TaxInvoice_Print_Ini.CompName_Top, _
                                    ModPrintVariables.TaxInvoice_Print_Ini.CompName_Width, ModPrintVariables.TaxInvoice_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment setting counts, and case is ignored. L gives
            ' left and R gives right; anything else, including an empty setting, centres the text.
            ' The two address lines follow the same rule.
            If Mid(ModPrintVariables.TaxInvoice_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSP_Cb)
            ElseIf Mid(ModPrintVariables.TaxInvoice_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSP_Cr)
            Else
                e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSp)
            End If

            'Comp Address 2 Columns
            objFont = New Font(ModPrintVariables.TaxInvoice_Print_Ini.CompAddr1_Font_Name, ModPrintVariables.TaxInvoice_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If ModPrintVariables.TaxInvoice_Print_Ini.CompAddr1_Font_Bold = 0 Then objFont = New Font(ModPrintVariables.TaxInvoice_Print_Ini.CompAddr1_Font_Name, ModPrintVariables.TaxInvoice_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            ' CompName serves as the text buffer for every string drawn from here on, not only the
            ' company name.
            CompName = Prop_CompAddr
            If ModPrintVariables.TaxInvoice_Print_Ini.CompAddr1_Width = 0 Then ModPrintVariables.TaxInvoice_Print_Ini.CompAddr1_Width = (Col1 - ModPrintVariables.TaxInvoice_Print_Ini.CompAddr1_Left)
            objRect = New Rectangle(ModPrintVariables.TaxInvoice_Print_Ini.CompAddr1_Left, ModPrintVariables.TaxInvoice_Print_Ini.CompAddr1_Top, _
                                    ModPrintVariables.TaxInvoice_Print_Ini.CompAddr1_Width, ModPrintVariables.TaxInvoice_Print_Ini.CompAddr1_Height)
            If Mid(ModPrintVariables.TaxInvoice_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSP_Cb)
            ElseIf Mid(ModPrintVariables.TaxInvoice_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSP_Cr)
            Else
                e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSp)
            End If

            objFont = New Font(ModPrintVariables.TaxInvoice_Print_Ini.CompAddr2_Font_Name, ModPrintVariables.TaxInvoice_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If ModPrintVariables.TaxInvoice_Print_Ini.CompAddr2_Font_Bold = 0 Then objFont = New Font(ModPrintVariables.TaxInvoice_Print_Ini.CompAddr2_Font_Name, ModPrintVariables.TaxInvoice_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' The second address line joins place, city and pin with single spaces. An empty part
            ' still leaves its separating space.
            CompName = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If ModPrintVariables.TaxInvoice_Print_Ini.CompAddr2_Width = 0 Then ModPrintVariables.TaxInvoice_Print_Ini.CompAddr2_Width = (Col1 - ModPrintVariables.TaxInvoice_Print_Ini.CompAddr2_Left)
            objRect = New Rectangle(ModPrintVariables.TaxInvoice_Print_Ini.CompAddr2_Left, ModPrintVariables.TaxInvoice_Print_Ini.CompAddr2_Top, _
                                    ModPrintVariables.TaxInvoice_Print_Ini.CompAddr2_Width, ModPrintVariables.TaxInvoice_Print_Ini.CompAddr2_Height)
            If Mid(ModPrintVariables.TaxInvoice_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSP_Cb)
            ElseIf Mid(ModPrintVariables.TaxInvoice_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSP_Cr)
            Else
                e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSp)
            End If

            'Company GST
            Col2 = 0
            ' Col3 restarts from the top of the second address rectangle, so the GST line sits one
            ' row below that top whatever height the rectangle was given. GSTin and phone share
            ' one full-width rectangle: GSTin aligned left, phone aligned right.
            Col3 = objRect.Y
            objFont = New Font(PrintFont, 8, FontStyle.Regular)
            CompName = "GSTin : " & Prop_CompTin.Trim
            Col3 = Col3 + CellPadding
            objRect = New Rectangle(Col2, Col3, Col1, CellPadding)
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSP_Cb)
            CompName = "Ph " & Prop_CompPhone.Trim
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSP_Cr)

            'Tax Invoice
            Col3 = Col3 + CellPadding
            ' The title adds (Duplicate) when Prop_Duplicate is set. The two row steps after it
            ' leave a blank row before the top rule.
            CompName = "Tax Invoice"
            If Prop_Duplicate = True Then
                CompName = CompName & " (Duplicate)"
            End If
            objRect = New Rectangle(Col2, Col3, Col1, CellPadding)
            e.Graphics.DrawString(CompName, New Font("Verdana", 10, FontStyle.Bold), Brushes.Black, objRect, objSp)
            Col3 = Col3 + CellPadding

            Col3 = Col3 + CellPadding

            'Top Line
            e.Graphics.DrawLine(Pens.Gray, Col2, Col3, Col1, Col3)
            ' A black bar over the left half carries the white Customer Details caption. Its
            ' rectangle stays in objRect and is later shifted right to make the Invoice Details
            ' bar.
            objRect = New Rectangle(Col2, Col3, Col1 * 0.5, CellPadding)
            objPen.DashStyle = Drawing2D.DashStyle.Solid
            objPen.Color = Color.Black
            e.Graphics.FillRectangle(objPen.Brush, objRect)

            CompName = "Customer Details"
            e.Graphics.DrawString(CompName, objFont, Brushes.White, objRect, objSP_Cb)

            ' The customer block starts 3 units below the bar. Labels take 20% of the half width
            ' and values the other 80%: with Col1 = 700 that is a 70-unit label column and a
            ' 280-unit value column.
            Col3 = Col3 + (CellPadding + 3)
            objRect_MC_Head = (New Rectangle(Col2, Col3, Col1 * 0.5, CellPadding))

            objRect_PC_Head = (New Rectangle(objRect_MC_Head.Left, objRect_MC_Head.Top, (objRect_MC_Head.Width * 0.2), objRect_MC_Head.Height))

            CompName = "Name"
            objFont = New Font(PrintFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_PC_Head, objSP_Cb)
            ' Labels are drawn even when Dv_Cust has no row, but values only when it has one.
            ' objRect_BillNo_Head is positioned only inside these checks, and each later value row
            ' steps down from its previous position.
            If Dv_Cust.Count > 0 Then
                objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, (objRect_MC_Head.Width * 0.8), objRect_PC_Head.Height))
                CompName = Dv_Cust.Item(0).Item("Cust_Name").ToString
                objFont = New Font(PrintFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cb)
            End If

            objRect_PC_Head = (New Rectangle(objRect_PC_Head.Left, objRect_PC_Head.Top + objRect_PC_Head.Height, objRect_PC_Head.Width, objRect_PC_Head.Height))
            CompName = "Address"
            objFont = New Font(PrintFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_PC_Head, objSP_Cb)
            If Dv_Cust.Count > 0 Then
                objRect_BillNo_Head = (New Rectangle(objRect_BillNo_Head.Left, objRect_BillNo_Head.Top + objRect_BillNo_Head.Height, objRect_BillNo_Head.Width, objRect_BillNo_Head.Height))
                CompName = Dv_Cust.Item(0).Item("Cust_Address_1").ToString
                objFont = New Font(PrintFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cb)
            End If

            ' The second and third address lines take a row only when they have text, and their
            ' label cell is left blank. The block therefore grows from five rows (name, address,
            ' place, city, phone) to eight when both extra lines and a GST number are present.
            If Dv_Cust.Count > 0 Then
                If Dv_Cust.Item(0).Item("Cust_Address_2").ToString <> String.Empty Then
                    objRect_PC_Head = (New Rectangle(objRect_PC_Head.Left, objRect_PC_Head.Top + objRect_PC_Head.Height, objRect_PC_Head.Width, objRect_PC_Head.Height))
                    CompName = ""
                    objFont = New Font(PrintFont, 8, FontStyle.Regular)
                    e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_PC_Head, objSP_Cb)
                    objRect_BillNo_Head = (New Rectangle(objRect_BillNo_Head.Left, objRect_BillNo_Head.Top + objRect_BillNo_Head.Height, objRect_BillNo_Head.Width, objRect_BillNo_Head.Height))
                    CompName = Dv_Cust.Item(0).Item("Cust_Address_2").ToString
                    objFont = New Font(PrintFont, 8, FontStyle.Bold)
                    e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cb)
                End If
                If Dv_Cust.Item(0).Item("Cust_Address_3").ToString <> String.Empty Then
                    objRect_PC_Head = (New Rectangle(objRect_PC_Head.Left, objRect_PC_Head.Top + objRect_PC_Head.Height, objRect_PC_Head.Width, objRect_PC_Head.Height))
                    CompName = ""
                    objFont = New Font(PrintFont, 8, FontStyle.Regular)
                    e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_PC_Head, objSP_Cb)
                    objRect_BillNo_Head = (New Rectangle(objRect_BillNo_Head.Left, objRect_BillNo_Head.Top + objRect_BillNo_Head.Height, objRect_BillNo_Head.Width, objRect_BillNo_Head.Height))
                    CompName = Dv_Cust.Item(0).Item("Cust_Address_3").ToString
                    objFont = New Font(PrintFont, 8, FontStyle.Bold)
                    e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cb)
                End If
            End If

            ' Place, City and Phone always move the label column down one row, so the label column
            ' alone decides where the block ends.
            objRect_PC_Head = (New Rectangle(objRect_PC_Head.Left, objRect_PC_Head.Top + objRect_PC_Head.Height, objRect_PC_Head.Width, objRect_PC_Head.Height))

            CompName = "Place"

            objFont = New Font(PrintFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_PC_Head, objSP_Cb)

            If Dv_Cust.Count > 0 Then
                objRect_BillNo_Head = (New Rectangle(objRect_BillNo_Head.Left, objRect_BillNo_Head.Top + objRect_BillNo_Head.Height, objRect_BillNo_Head.Width, objRect_BillNo_Head.Height))
                CompName = Dv_Cust.Item(0).Item("Cust_Place").ToString
                objFont = New Font(PrintFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cb)
            End If

            objRect_PC_Head = (New Rectangle(objRect_PC_Head.Left, objRect_PC_Head.Top + objRect_PC_Head.Height, objRect_PC_Head.Width, objRect_PC_Head.Height))

            CompName = "City"

            objFont = New Font(PrintFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_PC_Head, objSP_Cb)

            If Dv_Cust.Count > 0 Then
                objRect_BillNo_Head = (New Rectangle(objRect_BillNo_Head.Left, objRect_BillNo_Head.Top + objRect_BillNo_Head.Height, objRect_BillNo_Head.Width, objRect_BillNo_Head.Height))
                CompName = Dv_Cust.Item(0).Item("Cust_City").ToString
                ' The pin code is appended after a comma and space only when it is non-empty.
                If Dv_Cust.Item(0).Item("Cust_PinCode").ToString <> String.Empty Then
                    CompName = CompName & ", " & Dv_Cust.Item(0).Item("Cust_PinCode").ToString
                End If

                objFont = New Font(PrintFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cb)
            End If

            objRect_PC_Head = (New Rectangle(objRect_PC_Head.Left, objRect_PC_Head.Top + objRect_PC_Head.Height, objRect_PC_Head.Width, objRect_PC_Head.Height))

            CompName = "Phone"

            objFont = New Font(PrintFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_PC_Head, objSP_Cb)

            If Dv_Cust.Count > 0 Then
                objRect_BillNo_Head = (New Rectangle(objRect_BillNo_Head.Left, objRect_BillNo_Head.Top + objRect_BillNo_Head.Height, objRect_BillNo_Head.Width, objRect_BillNo_Head.Height))
                CompName = Dv_Cust.Item(0).Item("Cust_Mobile").ToString
                objFont = New Font(PrintFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cb)
            End If

            ' The GST row is added only for a customer with a GST number.
            If Dv_Cust.Count > 0 Then
                If Dv_Cust.Item(0).Item("Cust_Gst_Number").ToString <> String.Empty Then
                    objRect_PC_Head = (New Rectangle(objRect_PC_Head.Left, objRect_PC_Head.Top + objRect_PC_Head.Height, objRect_PC_Head.Width, objRect_PC_Head.Height))
                    CompName = "Gst"
                    objFont = New Font(PrintFont, 8, FontStyle.Regular)
                    e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_PC_Head, objSP_Cb)
                    objRect_BillNo_Head = (New Rectangle(objRect_BillNo_Head.Left, objRect_BillNo_Head.Top + objRect_BillNo_Head.Height, objRect_BillNo_Head.Width, objRect_BillNo_Head.Height))
                    CompName = Dv_Cust.Item(0).Item("Cust_Gst_Number").ToString
                    objFont = New Font(PrintFont, 8, FontStyle.Bold)
                    e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cb)
                End If
            End If

            ' The item table's top rule goes 3 units below the last label row. The invoice block
            ' on the right has three rows against at least five on the left, so it always ends
            ' above this line.
            Col3 = objRect_PC_Head.Top + objRect_PC_Head.Height + 3
            ' objRect still holds the Customer Details bar here. Moving it right by its own width
            ' gives the matching bar over the right half.
            objRect = New Rectangle(objRect.Left + objRect.Width, objRect.Top, objRect.Width, objRect.Height)

            objPen.DashStyle = Drawing2D.DashStyle.Solid
            objPen.Color = Color.Black
            e.Graphics.FillRectangle(objPen.Brush, objRect)

            CompName = "Invoice Details"

            objFont = New Font(PrintFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, objFont, Brushes.White, objRect, objSP_Cr)

            ' The invoice block uses the right half with a 70/30 split. Labels are right-aligned
            ' against the 30% value column, so each label sits just left of its value.
            objRect_MC_Head = (New Rectangle(objRect_MC_Head.Left + objRect_MC_Head.Width, objRect_MC_Head.Top, objRect_MC_Head.Width, objRect_MC_Head.Height))

            objRect_PC_Head = (New Rectangle(objRect_MC_Head.Left, objRect_MC_Head.Top, objRect_MC_Head.Width * 0.7, objRect_MC_Head.Height))

            CompName = "Date"
            objFont = New Font(PrintFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
            objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, objRect_MC_Head.Width * 0.3, objRect_PC_Head.Height))
            ' The bill date is printed as day/month/year from head row 0.
            CompName = Format(Dv_Head.Item(0).Item("Bill_Date"), "dd/MM/yyyy")
            objFont = New Font(PrintFont, 8, FontStyle.Bold)
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)

            objRect_PC_Head = (New Rectangle(objRect_PC_Head.Left, objRect_PC_Head.Top + objRect_PC_Head.Height, objRect_PC_Head.Width, objRect_PC_Head.Height))
            CompName = "Number"
            objFont = New Font(PrintFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
            objRect_BillNo_Head = (New Rectangle(objRect_BillNo_Head.Left, objRect_BillNo_Head.Top + objRect_BillNo_Head.Height, objRect_BillNo_Head.Width, objRect_BillNo_Head.Height))
            CompName = Dv_Head.Item(0).Item("Bill_Ref_No").ToString
            objFont = New Font(PrintFont, 8, FontStyle.Bold)
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)

            objRect_PC_Head = (New Rectangle(objRect_PC_Head.Left, objRect_PC_Head.Top + objRect_PC_Head.Height, objRect_PC_Head.Width, objRect_PC_Head.Height))
            CompName = "Amount"
            objFont = New Font(PrintFont, 8, FontStyle.Regular)
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
            objRect_BillNo_Head = (New Rectangle(objRect_BillNo_Head.Left, objRect_BillNo_Head.Top + objRect_BillNo_Head.Height, objRect_BillNo_Head.Width, objRect_BillNo_Head.Height))
            ' Val turns the stored net amount text into a number before formatting. Val reads only
            ' the leading numeric part and gives 0 for empty text, so a missing value prints as
            ' zero.
            CompName = Format(Val(Dv_Head.Item(0).Item("Bill_Net_Amt").ToString), Format_AmtWithPaise)
            objFont = New Font(PrintFont, 8, FontStyle.Bold)
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)

            ' Column widths are fractions of Col1: Sno 0.05, HSN 0.10, product 0.25, Qty 0.08,
            ' Rate 0.08, MRP 0.08, two discount columns of 0.08 each, Gst% 0.08 and Amount 0.12.
            ' Together they sum to exactly 1.00.
            Dim Prod_Width As Double = 0, Mrp_Width As Double = 0, Item_Disc_Width As Double = 0
            Prod_Width = 0.25
            Mrp_Width = 0.08
            Item_Disc_Width = 0.08

            ' With no item discount on the bill, both discount columns drop to zero width and the
            ' product column takes their 0.16, growing to 0.41. The total still sums to 1.00.
            If Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString & String.Empty) = 0 Then
                Prod_Width = Prod_Width + Item_Disc_Width
                Prod_Width = Prod_Width + Item_Disc_Width
                Item_Disc_Width = 0
            End If

            ' An MRP setting of 0 hands its 0.08 to the product column. Only a setting of exactly
            ' 1 prints the MRP header and values, so any other nonzero value keeps an empty MRP
            ' column.
            If Val(Config_Var_Print_MRP_Bill_Value) = 0 Then
                Prod_Width = Prod_Width + Mrp_Width
                Mrp_Width = 0
            End If

            e.Graphics.DrawLine(Pens.Gray, Col2, Col3, Col1, Col3)

            ' Each rectangle starts at the right edge of the one before it, so a zero-width column
            ' just lets its neighbours touch. The item rows below rebuild this same chain with the
            ' same widths, which keeps values under their headers.
            objRect_Item_Sno_Head = (New Rectangle(Col2, Col3 + 2, Col1 * 0.05, CellPadding))
            objRect_Item_HSn_Head = (New Rectangle(objRect_Item_Sno_Head.Left + objRect_Item_Sno_Head.Width, objRect_Item_Sno_Head.Top, Col1 * 0.1, CellPadding))
            objRect_PC_Head = (New Rectangle(objRect_Item_HSn_Head.Left + objRect_Item_HSn_Head.Width, objRect_Item_HSn_Head.Top, Col1 * Prod_Width, CellPadding))
            objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, Col1 * 0.08, CellPadding))
            objRect_Item_Rate_Head = (New Rectangle(objRect_BillNo_Head.Left + objRect_BillNo_Head.Width, objRect_BillNo_Head.Top, Col1 * 0.08, CellPadding))
            objRect_Item_MRP_Head = (New Rectangle(objRect_Item_Rate_Head.Left + objRect_Item_Rate_Head.Width, objRect_Item_Rate_Head.Top, Col1 * Mrp_Width, CellPadding))
            objRect_Item_Disc_Head = (New Rectangle(objRect_Item_MRP_Head.Left + objRect_Item_MRP_Head.Width, objRect_Item_MRP_Head.Top, Col1 * Item_Disc_Width, CellPadding))
            objRect_Item_Disc_value = (New Rectangle(objRect_Item_Disc_Head.Left + objRect_Item_Disc_Head.Width, objRect_Item_Disc_Head.Top, Col1 * Item_Disc_Width, CellPadding))
            objRect_Item_Tax_Head = (New Rectangle(objRect_Item_Disc_value.Left + objRect_Item_Disc_value.Width, objRect_Item_Disc_value.Top, Col1 * 0.08, CellPadding))
            objRect_Item_Tax_value = (New Rectangle(objRect_Item_Tax_Head.Left + objRect_Item_Tax_Head.Width, objRect_Item_Tax_Head.Top, Col1 * 0.12, CellPadding))

            objFont = New Font(PrintFont, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", objFont, Brushes.Black, objRect_Item_Sno_Head, objSP_Cb)
            e.Graphics.DrawString("Hsn Code", objFont, Brushes.Black, objRect_Item_HSn_Head, objSP_Cb)
            e.Graphics.DrawString("Description", objFont, Brushes.Black, objRect_PC_Head, objSP_Cb)
            e.Graphics.DrawString("Qty", objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)
            e.Graphics.DrawString("Rate", objFont, Brushes.Black, objRect_Item_Rate_Head, objSP_Cr)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", objFont, Brushes.Black, objRect_Item_MRP_Head, objSP_Cr)
            End If

            ' The discount headers follow the same bill-level test that set the discount column
            ' widths, so they appear only when those columns have width.
            If Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString & String.Empty) <> 0 Then
                e.Graphics.DrawString("Dis%", objFont, Brushes.Black, objRect_Item_Disc_Head, objSP_Cr)
                e.Graphics.DrawString("DisAmt", objFont, Brushes.Black, objRect_Item_Disc_value, objSP_Cr)
            End If

            e.Graphics.DrawString("Gst%", objFont, Brushes.Black, objRect_Item_Tax_Head, objSP_Cr)
            e.Graphics.DrawString("Amount", objFont, Brushes.Black, objRect_Item_Tax_value, objSP_Cr)

            Col3 = Col3 + (CellPadding + 2)
            e.Graphics.DrawLine(Pens.Gray, Col2, Col3, Col1, Col3)

            ' The serial continues from the previous page, where More_Page_Sno holds the last
            ' serial printed. It is 0 before the first page of a bill only if the caller has set
            ' it so.
            BatchSno = More_Page_Sno

            ' Bill-level figures are read once per page from head row 0. Appending an empty string
            ' before Val makes a null column read as 0.
            Item_Basic_Amt_Nofratefreeitems = Val(Dv_Head.Item(0).Item("Bill_Basic_Amt").ToString & String.Empty)
            Item_Net_Amt_Nofratefreeitems = Val(Dv_Head.Item(0).Item("Bill_Net_Amt").ToString & String.Empty)

            Bill_Vat_Ftramt = Val(Dv_Head.Item(0).Item("Bill_Vat_Amt").ToString & String.Empty)
            Bill_Item_Disc_Amt = Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString & String.Empty)
            Bill_Cash_Disc1_Perc = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Perc").ToString & String.Empty)
            Bill_Cash_Disc1_Amt = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Amt").ToString & String.Empty)

            Bill_Item_Disc2_Amt = Val(Dv_Head.Item(0).Item("Bill_Item_Disc2_Amt").ToString & String.Empty)
            Bill_Cash_Disc2_Perc = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Perc").ToString & String.Empty)
            Bill_Cash_Disc2_Amt = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Amt").ToString & String.Empty)
            Bill_ExchageAmt = Val(Dv_Head.Item(0).Item("Bill_Exchange_amt").ToString & String.Empty)
            Bill_Paym_SrvChrg_Amt = Val(Dv_Head.Item(0).Item("Bill_Paym_SrvChrg_Amt").ToString & String.Empty)
            Bill_TCS_Amt = Val(Dv_Head.Item(0).Item("Bill_TCS_Amt").ToString & String.Empty)
            Bill_Packing_Amt = Val(Dv_Head.Item(0).Item("Bill_Packing_Amt").ToString & String.Empty)
            Bill_Freight_Amt = Val(Dv_Head.Item(0).Item("Bill_Freight_Amt").ToString & String.Empty)
            Bill_RoundOff_Amt = Val(Dv_Head.Item(0).Item("Bill_Round_Off_Amt").ToString & String.Empty)
            Bill_RDisc_Redeemed_Disc_Amt = Val(Dv_Head.Item(0).Item("Bill_Redeem_Dis_amt").ToString & String.Empty)
            Bill_Cash_Tender_Amt = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Tender").ToString & String.Empty)
            Bill_Cash_Return_Amt = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Return").ToString & String.Empty)

            Bill_Total_Qty = Val(Dv_Head.Item(0).Item("Bill_Total_Qty").ToString & String.Empty)

            objFont = New Font(PrintFont, 8, FontStyle.Regular)
            CellPadding = 15
            ' Cleared by the first row reached with a formula id other than 13, which makes
            ' the Total subtract the bill tax. Rows drawn on earlier pages are checked first,
            ' so it covers every row of the bill, as does the Tot Qty decimal count.
            Dim formuladiscount As Boolean = True

            ' This rescan is needed because every local starts fresh on each page call, including
            ' the formula flag and the largest decimal count. On the first page More_Page_CurRow
            ' is 0, so the loop runs no times.
            For row = 0 To More_Page_CurRow - 1
                If Val(Dv_Dtl.Item(row).Item("Bill_Void_Qty").ToString & String.Empty) = 0 Then
                    If Val(Dv_Dtl.Item(row).Item("Bill_Formula_Id").ToString & String.Empty) <> 13 Then formuladiscount = False
                    ItemCode = Val(Dv_Dtl.Item(row).Item("Bill_Item_Code").ToString & String.Empty)
                    ' A negative Find result means the item code has no match in Dv_Item, and that
                    ' row's decimals are then ignored.
                    Batch_Sno = Dv_Item.Find(ItemCode)
                    If Batch_Sno >= 0 Then
                        Item_No_Of_Dec = Val(Dv_Item.Item(Batch_Sno).Item("item_decimal").ToString & "")
                        If Item_No_Of_Dec > No_Of_Deci_Points_Qty Then No_Of_Deci_Points_Qty = Item_No_Of_Dec
                    End If
                End If
            Next

            ' Printing resumes at the first row not yet printed. A row with a nonzero void
            ' quantity gets no serial and no line.
            For row = More_Page_CurRow To Dv_Dtl.Count - 1

                If Val(Dv_Dtl.Item(row).Item("Bill_Void_Qty").ToString & String.Empty) = 0 Then

                    ItemCode = Val(Dv_Dtl.Item(row).Item("Bill_Item_Code").ToString & String.Empty)
                    Qty = Val(Dv_Dtl.Item(row).Item("Bill_Qty").ToString & String.Empty)
                    Rate = Val(Dv_Dtl.Item(row).Item("Bill_Selling").ToString & String.Empty)
                    Amount = Val(Dv_Dtl.Item(row).Item("Bill_Basic_Amt").ToString & String.Empty)
                    ItemMrpNw = Val(Dv_Dtl.Item(row).Item("Bill_Net_Amt").ToString & String.Empty)

                    LineDiscountPer = Val(Dv_Dtl.Item(row).Item("Bill_Item_Disc_Perc").ToString & String.Empty)
                    LineDiscountAmt = Val(Dv_Dtl.Item(row).Item("Bill_Item_Disc_Amt").ToString & String.Empty)
                    Item_Line_Disc = Val(Dv_Dtl.Item(row).Item("Bill_Item_Disc2_Amt").ToString & String.Empty)
                    BankCharges = Val(Dv_Dtl.Item(row).Item("Bill_Exchange_amt").ToString & String.Empty)
                    TaxPer = Val(Dv_Dtl.Item(row).Item("Bill_Vat_Perc").ToString & String.Empty)
                    Tax_Amount = Val(Dv_Dtl.Item(row).Item("Bill_Vat_Amt").ToString & String.Empty)

                    ' The batch is looked up by the row's batch code. The detail row's own MRP
                    ' stands unless the batch is found, in which case the batch MRP replaces it a
                    ' few lines below.
                    Batch_Sno = Dv_Batch.Find(Val(Dv_Dtl.Item(row).Item("Bill_Batch_Code").ToString & String.Empty))
                    Item_MRP = Val(Dv_Dtl.Item(row).Item("Bill_MRP").ToString & String.Empty)

                    ' For any formula id other than 13, the stored basic amount includes tax,
                    ' so the tax is taken back out of both the amount and the rate. Example:
                    ' amount 118, tax 18, qty 2 gives rate 50.00 and amount 100.00. A line with
                    ' Qty 0, such as a free-only line, keeps the Bill_Selling rate.
                    If Val(Dv_Dtl.Item(row).Item("Bill_Formula_Id").ToString & String.Empty) <> 13 Then
                        formuladiscount = False
                        If Qty <> 0 Then Rate = (Amount - Tax_Amount) / Qty
                        Amount = Amount - Tax_Amount
                    End If

                    If Batch_Sno >= 0 Then
                        Item_MRP = Val(Dv_Batch.Item(Batch_Sno).Item("Batch_Mrp") & "")
                    End If

                    ' When the item code is found, the item data replaces the detail row's item
                    ' name and supplies the HSN code, decimal count and optional regional short
                    ' name. A missing item prints the detail name in upper case, a blank HSN and a
                    ' whole-number quantity.
                    Batch_Sno = Dv_Item.Find(ItemCode)
                    Str_Product = Trim(Dv_Dtl.Item(row).Item("Bill_Item_Name").ToString & "").ToUpper
                    Str_Hsn = ""
                    Item_No_Of_Dec = 0
                    Str_LngName = String.Empty

                    If Batch_Sno >= 0 Then
                        Str_Product = Trim(Dv_Item.Item(Batch_Sno).Item("item_name").ToString & "").ToUpper
                        Str_Hsn = Trim(Dv_Item.Item(Batch_Sno).Item("Item_Gst_HSN").ToString & "").ToUpper
                        Item_No_Of_Dec = Val(Dv_Item.Item(Batch_Sno).Item("item_decimal").ToString & "")
                        ' The regional short name is used only when three things hold: the item ID
                        ' is not "0", a regional language font name is set, and the short name is
                        ' non-empty. And evaluates every operand, so all three lookups run each
                        ' time.
                        If Trim(Dv_Item.Item(Batch_Sno).Item("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item.Item(Batch_Sno).Item("item_lngShort_Name").ToString & "") <> "" Then
                            Str_LngName = Trim(Dv_Item.Item(Batch_Sno).Item("item_lngShort_Name").ToString & "")
                        End If
                    End If

                    ' The serial goes up before the space check. If the row does not fit,
                    ' More_Page_Sno is set to BatchSno - 1, so this row gets the same serial on
                    ' the next page.
                    BatchSno = BatchSno + 1
                    ' The quantity uses the item's own decimal count: 3 gives the format "#0.000",
                    ' so 2.5 prints as 2.500, and 0 gives "#0". IIf evaluates both branches, so
                    ' the padded format string is built even when it is not used.
                    Str_Qty = Format(Qty, IIf(Item_No_Of_Dec = 0, "#0", "#0" & "." & New String("0"c, Item_No_Of_Dec)))

                    ' Keeps the most decimals seen on the bill for the Tot Qty figure.
                    If Item_No_Of_Dec > No_Of_Deci_Points_Qty Then
                        No_Of_Deci_Points_Qty = Item_No_Of_Dec
                    End If

                    ' Each row's position comes from the previous row's product cell, or from the
                    ' header cell for the first item. That puts consecutive rows 19 units apart: 2
                    ' below the previous cell, 2 more above the new one, plus the 15-unit cell.
                    Col3 = objRect_PC_Head.Top + objRect_PC_Head.Height + 2

                    ' A row is drawn only while Col3 is above MaxHeight - 255 (17 rows of 15),
                    ' which keeps rows clear of the footer starting at MaxHeight - 240. With
                    ' MaxHeight 1169, rows stop once Col3 reaches 914.
                    If Col3 < (MaxHeight - (CellPadding * 17)) Then

                        objRect_Item_Sno_Head = (New Rectangle(Col2, Col3 + 2, Col1 * 0.05, CellPadding))
                        objRect_Item_HSn_Head = (New Rectangle(objRect_Item_Sno_Head.Left + objRect_Item_Sno_Head.Width, objRect_Item_Sno_Head.Top, Col1 * 0.1, CellPadding))
                        objRect_PC_Head = (New Rectangle(objRect_Item_HSn_Head.Left + objRect_Item_HSn_Head.Width, objRect_Item_HSn_Head.Top, Col1 * Prod_Width, CellPadding))
                        objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, Col1 * 0.08, CellPadding))
                        objRect_Item_Rate_Head = (New Rectangle(objRect_BillNo_Head.Left + objRect_BillNo_Head.Width, objRect_BillNo_Head.Top, Col1 * 0.08, CellPadding))
                        objRect_Item_MRP_Head = (New Rectangle(objRect_Item_Rate_Head.Left + objRect_Item_Rate_Head.Width, objRect_Item_Rate_Head.Top, Col1 * Mrp_Width, CellPadding))
                        objRect_Item_Disc_Head = (New Rectangle(objRect_Item_MRP_Head.Left + objRect_Item_MRP_Head.Width, objRect_Item_MRP_Head.Top, Col1 * Item_Disc_Width, CellPadding))
                        objRect_Item_Disc_value = (New Rectangle(objRect_Item_Disc_Head.Left + objRect_Item_Disc_Head.Width, objRect_Item_Disc_Head.Top, Col1 * Item_Disc_Width, CellPadding))
                        objRect_Item_Tax_Head = (New Rectangle(objRect_Item_Disc_value.Left + objRect_Item_Disc_value.Width, objRect_Item_Disc_value.Top, Col1 * 0.08, CellPadding))
                        objRect_Item_Tax_value = (New Rectangle(objRect_Item_Tax_Head.Left + objRect_Item_Tax_Head.Width, objRect_Item_Tax_Head.Top, Col1 * 0.12, CellPadding))

                        e.Graphics.DrawString(CStr(BatchSno), objFont, Brushes.Black, objRect_Item_Sno_Head, objSP_Cb)
                        e.Graphics.DrawString(Str_Hsn, objFont, Brushes.Black, objRect_Item_HSn_Head, objSP_Cb)
                        ' The regional font is built per row from the regional language name, the
                        ' size from Sales_Print_Ini and the current style. The Using block
                        ' disposes it at its end.
                        If Str_LngName <> "" Then
                            Using LngFont As New Font(Prop_Regional_Langauge, ModPrintVariables.Sales_Print_Ini.Language_Font_Size, objFont.Style)
                                e.Graphics.DrawString(Str_LngName, LngFont, Brushes.Black, objRect_PC_Head, objSP_Cb)
                            End Using
                        Else
                            e.Graphics.DrawString(Str_Product, objFont, Brushes.Black, objRect_PC_Head, objSP_Cb)
                        End If

                        e.Graphics.DrawString(Format(Rate, Format_AmtWithPaise), objFont, Brushes.Black, objRect_Item_Rate_Head, objSP_Cr)

                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                            e.Graphics.DrawString(Format(Item_MRP, Format_AmtWithPaise), objFont, Brushes.Black, objRect_Item_MRP_Head, objSP_Cr)
                        End If

                        e.Graphics.DrawString(Str_Qty, objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)

                        ' The discount percentage, discount amount and tax percentage cells stay
                        ' blank for zero values. The amount is always printed, with the formula
                        ' adjustment above already applied.
                        If Val(LineDiscountPer) <> 0 Then
                            e.Graphics.DrawString(Format(LineDiscountPer, Format_AmtWithPaise), objFont, Brushes.Black, objRect_Item_Disc_Head, objSP_Cr)
                        End If

                        If Val(LineDiscountAmt) <> 0 Then
                            e.Graphics.DrawString(Format(LineDiscountAmt, Format_AmtWithPaise), objFont, Brushes.Black, objRect_Item_Disc_value, objSP_Cr)
                        End If

                        If Val(TaxPer) <> 0 Then
                            e.Graphics.DrawString(Format(TaxPer, Format_AmtWithPaise), objFont, Brushes.Black, objRect_Item_Tax_Head, objSP_Cr)
                        End If
                        e.Graphics.DrawString(Format(Amount, Format_AmtWithPaise), objFont, Brushes.Black, objRect_Item_Tax_value, objSP_Cr)

                    Else
                        'Handle not enough room left for another line
                        e.Graphics.DrawLine(Pens.Gray, Col2, MaxHeight - (CellPadding * 16), Col1, MaxHeight - (CellPadding * 16))
                        Col3 = MaxHeight - (CellPadding * 2)
                        objRect = New Rectangle(Col2, Col3, Col1, CellPadding)
                        CompName = "Continue ..."
                        e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSP_Cr)

                        ' Saving row rather than row + 1 makes the next page start with this
                        ' unprinted row. Exit Sub skips the note and footer, which only the last
                        ' page gets.
                        e.HasMorePages = True
                        More_Page_CurRow = row
                        More_Page_Sno = BatchSno - 1
                        Exit Sub
                    End If

                End If

            Next

            ' The note prints only when the first note row has text and two more rows still fit
            ' above MaxHeight - 255. It goes 10 units below Col3 in a 12-point bold font, after a
            ' 20-unit blank leading cell, in a rectangle two rows tall.
            If Dv_Note.Count > 0 AndAlso Dv_Note.Item(0).Item("Bill_Note").ToString <> String.Empty Then
                If (Col3 + CellPadding * 2) < (MaxHeight - (CellPadding * 17)) Then
                    If Dv_Note.Item(0).Item("Bill_Note").ToString <> String.Empty Then

                        Col3 = Col3 + 10
                        objRect = (New Rectangle(Col2, Col3, Col1, CellPadding * 2))
                        objPen.Color = Color.Gray

                        objRect_PC_Head = (New Rectangle(Col2, Col3, 20, CellPadding * 2))
                        objRect_Item_Rate_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, Col1 - objRect_PC_Head.Width, CellPadding * 2))

                        CompName = ""
                        objFont = New Font(PrintFont, 10, FontStyle.Bold)
                        objPen.Color = Color.Gray

                        e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_PC_Head, objSP_Cb)
                        CompName = Dv_Note.Item(0).Item("Bill_Note").ToString
                        objFont = New Font(PrintFont, 12, FontStyle.Bold)
                        e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_Item_Rate_Head, objSP_Cb)
                        objFont = New Font(PrintFont, 8, FontStyle.Regular)
                    End If
                    Col3 = (objRect.Top + objRect.Height)
                Else
                    ' When the note does not fit, the page ends as in the row overflow case. After
                    ' a completed loop row equals Dv_Dtl.Count, so the next page prints no rows,
                    ' rescans them all for the flag and decimals, and tries the note again just
                    ' below the table header.
                    e.Graphics.DrawLine(Pens.Gray, Col2, MaxHeight - (CellPadding * 16), Col1, MaxHeight - (CellPadding * 16))
                    Col3 = MaxHeight - (CellPadding * 2)
                    objRect = New Rectangle(Col2, Col3, Col1, CellPadding)
                    CompName = "Continue ..."
                    e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSP_Cr)

                    e.HasMorePages = True
                    More_Page_CurRow = row
                    More_Page_Sno = BatchSno - 1
                    Exit Sub
                End If
            End If

            ' After a completed loop row equals Dv_Dtl.Count, so the test below passes. The saved
            ' row goes back to 0 for the next job, and the document ends with this page.
            More_Page_CurRow = row

            If row >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If

            'Print Footer
            e.Graphics.DrawLine(Pens.Gray, Col2, MaxHeight - (CellPadding * 16), Col1, MaxHeight - (CellPadding * 16))

            'Tax Details
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then

                    objRect = (New Rectangle(Col2, MaxHeight - (CellPadding * 16), Col1 * 0.7, CellPadding))

                    Col3 = objRect.Top

                    objRect_PC_Head = (New Rectangle(objRect.Left, Col3, objRect.Width * 0.15, CellPadding))
                    objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, Col3, objRect.Width * 0.27, CellPadding))
                    objRect_Item_Rate_Head = (New Rectangle(objRect_BillNo_Head.Left + objRect_BillNo_Head.Width, Col3, objRect.Width * 0.15, CellPadding))
                    objRect_Item_MRP_Head = (New Rectangle(objRect_Item_Rate_Head.Left + objRect_Item_Rate_Head.Width, Col3, Col1 * 0.15, CellPadding))
                    objRect_Item_Tax_value = (New Rectangle(objRect_Item_MRP_Head.Left + objRect_Item_MRP_Head.Width, Col3, Col1 * 0.15, CellPadding))

                    objFont = New Font(PrintFont, 8, FontStyle.Bold)

                    e.Graphics.DrawString("Tax%", objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
                    e.Graphics.DrawString("Amt", objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)
                    e.Graphics.DrawString("Gst", objFont, Brushes.Black, objRect_Item_Rate_Head, objSP_Cr)

                    ' Bill types 2, 5, 6 and 7 get a single IGst column holding the whole tax
                    ' amount. Any other type gets separate SGst and CGst columns.
                    If Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 5 Or _
                       Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 7 Then

                        e.Graphics.DrawString("IGst", objFont, Brushes.Black, objRect_Item_MRP_Head, objSP_Cr)
                    Else
                        e.Graphics.DrawString("SGst", objFont, Brushes.Black, objRect_Item_MRP_Head, objSP_Cr)
                        e.Graphics.DrawString("CGst", objFont, Brushes.Black, objRect_Item_Tax_value, objSP_Cr)
                    End If

                    objFont = New Font(PrintFont, 8, FontStyle.Regular)
                    Col3 = Col3 + CellPadding

                    For row = 0 To Dv_TaxSum.Count - 1
                        objRect_PC_Head = (New Rectangle(objRect.Left, Col3, objRect.Width * 0.15, CellPadding))
                        objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, Col3, objRect.Width * 0.27, CellPadding))
                        objRect_Item_Rate_Head = (New Rectangle(objRect_BillNo_Head.Left + objRect_BillNo_Head.Width, Col3, objRect.Width * 0.15, CellPadding))
                        objRect_Item_MRP_Head = (New Rectangle(objRect_Item_Rate_Head.Left + objRect_Item_Rate_Head.Width, Col3, Col1 * 0.15, CellPadding))
                        objRect_Item_Tax_value = (New Rectangle(objRect_Item_MRP_Head.Left + objRect_Item_MRP_Head.Width, Col3, Col1 * 0.15, CellPadding))

                        ' The tax percentage is always shown with two decimals, whatever
                        ' Format_AmtWithPaise holds.
                        CompName = Format(Val(Dv_TaxSum.Item(row).Item("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
                        ' Amt is the taxable value: net amount less TCS, packing, freight and tax.
                        ' Example: net 1180.00 with tax 180.00 and no other charges gives 1000.00.
                        CompName = Format(Val(Dv_TaxSum.Item(row).Item("Bill_Net_Amt") & "") - Val(Dv_TaxSum.Item(row).Item("Bill_TCS_Amt") & "") - Val(Dv_TaxSum.Item(row).Item("Bill_Packing_Amt") & "") - Val(Dv_TaxSum.Item(row).Item("Bill_Freight_Amt") & "") - Val(Dv_TaxSum.Item(row).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)
                        CompName = Format(Val(Dv_TaxSum.Item(row).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_Item_Rate_Head, objSP_Cr)
                        If Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 5 Or _
                           Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 7 Then

                            CompName = Format(Val(Dv_TaxSum.Item(row).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_Item_MRP_Head, objSP_Cr)
                        Else
                            ' The SGst and CGst figures are read from their own stored columns,
                            ' not worked out by halving the tax.
                            CompName = Format(Val(Dv_TaxSum.Item(row).Item("bill_sgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_Item_MRP_Head, objSP_Cr)
                            CompName = Format(Val(Dv_TaxSum.Item(row).Item("bill_cgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect_Item_Tax_value, objSP_Cr)
                        End If

                        Col3 = Col3 + CellPadding
                    Next
                End If
            End If

            ' Only when the summary setting is exactly 0 does the total quantity print on the
            ' first footer row instead. Any value other than 0 or 1 prints neither.
            If Prop_Print_Tax_Summary = 0 Then
                Col3 = (MaxHeight - (CellPadding * 16))

                objRect_Item_Sno_Head = (New Rectangle(Col2, Col3, Col1 * 0.05, CellPadding))
                objRect_PC_Head = (New Rectangle(objRect_Item_Sno_Head.Left + objRect_Item_Sno_Head.Width, objRect_Item_Sno_Head.Top, Col1 * 0.35, CellPadding))
                objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, Col1 * 0.08, CellPadding))
                e.Graphics.DrawString("Tot Qty :", objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Bold)
                ' Uses the widest decimal count among rows of the whole bill, so the format
                ' is "#0.00" if any row had 2 decimals.
                e.Graphics.DrawString(Format(Bill_Total_Qty, IIf(No_Of_Deci_Points_Qty = 0, "#0", "#0" & "." & New String("0"c, No_Of_Deci_Points_Qty))), objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Regular)
            End If

            ' The totals column is the right 30% of the width, split into a right-aligned label
            ' half and a value half. It starts at the footer top, level with the summary header
            ' row.
            objRect_MC_Head = (New Rectangle(Col1 * 0.7, MaxHeight - CellPadding * 16, Col1 * 0.3, CellPadding))
            objRect_PC_Head = (New Rectangle(objRect_MC_Head.Left, objRect_MC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
            objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
            e.Graphics.DrawString("Total :", objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
            objFont = New Font(PrintFont, 8, FontStyle.Bold)

            ' Example: a bill basic amount of 1180.00 with 180.00 bill tax prints 1000.00 when any
            ' row used a formula other than 13, and 1180.00 when every row used 13.
            If formuladiscount = False Then Item_Basic_Amt_Nofratefreeitems = Item_Basic_Amt_Nofratefreeitems - Bill_Vat_Ftramt

            e.Graphics.DrawString(Format(Item_Basic_Amt_Nofratefreeitems, Format_AmtWithPaise), objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)
            objFont = New Font(PrintFont, 8, FontStyle.Regular)
            ' MaxCountChk starts at 7 and drops by one for each optional row printed below. It is
            ' later used to place the amount in words so that it stays put however many optional
            ' rows appear.
            Dim MaxCountChk As Integer
            MaxCountChk = 7

            ' Each optional row appears only for a nonzero amount and goes one row below the
            ' previous totals row. The order of these blocks is the printed order: TCS, packing,
            ' freight, item discount, I.Off discount, cash discount, offer discount, then loyalty
            ' discount.
            If Val(Bill_TCS_Amt) <> 0 Then
                MaxCountChk = MaxCountChk - 1
                objRect_MC_Head = (New Rectangle(Col1 * 0.7, objRect_MC_Head.Top + objRect_MC_Head.Height, Col1 * 0.3, CellPadding))
                objRect_PC_Head = (New Rectangle(objRect_MC_Head.Left, objRect_MC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
                objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
                e.Graphics.DrawString("(+) TCS :", objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_TCS_Amt, Format_AmtWithPaise), objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Regular)
            End If

            If Val(Bill_Packing_Amt) <> 0 Then
                MaxCountChk = MaxCountChk - 1
                objRect_MC_Head = (New Rectangle(Col1 * 0.7, objRect_MC_Head.Top + objRect_MC_Head.Height, Col1 * 0.3, CellPadding))
                objRect_PC_Head = (New Rectangle(objRect_MC_Head.Left, objRect_MC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
                objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
                e.Graphics.DrawString("(+) Packing  :", objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Packing_Amt, Format_AmtWithPaise), objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Regular)
            End If

            If Val(Bill_Freight_Amt) <> 0 Then
                MaxCountChk = MaxCountChk - 1
                objRect_MC_Head = (New Rectangle(Col1 * 0.7, objRect_MC_Head.Top + objRect_MC_Head.Height, Col1 * 0.3, CellPadding))
                objRect_PC_Head = (New Rectangle(objRect_MC_Head.Left, objRect_MC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
                objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
                e.Graphics.DrawString("(+) Freight  :", objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Freight_Amt, Format_AmtWithPaise), objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Regular)
            End If

            If Val(Bill_Item_Disc_Amt) <> 0 Then
                MaxCountChk = MaxCountChk - 1
                objRect_MC_Head = (New Rectangle(Col1 * 0.7, objRect_MC_Head.Top + objRect_MC_Head.Height, Col1 * 0.3, CellPadding))
                objRect_PC_Head = (New Rectangle(objRect_MC_Head.Left, objRect_MC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
                objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
                e.Graphics.DrawString("(-) Item Dis :", objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Item_Disc_Amt, Format_AmtWithPaise), objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Regular)
            End If

            If Val(Bill_Item_Disc2_Amt) <> 0 Then
                MaxCountChk = MaxCountChk - 1
                objRect_MC_Head = (New Rectangle(Col1 * 0.7, objRect_MC_Head.Top + objRect_MC_Head.Height, Col1 * 0.3, CellPadding))
                objRect_PC_Head = (New Rectangle(objRect_MC_Head.Left, objRect_MC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
                objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
                e.Graphics.DrawString("(-) I.Off Dis:", objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Item_Disc2_Amt, Format_AmtWithPaise), objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Regular)
            End If

            If Val(Bill_Cash_Disc1_Amt) <> 0 Then
                MaxCountChk = MaxCountChk - 1
                objRect_MC_Head = (New Rectangle(Col1 * 0.7, objRect_MC_Head.Top + objRect_MC_Head.Height, Col1 * 0.3, CellPadding))
                objRect_PC_Head = (New Rectangle(objRect_MC_Head.Left, objRect_MC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
                objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
                e.Graphics.DrawString("(-) Cash Dis :", objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Cash_Disc1_Amt, Format_AmtWithPaise), objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Regular)
            End If

            If Val(Bill_Cash_Disc2_Amt) <> 0 Then
                MaxCountChk = MaxCountChk - 1
                objRect_MC_Head = (New Rectangle(Col1 * 0.7, objRect_MC_Head.Top + objRect_MC_Head.Height, Col1 * 0.3, CellPadding))
                objRect_PC_Head = (New Rectangle(objRect_MC_Head.Left, objRect_MC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
                objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
                e.Graphics.DrawString("(-) Offr Dis :", objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Cash_Disc2_Amt, Format_AmtWithPaise), objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Regular)
            End If

            If Val(Bill_RDisc_Redeemed_Disc_Amt) <> 0 Then
                MaxCountChk = MaxCountChk - 1
                objRect_MC_Head = (New Rectangle(Col1 * 0.7, objRect_MC_Head.Top + objRect_MC_Head.Height, Col1 * 0.3, CellPadding))
                objRect_PC_Head = (New Rectangle(objRect_MC_Head.Left, objRect_MC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
                objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
                e.Graphics.DrawString("(-) Loya Dis :", objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_RDisc_Redeemed_Disc_Amt, Format_AmtWithPaise), objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)
                objFont = New Font(PrintFont, 8, FontStyle.Regular)
            End If

            ' The tax row always prints, showing the bill tax from the head row. It is labelled
            ' IGst for bill types 2, 5, 6 and 7 and Gst otherwise.
            objRect_MC_Head = (New Rectangle(Col1 * 0.7, objRect_MC_Head.Top + objRect_MC_Head.Height, Col1 * 0.3, CellPadding))
            objRect_PC_Head = (New Rectangle(objRect_MC_Head.Left, objRect_MC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
            objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
            If Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 5 Or _
               Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 7 Then
                e.Graphics.DrawString("IGst :", objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
            Else
                e.Graphics.DrawString("Gst :", objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
            End If

            objFont = New Font(PrintFont, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bill_Vat_Ftramt, Format_AmtWithPaise), objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)
            objFont = New Font(PrintFont, 8, FontStyle.Regular)

            ' Round Off always prints, even when zero.
            objRect_MC_Head = (New Rectangle(Col1 * 0.7, objRect_MC_Head.Top + objRect_MC_Head.Height, Col1 * 0.3, CellPadding))
            objRect_PC_Head = (New Rectangle(objRect_MC_Head.Left, objRect_MC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
            objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
            e.Graphics.DrawString("Round Off :", objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
            objFont = New Font(PrintFont, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bill_RoundOff_Amt, Format_AmtWithPaise), objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)
            objFont = New Font(PrintFont, 8, FontStyle.Regular)

            'Net Amount
            Dim objSCR As New Cls_Amount_2_Words
            ' The words go on the left at the Round Off row's top plus MaxCountChk rows. With k
            ' optional rows, Round Off sits at footer top + 15(2 + k) and MaxCountChk is 7 - k, so
            ' the words always land at footer top + 135 (MaxHeight - 105), two rows tall, ending
            ' at the rule drawn at MaxHeight - 75.
            objRect_Item_Rate_Head = (New Rectangle(Col2, objRect_MC_Head.Top + objRect_MC_Head.Height * MaxCountChk, Col1 * 0.7, CellPadding * 2))
            e.Graphics.DrawString(objSCR.ConvertNumberToWords(CStr(Item_Net_Amt_Nofratefreeitems), False), objFont, Brushes.Black, objRect_Item_Rate_Head, objSP_Cb)

            ' Net Amount follows Round Off, and its value is drawn in 10-point bold. It is the
            ' head net amount that was also spelled out in words and shown in the invoice block.
            objRect_MC_Head = (New Rectangle(Col1 * 0.7, objRect_MC_Head.Top + objRect_MC_Head.Height, Col1 * 0.3, CellPadding))
            objRect_PC_Head = (New Rectangle(objRect_MC_Head.Left, objRect_MC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
            objRect_BillNo_Head = (New Rectangle(objRect_PC_Head.Left + objRect_PC_Head.Width, objRect_PC_Head.Top, objRect_MC_Head.Width * 0.5, CellPadding))
            e.Graphics.DrawString("Net Amount :", objFont, Brushes.Black, objRect_PC_Head, objSP_Cr)
            objFont = New Font(PrintFont, 10, FontStyle.Bold)
            e.Graphics.DrawString(Format(Item_Net_Amt_Nofratefreeitems, Format_AmtWithPaise), objFont, Brushes.Black, objRect_BillNo_Head, objSP_Cr)
            objFont = New Font(PrintFont, 8, FontStyle.Regular)

            ' The message area is fixed at MaxHeight - 75. It holds three configured lines from
            ' Sales_Print_Ini, 15 units apart.
            Col3 = MaxHeight - (CellPadding * 5)
            e.Graphics.DrawLine(Pens.Gray, Col2, Col3, Col1, Col3)

            objRect = (New Rectangle(Col2, Col3, Col1, CellPadding))

            'Footer Msg
            CompName = ModPrintVariables.Sales_Print_Ini.Message_1
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSP_Cb)
            Col3 = Col3 + CellPadding
            objRect = (New Rectangle(Col2, Col3, Col1, CellPadding))

            CompName = ModPrintVariables.Sales_Print_Ini.Message_2
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSP_Cb)
            Col3 = Col3 + CellPadding

            objRect = (New Rectangle(Col2, Col3, Col1, CellPadding))
            CompName = ModPrintVariables.Sales_Print_Ini.Message_3
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSP_Cb)

            'Auth Signature
            CompName = "Authorised Signatory"
            ' Authorised Signatory shares the third message line's rectangle, right-aligned.
            e.Graphics.DrawString(CompName, objFont, Brushes.Black, objRect, objSP_Cr)

            ' The loop runs Bottom_Skip + 1 times and adds one row each pass. With Bottom_Skip 2,
            ' Col3 moves from MaxHeight - 45 to MaxHeight; a negative value runs it no times.
            For formoveuporleft As Integer = 0 To ModPrintVariables.TaxInvoice_Print_Ini.Bottom_Skip
                Col3 = Col3 + CellPadding
            Next
            e.Graphics.DrawString("", objFont, Brushes.Black, Col2, Col3)

            ' PC_Height is set one row below the final position, so it includes the bottom skip.
            PC_Height = Col3 + CellPadding

        Catch ex As Exception
            ' Any error, such as a missing head row, column or image file, is reported through
            ' ShowErrorMsg and stops drawing for this page. HasMorePages keeps whatever value it
            ' had when the error occurred.
            Call ShowErrorMsg("Printing", "Print_PrintPage_TaxInvoice_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        Finally

        End Try
    End Sub

End Class
