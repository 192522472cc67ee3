' Draws one page of a GST tax invoice for a sale on a PrintDocument, either on a full sheet or, in
' cut-sheet mode, on half of it. Each call repaints the company header, the customer block on the
' left and the invoice block on the right, then prints detail rows from Dv_Dtl starting at
' More_Page_CurRow. When the next line or the bill note would reach the footer band, it writes
' "Continue ...", sets HasMorePages and saves the resume row and serial in More_Page_CurRow and
' More_Page_Sno, with any unfinished line held in the More_Page_Tot_* fields. Only the page that
' finishes the rows draws the tax summary, totals, amount in words, footer messages and signature,
' and it resets More_Page_CurRow to 0. Layout comes from Sales_Print_Ini and the Prop_* and
' Config_Var_* settings; bill data comes from the Dv_* views, which must be filled before printing
' starts.
Imports System.Drawing.Printing

Partial Public Class Cls_Print
    ''' <summary>
    ''' Handles one PrintPage event of the job. FoterHead carries the running y from block to block,
    ''' while each block keeps its own rectangles that step down by their own height.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_35(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        ' The cast to PrintDocument happens before the Try, so a sender of another type throws out
        ' of the handler instead of reaching ShowErrorMsg in the Catch.
        Dim LandScapeMode As Boolean = DirectCast(sender, PrintDocument).DefaultPageSettings.Landscape()
        Try
            Dim Prn_StrVal As String = String.Empty
            Dim RowCntr As Integer = 0
            Dim Tot_Words As String = ""
            Dim Tot_FreeWords As String = ""
            Dim Amount As Double = 0
            Dim Net_Amount As Double = 0
            Dim CntrNo As Integer = 0
            Dim SlNo As Integer = 0
            Dim FontGot As Integer = 0
            Dim FntStyle As FontStyle = FontStyle.Regular
            Dim S As Integer
            Dim PrevItemNo As String = "", NxtItemNo As String = ""
            Dim PrevSelling As String = "", NxtSelling As Double = 0
            Dim i = 0, CrntPage As Integer
            Dim DefaultFontName As String = "Verdana"
            Dim DefaultFontSize As Integer = 8
            Dim DefaultFontBold As Boolean = False
            Dim lHead As Integer = 0
            Dim FoterHead As Integer = 0
            Dim FoterRow As Integer = 0
            Dim Foterbillno As Integer = 0
            Dim Foterdate As Integer = 0
            ' Det_No is the height of one text row; the footer separator sits Det_No × (11 +
            ' lHead) above Print_Height and most vertical steps are multiples of it.
            Dim Det_No As Integer = 15
            Dim Item_Index As Integer
            Dim Uom_Index As Integer
            Dim ItemNo As Long
            Dim ItemName As String, ItemHSN As String, ItemRegionalLanguage As String, ItemUomDes As String
            Dim ItemDecimal As Integer, ItemUom As Integer
            Dim ItemQty As Double, ItemFreeQty As Double, ItemSelling As Double, ItemMast_M_Selling As Double, ItemUomW As Double
            Dim ItemBasic_Amt As Double, ItemNet_Amt As Double, ItemDisPerc As Double, ItemDis_Amt As Double, Item_Disc2_Amt As Double
            Dim Item_Exchange_Dis_Amt As Double, ItemVatPerc As Double, ItemVat_Amt As Double
            Dim Itemnote As String, Itemnote_Count As Integer
            Dim Serial_Imei As String, Serial_Battery As String, Serial_Charger As String, Serial_SerialNo As String
            Dim Ident_Disc As Double, Cash_Disc1_Perc As Double, Cash_Disc1 As Double, Ident_Disc2 As Double, Cash_Disc2_Perc As Double, Cash_Disc2 As Double
            Dim Exchg_Disc As Double, Pay_SrvChrg As Double, Pay_TCS As Double, Pack_Chg As Double, Freight As Double, Oth_Cess As Double
            Dim Round_off As Double, Loy_Disc As Double, Cash_Tender As Double, Cash_Return As Double, Tot_Qty As Double
            Dim bCut_Half As Double = 1
            ' Cut-sheet mode scales to half a sheet: in portrait it halves the page height, in
            ' landscape it halves the printable width and leaves the height alone.
            If Prop_Print_A4Cut_Sheet = True Then bCut_Half = 0.5
            ' Portrait height is the full paper height rather than the margin height; CInt rounds
            ' halves to even, so an A4 height of 1169 in cut-sheet mode gives 584.5 and is stored
            ' as 584.
            Dim Print_Height As Integer = CInt(DirectCast(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * bCut_Half)
            ' Columns and full-width rows are laid out as fractions of this width, starting at x =
            ' CntrNo, which stays 0 throughout.
            Dim A4_Print_Width As Integer = e.MarginBounds.Width
            If LandScapeMode = True Then
                A4_Print_Width = CInt(e.MarginBounds.Width * bCut_Half)
                ' Landscape takes its height from MarginBounds, so here the top and bottom margins
                ' reduce the usable height, unlike portrait.
                Print_Height = e.MarginBounds.Height
            End If

            ' Working copies for the bill-number font overrides, kept apart so the Verdana 8
            ' regular defaults remain the fallbacks when an override setting is blank or zero.
            Dim _DefaultFontName As String = DefaultFontName
            Dim _DefaultFontSize As Integer = DefaultFontSize
            Dim _DefaultFontBold As Boolean = DefaultFontBold

            ' The three formats all centre text vertically in its rectangle and differ only in
            ' horizontal alignment: StFormat left, RightFormat right, MidFormat centred.
            Dim StFormat As New StringFormat
            StFormat.Alignment = StringAlignment.Near
            StFormat.LineAlignment = StringAlignment.Center

            Dim RightFormat As New StringFormat
            RightFormat.Alignment = StringAlignment.Far
            RightFormat.LineAlignment = StringAlignment.Center

            Dim MidFormat As New StringFormat
            MidFormat.Alignment = StringAlignment.Center
            MidFormat.LineAlignment = StringAlignment.Center

            ' RectCompName is reused for the logo, the company name and the bill note rectangle.
            Dim RectCompName As New Rectangle
            ' Pen_Gray is used for the brush of its current colour when filling the black header
            ' bars, so its Color is set just before each fill.
            Dim Pen_Gray As New Pen(Color.Gray, 1)

            Dim RectCompAddr1 As New Rectangle
            Dim RectCompAddr2 As New Rectangle
            Dim RectCompEmail As New Rectangle
            Dim RectTden As New Rectangle
            Dim RectTin As New Rectangle
            Dim RectCellNo As New Rectangle

            Dim Rect_Cust_Head As New Rectangle
            Dim Rect_Cust_Det As New Rectangle
            Dim Rect_Cust_Det_Value As New Rectangle

            Dim Rect_Inv_Head As New Rectangle
            Dim Rect_Inv_Det As New Rectangle
            Dim Rect_Inv_Det_Value As New Rectangle

            Dim Rect_Sno As New Rectangle
            Dim Rect_Name As New Rectangle
            Dim Rect_Qty As New Rectangle
            Dim Rect_Free As New Rectangle
            Dim Rect_Mrp As New Rectangle
            Dim Rect_Rate As New Rectangle
            Dim Rect_Dis As New Rectangle
            Dim Rect_Vat As New Rectangle
            Dim Rect_Amt As New Rectangle
            Dim Rect_Hsn As New Rectangle


            Dim StrUnit As String

            ' lHead counts the non-blank footer messages; each one lifts the whole footer band by
            ' one Det_No row. Example: a cut-sheet page of 584 with no messages puts the footer
            ' separator at 584 − 15 × 11 = 419, and two messages move it to 389.
            If Sales_Print_Ini.Message_1.Trim <> "" Then lHead = lHead + 1
            If Sales_Print_Ini.Message_2.Trim <> "" Then lHead = lHead + 1
            If Sales_Print_Ini.Message_3.Trim <> "" Then lHead = lHead + 1
            If Sales_Print_Ini.Message_4.Trim <> "" Then lHead = lHead + 1
            If Sales_Print_Ini.Message_5.Trim <> "" Then lHead = lHead + 1
            If Sales_Print_Ini.Message_6.Trim <> "" Then lHead = lHead + 1
            If Sales_Print_Ini.Message_7.Trim <> "" Then lHead = lHead + 1
            If Sales_Print_Ini.Message_8.Trim <> "" Then lHead = lHead + 1
            If Sales_Print_Ini.Message_9.Trim <> "" Then lHead = lHead + 1
            If Sales_Print_Ini.Message_10.Trim <> "" Then lHead = lHead + 1

            ' Runs before anything else is drawn on this page.
            Fill_Printpage_White(sender, e)

            ' A non-empty image path is loaded from disk on every page; a path that cannot be
            ' opened throws and ends the page through the Catch.
            If Sales_Print_Ini.Image <> String.Empty Then
                Dim ImageFile__ = Image.FromFile(Sales_Print_Ini.Image)
                ' Zero width stretches the image from Image_Left to the right edge and zero height
                ' falls back to 50. Example: Image_Left 20, width 0 and a 627 print width give a
                ' 607-wide logo.
                RectCompName = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, A4_Print_Width - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(ImageFile__, RectCompName)
                ' Disposing right after drawing releases the image file, which Image.FromFile
                ' keeps open for as long as the Image lives.
                ImageFile__.Dispose()
            End If


            Prn_StrVal = ""
            Prn_StrVal = Prop_CompName
            ' A top of −999 hides the company name; an empty string is still drawn in the
            ' rectangle built below.
            If Sales_Print_Ini.CompName_Top = -999 Then Prn_StrVal = ""

            ' The font is bold unless CompName_Font_Bold is exactly 0, so any other number,
            ' including negatives, gives bold.
            Dim Font1 As Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then
                Font1 = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            End If

            ' A zero width means "to the right edge"; the computed width is written back into
            ' Sales_Print_Ini, so later pages and later jobs reuse that stored number instead of
            ' recomputing it.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = A4_Print_Width - Sales_Print_Ini.CompName_Left
            RectCompName = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)

            ' Only the first character of the alignment setting counts, case-insensitively: L
            ' aligns left, R aligns right, and anything else, blank included, centres.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompName, StFormat)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompName, RightFormat)
            Else
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompName, MidFormat)
            End If

            Font1 = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then
                Font1 = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            End If

            Prn_StrVal = Prop_CompAddr
            ' As with the name, a zero width is replaced by the remaining width and stored back
            ' into the settings; alignment follows the same first-letter rule.
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = A4_Print_Width - Sales_Print_Ini.CompAddr1_Left
            RectCompAddr1 = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr1, StFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr1, RightFormat)
            Else
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr1, MidFormat)
            End If

            Font1 = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then
                Font1 = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)

            End If
            ' Place, city and pin are joined with single spaces, so a blank part leaves a doubled
            ' or trailing space but no placeholder.
            Prn_StrVal = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = A4_Print_Width - Sales_Print_Ini.CompAddr2_Left
            RectCompAddr2 = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr2, StFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr2, RightFormat)
            Else
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr2, MidFormat)
            End If


            'Email

            If Prop_CompEmail.Trim <> "" Then
                Prn_StrVal = Prop_CompEmail.Trim
                ' The email row sits directly below the second address line, reuses that line's
                ' height and font, and is centred over the full width; a blank email leaves the
                ' row empty without shifting anything below.
                RectCompEmail = New Rectangle(CntrNo, RectCompAddr2.Top + RectCompAddr2.Height, A4_Print_Width, RectCompAddr2.Height)
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompEmail, MidFormat)
            End If


            CntrNo = 0
            ' FoterHead becomes the running y from here on; it starts at the top of the second
            ' address line, not its bottom, so the GSTin row lands one Det_No below that top.
            FoterHead = RectCompAddr2.Y
            Font1 = New Font(DefaultFontName, 8, FontStyle.Regular)

            Prn_StrVal = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then Prn_StrVal = ""
            ' The GSTin text is blanked when there is no TIN or when VAT details are turned off;
            ' the empty string is still drawn so the row keeps its place.
            If Not Prop_Print_Vat_Details Then Prn_StrVal = ""
            FoterHead = FoterHead + Det_No
            ' This row spans the full width from x = 0, independent of the configured address left
            ' edges.
            RectCompAddr2 = New Rectangle(CntrNo, FoterHead, A4_Print_Width, Det_No)
            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr2, StFormat)
            ' Phone shares the GSTin rectangle but is right-aligned, so both appear on one row at
            ' opposite edges.
            Prn_StrVal = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Prn_StrVal = ""
            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr2, RightFormat)
            FoterHead = FoterHead + Det_No

            Prn_StrVal = "Tax Invoice"
            ' The duplicate suffix needs both Prop_Duplicate and a Prop_Print_A4_Duplicate setting
            ' whose numeric value is 1; Val turns blank or non-numeric text into 0.
            If Prop_Duplicate And Val(Prop_Print_A4_Duplicate) = 1 Then
                Prn_StrVal = Prn_StrVal + " (Duplicate)"
            End If
            RectCompAddr1 = New Rectangle(CntrNo, FoterHead, A4_Print_Width, Det_No)
            ' The title is fixed at Verdana 10 bold and centred over the full width, independent
            ' of the configured fonts.
            e.Graphics.DrawString(Prn_StrVal, New Font("Verdana", 10, FontStyle.Bold), Brushes.Black, RectCompAddr1, MidFormat)
            FoterHead = FoterHead + Det_No

            ''                      Customer Details

            FoterHead = FoterHead + Det_No
            ' The extra step before this line leaves one blank row between the title and the
            ' separator.
            e.Graphics.DrawLine(Pens.Gray, CntrNo, FoterHead, A4_Print_Width, FoterHead)

            ' The customer bar takes the left 60% of the width; the Invoice Details bar later
            ' fills the remaining 40% at the same top, so both blocks start level.
            Rect_Inv_Head = New Rectangle(CntrNo, FoterHead, A4_Print_Width * 0.6, Det_No)
            Pen_Gray.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            Pen_Gray.Color = Color.Black
            ' Pen.Brush gives a solid brush in the pen's colour, which is why the colour is
            ' switched to black just before the fill.
            e.Graphics.FillRectangle(Pen_Gray.Brush, Rect_Inv_Head)

            Prn_StrVal = "Customer Details"
            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.White, Rect_Inv_Head, StFormat)
            ' White text on the black bar; the block's rows start 3 units below the bar.
            FoterHead = FoterHead + Det_No + 3

            Rect_Cust_Head = New Rectangle(CntrNo, FoterHead, A4_Print_Width * 0.6, Det_No)
            ' Labels take 20% of the customer block and values the other 80%. Example: a 627 print
            ' width gives a 376 block, a 75 label column and a 301 value column.
            Rect_Cust_Det = New Rectangle(Rect_Cust_Head.Left, Rect_Cust_Head.Top, Rect_Cust_Head.Width * 0.2, Rect_Cust_Head.Height)
            Prn_StrVal = "Name"
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det, StFormat)


            If Dv_Cust.Count > 0 Then
                ' The value rectangle is created fresh only here; every later value row is placed
                ' one row below the previous value rectangle, so labels and values stay level only
                ' while each label step is matched by a value step.
                Rect_Cust_Det_Value = New Rectangle(Rect_Cust_Det.Left + Rect_Cust_Det.Width, Rect_Cust_Det.Top, Rect_Cust_Head.Width * 0.8, Rect_Cust_Det.Height)
                Prn_StrVal = Dv_Cust.Item(0).Item("Cust_Name").ToString
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det_Value, StFormat)
            End If
            ' Each label row is placed one Det_No below the previous one.
            Rect_Cust_Det = New Rectangle(Rect_Cust_Det.Left, Rect_Cust_Det.Top + Rect_Cust_Det.Height, Rect_Cust_Det.Width, Rect_Cust_Det.Height)
            Prn_StrVal = "Address"
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det, StFormat)


            ' The shipping address replaces the customer master address only when ChkOffline()
            ' returns False and Dv_Ship_Adress has rows; the Name row above and the Gst row below
            ' still come from Dv_Cust.
            If ChkOffline() = False And Dv_Ship_Adress.Count > 0 Then

                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Cust_Det_Value = New Rectangle(Rect_Cust_Det_Value.Left, Rect_Cust_Det_Value.Top + Rect_Cust_Det_Value.Height, Rect_Cust_Det_Value.Width, Rect_Cust_Det_Value.Height)
                    Prn_StrVal = Dv_Ship_Adress.Item(0).Item("CustShip_Address_1").ToString
                    Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det_Value, StFormat)
                End If
                If Dv_Ship_Adress.Count > 0 Then
                    If Dv_Ship_Adress.Item(0).Item("CustShip_Address_2").ToString <> String.Empty Then
                        ' Extra address lines get an empty label, and the label rectangle steps
                        ' down with the value rectangle so the Place, City and Phone labels stay
                        ' beside their values.
                        Rect_Cust_Det = New Rectangle(Rect_Cust_Det.Left, Rect_Cust_Det.Top + Rect_Cust_Det.Height, Rect_Cust_Det.Width, Rect_Cust_Det.Height)
                        Prn_StrVal = ""
                        Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
                        e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det, StFormat)

                        Rect_Cust_Det_Value = New Rectangle(Rect_Cust_Det_Value.Left, Rect_Cust_Det_Value.Top + Rect_Cust_Det_Value.Height, Rect_Cust_Det_Value.Width, Rect_Cust_Det_Value.Height)
                        Prn_StrVal = Dv_Ship_Adress.Item(0).Item("CustShip_Address_2").ToString
                        Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                        e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det_Value, StFormat)
                    End If

                    If Dv_Ship_Adress.Item(0).Item("CustShip_Address_3").ToString <> String.Empty Then
                        Rect_Cust_Det = New Rectangle(Rect_Cust_Det.Left, Rect_Cust_Det.Top + Rect_Cust_Det.Height, Rect_Cust_Det.Width, Rect_Cust_Det.Height)
                        Prn_StrVal = ""
                        Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
                        e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det, StFormat)

                        Rect_Cust_Det_Value = New Rectangle(Rect_Cust_Det_Value.Left, Rect_Cust_Det_Value.Top + Rect_Cust_Det_Value.Height, Rect_Cust_Det_Value.Width, Rect_Cust_Det_Value.Height)
                        Prn_StrVal = Dv_Ship_Adress.Item(0).Item("CustShip_Address_3").ToString
                        Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                        e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det_Value, StFormat)
                    End If
                End If


                Rect_Cust_Det = New Rectangle(Rect_Cust_Det.Left, Rect_Cust_Det.Top + Rect_Cust_Det.Height, Rect_Cust_Det.Width, Rect_Cust_Det.Height)
                Prn_StrVal = "Place"
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det, StFormat)

                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Cust_Det_Value = New Rectangle(Rect_Cust_Det_Value.Left, Rect_Cust_Det_Value.Top + Rect_Cust_Det_Value.Height, Rect_Cust_Det_Value.Width, Rect_Cust_Det_Value.Height)
                    Prn_StrVal = Dv_Ship_Adress.Item(0).Item("CustShip_Place").ToString
                    Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det_Value, StFormat)
                End If


                Rect_Cust_Det = New Rectangle(Rect_Cust_Det.Left, Rect_Cust_Det.Top + Rect_Cust_Det.Height, Rect_Cust_Det.Width, Rect_Cust_Det.Height)
                Prn_StrVal = "City"
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det, StFormat)
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Cust_Det_Value = New Rectangle(Rect_Cust_Det_Value.Left, Rect_Cust_Det_Value.Top + Rect_Cust_Det_Value.Height, Rect_Cust_Det_Value.Width, Rect_Cust_Det_Value.Height)
                    Prn_StrVal = Dv_Ship_Adress.Item(0).Item("CustShip_City").ToString
                    ' The pin is appended after a comma only when present, giving "city, pin" or
                    ' just the city.
                    If Dv_Ship_Adress.Item(0).Item("CustShip_PinCode").ToString <> String.Empty Then Prn_StrVal = Prn_StrVal & ", " & Dv_Ship_Adress.Item(0).Item("CustShip_PinCode").ToString
                    Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det_Value, StFormat)
                End If
                Rect_Cust_Det = New Rectangle(Rect_Cust_Det.Left, Rect_Cust_Det.Top + Rect_Cust_Det.Height, Rect_Cust_Det.Width, Rect_Cust_Det.Height)
                Prn_StrVal = "Phone"
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det, StFormat)
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Cust_Det_Value = New Rectangle(Rect_Cust_Det_Value.Left, Rect_Cust_Det_Value.Top + Rect_Cust_Det_Value.Height, Rect_Cust_Det_Value.Width, Rect_Cust_Det_Value.Height)
                    Prn_StrVal = Dv_Ship_Adress.Item(0).Item("CustShip_Mobile").ToString
                    Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det_Value, StFormat)
                End If

            Else

                If Dv_Cust.Count > 0 Then
                    Rect_Cust_Det_Value = New Rectangle(Rect_Cust_Det_Value.Left, Rect_Cust_Det_Value.Top + Rect_Cust_Det_Value.Height, Rect_Cust_Det_Value.Width, Rect_Cust_Det_Value.Height)
                    Prn_StrVal = Dv_Cust.Item(0).Item("Cust_Address_1").ToString
                    Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det_Value, StFormat)
                End If


                If Dv_Cust.Count > 0 Then

                    If Dv_Cust.Item(0).Item("Cust_Address_2").ToString <> String.Empty Then
                        ' As on the shipping path, each extra address line steps the label
                        ' rectangle too, keeping the later labels level with their values.
                        Rect_Cust_Det = New Rectangle(Rect_Cust_Det.Left, Rect_Cust_Det.Top + Rect_Cust_Det.Height, Rect_Cust_Det.Width, Rect_Cust_Det.Height)
                        Prn_StrVal = ""
                        Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
                        e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det, StFormat)

                        Rect_Cust_Det_Value = New Rectangle(Rect_Cust_Det_Value.Left, Rect_Cust_Det_Value.Top + Rect_Cust_Det_Value.Height, Rect_Cust_Det_Value.Width, Rect_Cust_Det_Value.Height)
                        Prn_StrVal = Dv_Cust.Item(0).Item("Cust_Address_2").ToString
                        Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                        e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det_Value, StFormat)
                    End If

                    If Dv_Cust.Item(0).Item("Cust_Address_3").ToString <> String.Empty Then
                        Rect_Cust_Det = New Rectangle(Rect_Cust_Det.Left, Rect_Cust_Det.Top + Rect_Cust_Det.Height, Rect_Cust_Det.Width, Rect_Cust_Det.Height)
                        Prn_StrVal = ""
                        Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
                        e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det, StFormat)

                        Rect_Cust_Det_Value = New Rectangle(Rect_Cust_Det_Value.Left, Rect_Cust_Det_Value.Top + Rect_Cust_Det_Value.Height, Rect_Cust_Det_Value.Width, Rect_Cust_Det_Value.Height)
                        Prn_StrVal = Dv_Cust.Item(0).Item("Cust_Address_3").ToString
                        Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                        e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det_Value, StFormat)
                    End If
                End If


                Rect_Cust_Det = New Rectangle(Rect_Cust_Det.Left, Rect_Cust_Det.Top + Rect_Cust_Det.Height, Rect_Cust_Det.Width, Rect_Cust_Det.Height)
                Prn_StrVal = "Place"
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det, StFormat)

                If Dv_Cust.Count > 0 Then
                    Rect_Cust_Det_Value = New Rectangle(Rect_Cust_Det_Value.Left, Rect_Cust_Det_Value.Top + Rect_Cust_Det_Value.Height, Rect_Cust_Det_Value.Width, Rect_Cust_Det_Value.Height)
                    Prn_StrVal = Dv_Cust.Item(0).Item("Cust_Place").ToString
                    Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det_Value, StFormat)
                End If


                Rect_Cust_Det = New Rectangle(Rect_Cust_Det.Left, Rect_Cust_Det.Top + Rect_Cust_Det.Height, Rect_Cust_Det.Width, Rect_Cust_Det.Height)
                Prn_StrVal = "City"
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det, StFormat)
                If Dv_Cust.Count > 0 Then
                    Rect_Cust_Det_Value = New Rectangle(Rect_Cust_Det_Value.Left, Rect_Cust_Det_Value.Top + Rect_Cust_Det_Value.Height, Rect_Cust_Det_Value.Width, Rect_Cust_Det_Value.Height)
                    Prn_StrVal = Dv_Cust.Item(0).Item("Cust_City").ToString
                    ' Same city and pin rule as on the shipping path.
                    If Dv_Cust.Item(0).Item("Cust_PinCode").ToString <> String.Empty Then Prn_StrVal = Prn_StrVal & ", " & Dv_Cust.Item(0).Item("Cust_PinCode").ToString

                    Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det_Value, StFormat)
                End If

                Rect_Cust_Det = New Rectangle(Rect_Cust_Det.Left, Rect_Cust_Det.Top + Rect_Cust_Det.Height, Rect_Cust_Det.Width, Rect_Cust_Det.Height)
                Prn_StrVal = "Phone"
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det, StFormat)
                If Dv_Cust.Count > 0 Then
                    Rect_Cust_Det_Value = New Rectangle(Rect_Cust_Det_Value.Left, Rect_Cust_Det_Value.Top + Rect_Cust_Det_Value.Height, Rect_Cust_Det_Value.Width, Rect_Cust_Det_Value.Height)
                    Prn_StrVal = Dv_Cust.Item(0).Item("Cust_Mobile").ToString
                    Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det_Value, StFormat)
                End If

            End If


            If Dv_Cust.Count > 0 Then
                ' The Gst row appears only when the customer master has a GST number; as the last
                ' label row it can push the item table down by one row.
                If Dv_Cust.Item(0).Item("Cust_Gst_Number").ToString <> String.Empty Then
                    Rect_Cust_Det = New Rectangle(Rect_Cust_Det.Left, Rect_Cust_Det.Top + Rect_Cust_Det.Height, Rect_Cust_Det.Width, Rect_Cust_Det.Height)
                    Prn_StrVal = "Gst"
                    Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det, StFormat)

                    Rect_Cust_Det_Value = New Rectangle(Rect_Cust_Det_Value.Left, Rect_Cust_Det_Value.Top + Rect_Cust_Det_Value.Height, Rect_Cust_Det_Value.Width, Rect_Cust_Det_Value.Height)
                    Prn_StrVal = Dv_Cust.Item(0).Item("Cust_Gst_Number").ToString
                    Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Cust_Det_Value, StFormat)
                End If
            End If

            ''                      Invoice Details

            FoterHead = Rect_Cust_Det.Top + Rect_Cust_Det.Height + 3
            ' The item table will start at FoterHead, 3 units below the last customer label row,
            ' so the customer block alone decides where the table begins. The invoice bar sits to
            ' the right of the customer bar: with a 627 width it starts at 376 and is 251 wide.
            Rect_Inv_Head = New Rectangle(Rect_Inv_Head.Left + Rect_Inv_Head.Width, Rect_Inv_Head.Top, A4_Print_Width - Rect_Inv_Head.Width, Rect_Inv_Head.Height)
            Pen_Gray.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            Pen_Gray.Color = Color.Black
            e.Graphics.FillRectangle(Pen_Gray.Brush, Rect_Inv_Head)

            Prn_StrVal = "Invoice Details"
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.White, Rect_Inv_Head, RightFormat)
            ' Rect_Cust_Head is shifted into the same right-hand 40% and serves as the base for
            ' the invoice label and value columns.
            Rect_Cust_Head = New Rectangle(Rect_Cust_Head.Left + Rect_Cust_Head.Width, Rect_Cust_Head.Top, A4_Print_Width - Rect_Cust_Head.Width, Rect_Cust_Head.Height)
            ' Labels get 55% and values 45% of that block, swapped to 45/55 on a landscape cut
            ' sheet. Example: a 251-wide block gives a 138 label column and a 113 value column.
            Rect_Inv_Det = New Rectangle(Rect_Cust_Head.Left, Rect_Cust_Head.Top, Rect_Cust_Head.Width * 0.55, Rect_Cust_Head.Height)
            If LandScapeMode = True And Prop_Print_A4Cut_Sheet Then
                Rect_Inv_Det = New Rectangle(Rect_Cust_Head.Left, Rect_Cust_Head.Top, Rect_Cust_Head.Width * 0.45, Rect_Cust_Head.Height)
            End If

            Prn_StrVal = "Date"
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
            ' Labels and values are both right-aligned, so each label ends where its value column
            ' begins.
            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
            Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Cust_Head.Width * 0.45, Rect_Inv_Det.Height)
            If LandScapeMode = True And Prop_Print_A4Cut_Sheet Then
                Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Cust_Head.Width * 0.55, Rect_Inv_Det.Height)
            End If
            ' This is the first read of Dv_Head.Item(0); with no head row it throws, and the Catch
            ' reports the error with only what was already drawn on the page.
            Prn_StrVal = Format(Dv_Head.Item(0).Item("Bill_Date"), "dd/MM/yyyy")
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)
            Rect_Inv_Det = New Rectangle(Rect_Inv_Det.Left, Rect_Inv_Det.Top + Rect_Inv_Det.Height, Rect_Inv_Det.Width, Rect_Inv_Det.Height)
            Prn_StrVal = "Number"
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
            Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det_Value.Left, Rect_Inv_Det_Value.Top + Rect_Inv_Det_Value.Height, Rect_Inv_Det_Value.Width, Rect_Inv_Det_Value.Height)

            Prn_StrVal = Dv_Head.Item(0).Item("Bill_Ref_No").ToString
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)

            Dim Font1Bill As Font
            With Sales_Print_Ini
                ' Font1Bill starts as the bold default, so with neither override turned on the
                ' number prints like the other values.
                Font1Bill = Font1
                ' An override applies when its Print entry is 1: a blank font name falls back to
                ' Verdana, a size of 0 or less falls back to 8, and any nonzero FontBold value
                ' turns bold on through the Boolean conversion.
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    _DefaultFontName = .Print_Head_BillNo(.FontName)
                    If _DefaultFontName = String.Empty Then _DefaultFontName = DefaultFontName
                    _DefaultFontSize = Val(.Print_Head_BillNo(.FontSize))
                    If _DefaultFontSize <= 0 Then _DefaultFontSize = DefaultFontSize
                    _DefaultFontBold = Val(.Print_Head_BillNo(.FontBold))
                    FntStyle = FontStyle.Regular
                    If _DefaultFontBold = True Then FntStyle = FontStyle.Bold
                    Font1Bill = New Font(_DefaultFontName, _DefaultFontSize, FntStyle)
                End If
                ' The counter form replaces the text with Ctr_Code and Bill_Ref_No joined by a
                ' slash; because it runs second, its font wins when both overrides are on.
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    Prn_StrVal = Trim(Dv_Head.Item(0).Item("Ctr_Code").ToString) & "/" & Trim(Dv_Head.Item(0).Item("Bill_Ref_No").ToString)
                    _DefaultFontName = .Print_Head_CtrBillNo(.FontName)
                    If _DefaultFontName = String.Empty Then _DefaultFontName = DefaultFontName
                    _DefaultFontSize = Val(.Print_Head_CtrBillNo(.FontSize))
                    If _DefaultFontSize <= 0 Then _DefaultFontSize = DefaultFontSize
                    _DefaultFontBold = Val(.Print_Head_CtrBillNo(.FontBold))
                    FntStyle = FontStyle.Regular
                    If _DefaultFontBold = True Then FntStyle = FontStyle.Bold
                    Font1Bill = New Font(_DefaultFontName, _DefaultFontSize, FntStyle)
                End If

            End With
            ' Font1 goes back to the plain default so later rows do not inherit an override; only
            ' the bill number uses Font1Bill.
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
            e.Graphics.DrawString(Prn_StrVal, Font1Bill, Brushes.Black, Rect_Inv_Det_Value, RightFormat)


            Rect_Inv_Det = New Rectangle(Rect_Inv_Det.Left, Rect_Inv_Det.Top + Rect_Inv_Det.Height, Rect_Inv_Det.Width, Rect_Inv_Det.Height)
            Prn_StrVal = "Amount"
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
            Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det_Value.Left, Rect_Inv_Det_Value.Top + Rect_Inv_Det_Value.Height, Rect_Inv_Det_Value.Width, Rect_Inv_Det_Value.Height)
            ' The invoice block shows the net bill amount from the head row, in the shared
            ' Format_AmtWithPaise format.
            Prn_StrVal = Format(Val(Dv_Head.Item(0).Item("Bill_Net_Amt").ToString), Format_AmtWithPaise)
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)

            'Loyalty   ---------Start
            Dim loyhead_Row As Integer
            Dim Procesrow As Integer = 0

            ' Loyalty and salesman rows are stacked upward from the table top: each one goes one
            ' row above the previous one, with loyhead_Row tracking the top of the last row
            ' placed.
            loyhead_Row = FoterHead

            ' Printed when the A4 loyalty setting is 1 and either loyalty view has rows. With only
            ' the five customer rows that always print (Name, Address, Place, City, Phone), this
            ' row starts 63 below the blocks' top and a salesman row 48 below it, both under the
            ' Amount row, which ends at 45.
            If Val(Prop_Print_A4_Loyalty) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                Rect_Inv_Det = New Rectangle(Rect_Inv_Det.Left, loyhead_Row - Rect_Inv_Det.Height, Rect_Inv_Det.Width, Rect_Inv_Det.Height)
                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    ' With the opening value shown, the row is split into equal columns of
                    ' Procesrow width, filled right to left. Example: width 627 gives (501.6 − 80)
                    ' / 6 ≈ 70, so Closing sits at 487 with its value at 557, Earned at 347 and
                    ' 417, and Loy Open at 207 and 277.
                    Procesrow = CInt(((A4_Print_Width * 0.8) - 80) / 6)
                    Rect_Inv_Det = New Rectangle(A4_Print_Width - Procesrow * 2, loyhead_Row - Rect_Inv_Det.Height, Procesrow, Rect_Inv_Det.Height)
                    Prn_StrVal = "Closing"
                Else
                    ' Without the opening value a single Loy Points row uses the ordinary invoice
                    ' label and value columns.
                    Prn_StrVal = "Loy Points"
                End If

                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
                Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det_Value.Left, Rect_Inv_Det.Top, Rect_Inv_Det_Value.Width, Rect_Inv_Det_Value.Height)

                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Inv_Det.Width, Rect_Inv_Det_Value.Height)
                End If
                Prn_StrVal = String.Empty
                ' Closing shows the head row's points; zero, or no head row, prints blank.
                If Dv_Loyprg_Head.Count > 0 Then Prn_StrVal = Val(Dv_Loyprg_Head.Item(0).Item("loyprg_points"))
                If Val(Prn_StrVal) = 0 Then Prn_StrVal = String.Empty

                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)

                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    ' Each further label moves two columns left, past its own value column, and
                    ' its value sits directly to its right.
                    Rect_Inv_Det = New Rectangle(Rect_Inv_Det.Left - (Rect_Inv_Det.Width * 2), Rect_Inv_Det.Top, Rect_Inv_Det.Width, Rect_Inv_Det.Height)
                    Prn_StrVal = "Earned"
                    Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
                    Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Inv_Det.Width, Rect_Inv_Det_Value.Height)
                    Prn_StrVal = String.Empty
                    ' Earned shows the points from the first detail loyalty row.
                    If Dv_Loyprg_Dtl.Count > 0 Then Prn_StrVal = Val(Dv_Loyprg_Dtl.Item(0).Item("loyprg_points"))
                    If Val(Prn_StrVal) = 0 Then Prn_StrVal = String.Empty
                    Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)

                    Rect_Inv_Det = New Rectangle(Rect_Inv_Det.Left - (Rect_Inv_Det.Width * 2), Rect_Inv_Det.Top, Rect_Inv_Det.Width, Rect_Inv_Det.Height)
                    Prn_StrVal = "Loy Open"
                    Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
                    Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Inv_Det.Width, Rect_Inv_Det_Value.Height)
                    Prn_StrVal = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then Prn_StrVal = Val(Dv_Loyprg_Head.Item(0).Item("loyprg_points"))
                    ' Opening is head points minus earned points, computed only when both exist
                    ' and the head value is nonzero. Example: 150 closing and 20 earned show 130;
                    ' a result of 0 prints blank.
                    If Dv_Loyprg_Dtl.Count > 0 And Val(Prn_StrVal) <> 0 Then Prn_StrVal = Val(Prn_StrVal) - Val(Dv_Loyprg_Dtl.Item(0).Item("loyprg_points"))
                    If Val(Prn_StrVal) = 0 Then Prn_StrVal = String.Empty
                    Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)


                    ' The label and value rectangles go back to the normal invoice columns at this
                    ' row's top, including the landscape cut-sheet swap, so a salesman row placed
                    ' above lines up with Date, Number and Amount.
                    Rect_Inv_Det = New Rectangle(Rect_Cust_Head.Left, Rect_Inv_Det.Top, Rect_Cust_Head.Width * 0.55, Rect_Cust_Head.Height)
                    Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Cust_Head.Width * 0.45, Rect_Inv_Det.Height)
                    Rect_Inv_Det = New Rectangle(Rect_Cust_Head.Left, Rect_Inv_Det.Top, Rect_Cust_Head.Width * 0.55, Rect_Cust_Head.Height)
                    If LandScapeMode = True And Prop_Print_A4Cut_Sheet Then
                        Rect_Inv_Det = New Rectangle(Rect_Cust_Head.Left, Rect_Inv_Det.Top, Rect_Cust_Head.Width * 0.45, Rect_Cust_Head.Height)
                    End If
                    Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Cust_Head.Width * 0.45, Rect_Inv_Det.Height)
                    If LandScapeMode = True And Prop_Print_A4Cut_Sheet Then
                        Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Cust_Head.Width * 0.55, Rect_Inv_Det.Height)
                    End If
                End If

                ' The next extra row goes one row above this one.
                loyhead_Row = Rect_Inv_Det.Top
            End If

            If Val(Prop_Print_A4_SalesMan) = 1 And Dv_SalesMan_Head.Count > 0 Then
                ' The salesman row sits one row above the loyalty row, or directly above the table
                ' when no loyalty row printed.
                Rect_Inv_Det = New Rectangle(Rect_Inv_Det.Left, loyhead_Row - Rect_Inv_Det.Height, Rect_Inv_Det.Width, Rect_Inv_Det.Height)
                Prn_StrVal = "Salesman"
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Inv_Det, RightFormat)

                Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det_Value.Left, Rect_Inv_Det.Top, Rect_Inv_Det_Value.Width, Rect_Inv_Det_Value.Height)
                Prn_StrVal = ""
                ' DataView.Find searches the view's sort key for the code and returns −1 when
                ' nothing matches, which leaves the value blank.
                S = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Head.Item(0).Item("SalesMan_Code").ToString))
                If S >= 0 Then
                    ' The master's SalesMan_Id is printed, not the code stored on the bill.
                    Prn_StrVal = Dv_SalesMan_Mast.Item(S).Item("SalesMan_Id").ToString
                End If
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)

                loyhead_Row = Rect_Inv_Det.Top
            End If
            'Loyalty   ---------End

            Dim ItemNameW As Double = 0
            Dim ItemSellingW As Double = 0
            Dim ItemBasic_AmtW As Double = 0
            Dim ItemDisW As Double = 0
            Dim ItemVatW As Double = 0
            Dim ItemMRP As Double = 0

            ' Column widths as fractions of the print width; in portrait they add up to 1.00 and
            ' on a landscape cut sheet to 0.99. ItemVatW sizes the Rate column and ItemSellingW
            ' the MRP column.
            ItemNameW = 0.25
            ItemVatW = 0.08
            ItemSellingW = 0.08
            ItemDisW = 0.08
            ItemBasic_AmtW = 0.12
            If LandScapeMode = True And Prop_Print_A4Cut_Sheet Then
                ItemNameW = 0.17
                ItemVatW = 0.1
                ItemSellingW = 0.1
                ItemDisW = 0.09
                ItemBasic_AmtW = 0.14
            End If

            ' With no item discount on the bill, the discount column width moves into Description.
            ' Example in portrait: 0.25 + 0.08 = 0.33.
            If Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString & "") = 0 Then
                ItemNameW = ItemNameW + ItemDisW
                ItemDisW = 0
            End If
            ' When MRP printing is off its width also moves into Description, so with both removed
            ' Description gets 0.41 in portrait.
            If Val(Config_Var_Print_MRP_Bill_Value) = 0 Then
                ItemNameW = ItemNameW + ItemSellingW
                ItemSellingW = 0
            End If


            e.Graphics.DrawLine(Pens.Gray, CntrNo, FoterHead, A4_Print_Width, FoterHead)
            ' Each width is rounded separately, so the last column can end a unit or two short of
            ' the full width. Example: 627 in portrait with every column shown gives 31, 75, 157,
            ' 94, 50, 50, 0, 50, 44 and 75, ending at 626. Rect_Free is zero wide.
            Rect_Sno = New Rectangle(CntrNo, FoterHead + 2, A4_Print_Width * 0.05, Det_No)
            Rect_Hsn = New Rectangle(Rect_Sno.Left + Rect_Sno.Width, Rect_Sno.Top, A4_Print_Width * 0.12, Det_No)
            Rect_Name = New Rectangle(Rect_Hsn.Left + Rect_Hsn.Width, Rect_Hsn.Top, A4_Print_Width * ItemNameW, Det_No)
            Rect_Qty = New Rectangle(Rect_Name.Left + Rect_Name.Width, Rect_Name.Top, A4_Print_Width * 0.15, Det_No)
            Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, A4_Print_Width * ItemVatW, Det_No)
            Rect_Mrp = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, A4_Print_Width * ItemSellingW, Det_No)
            Rect_Free = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Rect_Mrp.Top, A4_Print_Width * 0, Det_No)
            Rect_Dis = New Rectangle(Rect_Free.Left + Rect_Free.Width, Rect_Free.Top, A4_Print_Width * ItemDisW, Det_No)
            Rect_Vat = New Rectangle(Rect_Dis.Left + Rect_Dis.Width, Rect_Dis.Top, A4_Print_Width * 0.07, Det_No)
            Rect_Amt = New Rectangle(Rect_Vat.Left + Rect_Vat.Width, Rect_Vat.Top, A4_Print_Width * ItemBasic_AmtW, Det_No)
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)

            e.Graphics.DrawString("Sno", Font1, Brushes.Black, Rect_Sno, StFormat)
            e.Graphics.DrawString("Hsn Code", Font1, Brushes.Black, Rect_Hsn, StFormat)
            e.Graphics.DrawString("Description", Font1, Brushes.Black, Rect_Name, StFormat)
            e.Graphics.DrawString("Qty", Font1, Brushes.Black, Rect_Qty, RightFormat)
            e.Graphics.DrawString("Rate", Font1, Brushes.Black, Rect_Rate, RightFormat)
            ' The MRP and DisAmt headers print only under the same conditions that gave those
            ' columns a width.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("MRP", Font1, Brushes.Black, Rect_Mrp, RightFormat)
            If Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString & "") <> 0 Then e.Graphics.DrawString("DisAmt", Font1, Brushes.Black, Rect_Dis, RightFormat)
            e.Graphics.DrawString("Gst%", Font1, Brushes.Black, Rect_Vat, RightFormat)
            e.Graphics.DrawString("Amount", Font1, Brushes.Black, Rect_Amt, RightFormat)

            ' The second rule runs 17 below the first, just under the header row.
            FoterHead = FoterHead + (Det_No + 2)
            e.Graphics.DrawLine(Pens.Gray, CntrNo, FoterHead, A4_Print_Width, FoterHead)
            ' Printing Start Row First/More
            Foterbillno = More_Page_Sno
            Dim More_Row As Integer
            ' More_Page_CurRow holds the detail row to resume at and More_Page_Sno the last serial
            ' already printed; the first page of a job starts from whatever they hold, so a full
            ' print needs both at 0.
            More_Row = More_Page_CurRow
            Dim ItemWeight As Double = 0
            ' Head values are read through ToString & "" and Val, so DBNull or blank fields become
            ' 0 rather than throwing.
            Amount = Val(Dv_Head.Item(0).Item("Bill_Basic_Amt").ToString & "")
            Net_Amount = Val(Dv_Head.Item(0).Item("Bill_Net_Amt").ToString & "")
            ' The bill VAT feeds both the Total adjustment in ex-tax mode and the Gst row of the
            ' footer.
            Dim Vat_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Vat_Amt").ToString & "")
            Ident_Disc = Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString & "")
            Cash_Disc1_Perc = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Perc").ToString & "")
            Cash_Disc1 = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Amt").ToString & "")
            Ident_Disc2 = Val(Dv_Head.Item(0).Item("Bill_Item_Disc2_Amt").ToString & "")
            Cash_Disc2_Perc = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Perc").ToString & "")
            Cash_Disc2 = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Amt").ToString & "")

            Exchg_Disc = Val(Dv_Head.Item(0).Item("Bill_Exchange_amt").ToString & "")
            Pay_SrvChrg = Val(Dv_Head.Item(0).Item("Bill_Paym_SrvChrg_Amt").ToString & "")
            Pay_TCS = Val(Dv_Head.Item(0).Item("Bill_TCS_Amt").ToString & "")
            Pack_Chg = Val(Dv_Head.Item(0).Item("Bill_Packing_Amt").ToString & "")
            Freight = Val(Dv_Head.Item(0).Item("Bill_Freight_Amt").ToString & "")
            Oth_Cess = Val(Dv_Head.Item(0).Item("Bill_OthCess_Amt").ToString & "")
            Round_off = Val(Dv_Head.Item(0).Item("Bill_Round_Off_Amt").ToString & "")
            Loy_Disc = Val(Dv_Head.Item(0).Item("Bill_Redeem_Dis_amt").ToString & "")
            Cash_Tender = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Tender").ToString & "")
            Cash_Return = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Return").ToString & "")
            ' Tot Qty in the footer prints this head total, not a sum of the printed lines.
            Tot_Qty = Val(Dv_Head.Item(0).Item("Bill_Total_Qty").ToString & "")

            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)

            Det_No = 15
            Dim MrpDis_Flag As Boolean = True
            Dim ChkCurItem As Boolean = False
            ' FontGot first takes the rows printed on earlier pages, so Tot Qty keeps their
            ' decimals.
            FontGot = Math.Max(FontGot, Bill_Item_Decimals(More_Row))
            ' When the loop runs to its end, S is left at Dv_Dtl.Count, or at More_Row if that was
            ' already past the end; the bill-note break and the footer both read S afterwards.
            For S = More_Row To Dv_Dtl.Count - 1

                ' Voided rows are skipped entirely: they are not printed, not added to any line
                ' total and, in the look-ahead below, not treated as neighbours.
                If Val(Dv_Dtl.Item(S).Item("Bill_Void_Qty").ToString & "") <> 0 Then Continue For

                ItemNo = Val(Dv_Dtl.Item(S).Item("Bill_Item_Code").ToString & "")
                ItemQty = Val(Dv_Dtl.Item(S).Item("Bill_Qty").ToString & "")
                ItemFreeQty = Val(Dv_Dtl.Item(S).Item("Bill_Free_Qty").ToString & "")

                ItemSelling = Val(Dv_Dtl.Item(S).Item("Bill_Selling").ToString & "")
                ItemMast_M_Selling = Val(Dv_Dtl.Item(S).Item("Bill_Mast_Selling").ToString & "")

                ItemBasic_Amt = Val(Dv_Dtl.Item(S).Item("Bill_Basic_Amt").ToString & "")
                ItemNet_Amt = Val(Dv_Dtl.Item(S).Item("Bill_Net_Amt").ToString & "")

                ItemDisPerc = Val(Dv_Dtl.Item(S).Item("Bill_Item_Disc_Perc").ToString & "")
                ItemDis_Amt = Val(Dv_Dtl.Item(S).Item("Bill_Item_Disc_Amt").ToString & "")
                Item_Disc2_Amt = Val(Dv_Dtl.Item(S).Item("Bill_Item_Disc2_Amt").ToString & "")

                Item_Exchange_Dis_Amt = Val(Dv_Dtl.Item(S).Item("Bill_Exchange_amt").ToString & "")

                ItemVatPerc = Val(Dv_Dtl.Item(S).Item("Bill_Vat_Perc").ToString & "")
                ItemVat_Amt = Val(Dv_Dtl.Item(S).Item("Bill_Vat_Amt").ToString & "")

                ' Item_Index holds the batch position here and is reassigned by each later Find;
                ' every DataView.Find returns −1 when no row matches.
                Item_Index = Dv_Batch.Find(Val(Dv_Dtl.Item(S).Item("Bill_Batch_Code").ToString & ""))

                ItemMRP = Val(Dv_Dtl.Item(S).Item("Bill_MRP").ToString & "")

                ' In ex-tax mode, except for formula 13, the amount drops the line VAT and the
                ' rate is rebuilt from it. Example: amount 118, VAT 18 and qty 2 give an amount of
                ' 100 and a rate of 50.
                If Prop_Print_A4_BasicAmt = 1 And Not Val(Dv_Dtl.Item(S).Item("Bill_Formula_Id").ToString & "") = 13 Then
                    MrpDis_Flag = False
                    ItemSelling = (ItemBasic_Amt - ItemVat_Amt) / ItemQty
                    ItemBasic_Amt = (ItemBasic_Amt - ItemVat_Amt)
                End If

                ' A batch found by Bill_Batch_Code supplies the MRP, overriding the MRP stored on
                ' the bill line.
                If Item_Index >= 0 Then
                    ItemMRP = Val(Dv_Batch.Item(Item_Index).Item("Batch_Mrp") & "")
                End If

                StrUnit = ""
                If Item_Index >= 0 Then Item_Index = Dv_Variant.Find(Val(Dv_Batch.Item(Item_Index).Item("Batch_Variant_Code").ToString & ""))
                StrUnit = ""

                ' Item master lookup by code; when the item is not found the bill line's own name
                ' stays and HSN, decimals and unit stay blank or 0.
                Item_Index = Dv_Item.Find(ItemNo)
                ItemName = Trim(Dv_Dtl.Item(S).Item("Bill_Item_Name").ToString & "").ToUpper
                ItemHSN = "" : ItemDecimal = 0 : ItemRegionalLanguage = String.Empty

                ItemUomW = 0 : ItemUom = 0 : ItemUomDes = ""

                If Item_Index >= 0 Then
                    ItemName = Trim(Dv_Item.Item(Item_Index).Item("item_name").ToString & "").ToUpper
                    ItemHSN = Trim(Dv_Item.Item(Item_Index).Item("Item_Gst_HSN").ToString & "").ToUpper
                    ItemDecimal = CInt(Val(Dv_Item.Item(Item_Index).Item("item_decimal").ToString & ""))
                    ' The regional short name is used only when the item's Item_ID is not "0", a
                    ' regional font is configured and the short name is not blank.
                    If (Trim(Dv_Item.Item(Item_Index).Item("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item.Item(Item_Index).Item("item_lngShort_Name").ToString & "") <> "") Then
                        ItemRegionalLanguage = Trim(Dv_Item.Item(Item_Index).Item("item_lngShort_Name").ToString & "")
                    End If
                    ItemWeight = Val(Dv_Item.Item(Item_Index).Item("Item_Weight").ToString & "")
                    ' Item_Weight is divided by 1000 and multiplied by the quantity. Example: 250
                    ' with qty 2 adds 0.5.
                    If ItemWeight <> 0 Then ItemWeight = ItemWeight / 1000
                    ItemWeight = ItemWeight * ItemQty
                    ' Only whether this running sum is nonzero matters in the footer, where it is
                    ' replaced by Get_Tot_Weight().
                    More_Page_Weight = More_Page_Weight + ItemWeight
                    ItemUom = CInt(Val(Dv_Item.Item(Item_Index).Item("item_uom").ToString & ""))
                    Uom_Index = Dv_Uom.Find(ItemUom)
                    ItemUomDes = ""
                    If Uom_Index >= 0 Then
                        ItemUomDes = Trim(Dv_Uom.Item(Uom_Index).Item("uom_id").ToString & "")
                    End If

                End If

                ' Serial details are looked up by the line's Bill_Sno; each non-blank value later
                ' adds one row under the item.
                Item_Index = Dv_Serial.Find(Val(Dv_Dtl.Item(S).Item("Bill_Sno").ToString & ""))
                Serial_Imei = ""
                Serial_Battery = ""
                Serial_Charger = ""
                Serial_SerialNo = ""
                If Item_Index >= 0 Then
                    Serial_Imei = Dv_Serial.Item(Item_Index).Item("Ser_Imei_No").ToString & ""
                    Serial_Battery = Dv_Serial.Item(Item_Index).Item("Ser_Battery_No").ToString & ""
                    Serial_Charger = Dv_Serial.Item(Item_Index).Item("Ser_Charger_No").ToString & ""
                    Serial_SerialNo = Dv_Serial.Item(Item_Index).Item("Ser_Serial_No").ToString & ""
                End If

                If StrUnit <> "" Then
                    ItemName = StrUnit & " " & ItemName
                End If

                Item_Index = Dv_Dtl_Note.Find(Val(Dv_Dtl.Item(S).Item("Bill_Sno").ToString & ""))
                Itemnote = ""
                Itemnote_Count = 0
                If Item_Index >= 0 Then
                    Itemnote = Trim(Dv_Dtl_Note.Item(Item_Index).Item("Bill_Note").ToString)
                    ' The note's extra height is one Det_No for each line after the first, split
                    ' on CRLF. Example: a three-line note gives 2 × 15 = 30, so the note rectangle
                    ' below is 45 tall.
                    Itemnote_Count = Split(Itemnote, vbCrLf, -1, vbBinaryCompare).Count
                    Itemnote_Count = Itemnote_Count - 1
                    If Itemnote_Count < 0 Then Itemnote_Count = 0
                    Itemnote_Count = Itemnote_Count * Det_No
                End If

                ' Consecutive rows with the same item code and the same selling rate merge into
                ' one printed line. Each row is compared with the next non-voided one, and the last row is
                ' compared with 0, so it always closes its run. Example: A at 10 qty 1, A at 10
                ' qty 2, then B prints as "A 3" and "B". Rows of one item that are not adjacent,
                ' or that differ in rate, print separately.
                Dim NxtRow As Integer = S + 1
                Do While NxtRow < Dv_Dtl.Count AndAlso Val(Dv_Dtl.Item(NxtRow).Item("Bill_Void_Qty").ToString & "") <> 0
                    NxtRow = NxtRow + 1
                Loop
                If NxtRow >= Dv_Dtl.Count Then
                    NxtItemNo = 0
                    NxtSelling = 0
                Else
                    NxtItemNo = Val(Dv_Dtl.Item(NxtRow).Item("Bill_Item_Code").ToString & "")
                    NxtSelling = Val(Dv_Dtl.Item(NxtRow).Item("Bill_Selling").ToString & "")
                End If
                ' The rates compared are the raw Bill_Selling values of both rows, not the rate
                ' rebuilt in ex-tax mode.
                If NxtItemNo <> ItemNo Or NxtSelling <> Val(Dv_Dtl.Item(S).Item("Bill_Selling").ToString & "") Then
                    ChkCurItem = True
                Else
                    ' A row that does not end its line only adds to the More_Page_Tot_* fields:
                    ' quantities and amounts are summed, while name, rate, discount %, GST % and
                    ' MRP take this row's value.
                    More_Page_Tot_Qty = More_Page_Tot_Qty + ItemQty
                    More_Page_Tot_FreeQty = More_Page_Tot_FreeQty + ItemFreeQty
                    More_Page_Tot_Item_Name = ItemName
                    More_Page_Tot_Item_Selling = ItemSelling
                    More_Page_Tot_Basic_Amt = More_Page_Tot_Basic_Amt + ItemBasic_Amt
                    More_Page_Tot_Net_Amt = More_Page_Tot_Net_Amt + ItemNet_Amt
                    More_Page_Tot_Item_Dis_Perc = ItemDisPerc
                    More_Page_Tot_Dis_Amt = More_Page_Tot_Dis_Amt + ItemDis_Amt
                    More_Page_Tot_Dis2_Amt = More_Page_Tot_Dis2_Amt + Item_Disc2_Amt
                    More_Page_Tot_Exchange_Dis_Amt = More_Page_Tot_Exchange_Dis_Amt + Item_Exchange_Dis_Amt
                    More_Page_Tot_Vat_Perc = ItemVatPerc
                    More_Page_Tot_Vat_Amt = More_Page_Tot_Vat_Amt + ItemVat_Amt
                    More_Page_Tot_Item_Mrp = ItemMRP
                    ChkCurItem = False
                End If

                If ChkCurItem = True Then

                    ' A merged line gets one serial number.
                    Foterbillno = Foterbillno + 1
                    ' The new line starts 2 below the bottom of the last Description rectangle,
                    ' which after notes or serial rows is the last of those, and is drawn a
                    ' further 2 lower, so plain lines sit 19 apart.
                    FoterHead = Rect_Name.Top + Rect_Name.Height + 2
                    ' The page breaks when this line's top plus the extra note height reaches the
                    ' reserved footer band of 12 + lHead rows. Example: Print_Height 1169 and
                    ' three footer messages give 1169 − 15 × 15 = 944, so a line starting at 944
                    ' or lower moves to the next page. Note lines and serial rows count toward the
                    ' extra height.
                    If FoterHead + Itemnote_Count + If(Serial_Imei <> "", Det_No, 0) + If(Serial_Battery <> "", Det_No, 0) + If(Serial_Charger <> "", Det_No, 0) + If(Serial_SerialNo <> "", Det_No, 0) >= Print_Height - (Det_No * (12 + lHead)) Then
                        ' On a continuation page the footer separator is still drawn at its usual
                        ' height, but nothing below it except "Continue ...".
                        e.Graphics.DrawLine(Pens.Gray, 0, Print_Height - (Det_No * (11 + lHead)), A4_Print_Width, Print_Height - (Det_No * (11 + lHead)))
                        FoterHead = Print_Height - (Det_No * 2)
                        RectCompAddr2 = New Rectangle(CntrNo, FoterHead, A4_Print_Width, Det_No)
                        Prn_StrVal = "Continue ..."
                        e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr2, RightFormat)
                        e.HasMorePages = True

                        ' Saving S makes the next page start with this same row. Earlier rows of
                        ' an unfinished line stay in the More_Page_Tot_* fields, and this row's
                        ' own values are added only after the test, so on resume it is counted
                        ' once.
                        More_Page_CurRow = S
                        ' Subtracting 1 undoes this line's serial increment, so it gets the same
                        ' number on the next page.
                        More_Page_Sno = Foterbillno - 1
                        Exit Sub
                    End If

                    ' The ending row joins the total; for an unmerged line the fields start at
                    ' zero, so the line prints its own values.
                    More_Page_Tot_Qty = More_Page_Tot_Qty + ItemQty
                    More_Page_Tot_FreeQty = More_Page_Tot_FreeQty + ItemFreeQty
                    More_Page_Tot_Item_Name = ItemName
                    More_Page_Tot_Item_Selling = ItemSelling
                    More_Page_Tot_Basic_Amt = More_Page_Tot_Basic_Amt + ItemBasic_Amt
                    More_Page_Tot_Net_Amt = More_Page_Tot_Net_Amt + ItemNet_Amt
                    More_Page_Tot_Item_Dis_Perc = ItemDisPerc
                    More_Page_Tot_Dis_Amt = More_Page_Tot_Dis_Amt + ItemDis_Amt
                    More_Page_Tot_Dis2_Amt = More_Page_Tot_Dis2_Amt + Item_Disc2_Amt
                    More_Page_Tot_Exchange_Dis_Amt = More_Page_Tot_Exchange_Dis_Amt + Item_Exchange_Dis_Amt
                    More_Page_Tot_Vat_Perc = ItemVatPerc
                    More_Page_Tot_Vat_Amt = More_Page_Tot_Vat_Amt + ItemVat_Amt
                    More_Page_Tot_Item_Mrp = ItemMRP

                    ' The totals become the values printed for this line.
                    ItemQty = More_Page_Tot_Qty
                    ItemFreeQty = More_Page_Tot_FreeQty
                    ItemName = More_Page_Tot_Item_Name
                    ItemSelling = More_Page_Tot_Item_Selling
                    ItemBasic_Amt = More_Page_Tot_Basic_Amt
                    ItemNet_Amt = More_Page_Tot_Net_Amt
                    ItemDisPerc = More_Page_Tot_Item_Dis_Perc
                    ItemDis_Amt = More_Page_Tot_Dis_Amt
                    Item_Disc2_Amt = More_Page_Tot_Dis2_Amt
                    Item_Exchange_Dis_Amt = More_Page_Tot_Exchange_Dis_Amt
                    ItemVatPerc = More_Page_Tot_Vat_Perc
                    ItemVat_Amt = More_Page_Tot_Vat_Amt
                    ItemMRP = More_Page_Tot_Item_Mrp

                    ' The fields are cleared before the next row so each printed line starts from
                    ' zero.
                    More_Page_Tot_Qty = 0
                    More_Page_Tot_FreeQty = 0
                    More_Page_Tot_Item_Name = ""
                    More_Page_Tot_Item_Selling = 0
                    More_Page_Tot_Basic_Amt = 0
                    More_Page_Tot_Net_Amt = 0
                    More_Page_Tot_Item_Dis_Perc = 0
                    More_Page_Tot_Dis_Amt = 0
                    More_Page_Tot_Dis2_Amt = 0
                    More_Page_Tot_Exchange_Dis_Amt = 0
                    More_Page_Tot_Vat_Perc = 0
                    More_Page_Tot_Vat_Amt = 0
                    More_Page_Tot_Item_Mrp = 0

                    ' Quantity decimals come from the item master's item_decimal. Example: 2
                    ' decimals format 1.5 as "1.50"; 0 gives a whole number.
                    Prn_StrVal = Format(ItemQty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0", ItemDecimal)))
                    ' A line with zero quantity but a free quantity shows the free quantity
                    ' instead.
                    If Val(ItemQty) = 0 And Val(ItemFreeQty) <> 0 Then Prn_StrVal = Format(ItemFreeQty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0", ItemDecimal)))

                    ' The unit id, when found, follows the quantity after a space.
                    If ItemUomDes <> "" Then Prn_StrVal = Prn_StrVal & " " & ItemUomDes
                    ' FontGot keeps the most decimal places of the lines printed so far, for the
                    ' total quantity on the last page.
                    If ItemDecimal > FontGot Then
                        FontGot = ItemDecimal
                    End If

                    ' The same column layout as the header row, placed at the new line's top.
                    Rect_Sno = New Rectangle(CntrNo, FoterHead + 2, A4_Print_Width * 0.05, Det_No)
                    Rect_Hsn = New Rectangle(Rect_Sno.Left + Rect_Sno.Width, Rect_Sno.Top, A4_Print_Width * 0.12, Det_No)
                    Rect_Name = New Rectangle(Rect_Hsn.Left + Rect_Hsn.Width, Rect_Hsn.Top, A4_Print_Width * ItemNameW, Det_No)
                    Rect_Qty = New Rectangle(Rect_Name.Left + Rect_Name.Width, Rect_Name.Top, A4_Print_Width * 0.15, Det_No)
                    Rect_Rate = New Rectangle(Rect_Qty.Left + Rect_Qty.Width, Rect_Qty.Top, A4_Print_Width * ItemVatW, Det_No)
                    Rect_Mrp = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, A4_Print_Width * ItemSellingW, Det_No)
                    Rect_Free = New Rectangle(Rect_Mrp.Left + Rect_Mrp.Width, Rect_Mrp.Top, A4_Print_Width * 0, Det_No)
                    Rect_Dis = New Rectangle(Rect_Free.Left + Rect_Free.Width, Rect_Free.Top, A4_Print_Width * ItemDisW, Det_No)
                    Rect_Vat = New Rectangle(Rect_Dis.Left + Rect_Dis.Width, Rect_Dis.Top, A4_Print_Width * 0.07, Det_No)
                    Rect_Amt = New Rectangle(Rect_Vat.Left + Rect_Vat.Width, Rect_Vat.Top, A4_Print_Width * ItemBasic_AmtW, Det_No)

                    ' The Integer serial is converted to text implicitly for DrawString.
                    e.Graphics.DrawString(Foterbillno, Font1, Brushes.Black, Rect_Sno, StFormat)
                    e.Graphics.DrawString(ItemHSN, Font1, Brushes.Black, Rect_Hsn, StFormat)

                    If ItemRegionalLanguage <> "" Then
                        ' When a regional short name was found it replaces the upper-cased name
                        ' and is drawn in the configured regional font and size.
                        Draw_With_Temp_Font(e.Graphics, ItemRegionalLanguage, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Font1.Style), Brushes.Black, Rect_Name, StFormat)
                    Else
                        e.Graphics.DrawString(ItemName, Font1, Brushes.Black, Rect_Name, StFormat)
                    End If

                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Qty, RightFormat)

                    If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString(Format(ItemMRP, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Mrp, RightFormat)

                    ' A free-only line shows FREE in the Rate column and leaves discount, GST %
                    ' and Amount blank.
                    If Val(ItemQty) = 0 And Val(ItemFreeQty) <> 0 Then
                        e.Graphics.DrawString("FREE", Font1, Brushes.Black, Rect_Rate, RightFormat)
                    Else

                        e.Graphics.DrawString(Format(ItemSelling, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Rate, RightFormat)
                        ' A star marks a rate that differs from Bill_Mast_Selling; it is drawn in
                        ' a 10-wide rectangle just right of the Rate column.
                        If ItemSelling <> ItemMast_M_Selling Then
                            Rect_Rate = New Rectangle(Rect_Rate.Left + Rect_Rate.Width, Rect_Rate.Top, 10, Det_No)
                            Draw_With_Temp_Font(e.Graphics, "*", New Font(Font1.Name, Font1.Size, FontStyle.Bold), Brushes.Black, Rect_Rate, StFormat)
                        End If

                        ' The discount amount prints only when nonzero.
                        If Val(ItemDis_Amt) <> 0 Then e.Graphics.DrawString(Format(ItemDis_Amt, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Dis, RightFormat)

                        ' The GST percentage uses the money format; the amount is the basic
                        ' amount, already net of VAT in ex-tax mode.
                        e.Graphics.DrawString(Format(ItemVatPerc, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Vat, RightFormat)
                        e.Graphics.DrawString(Format(ItemBasic_Amt, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Amt, RightFormat)

                    End If

                    If Itemnote <> "" Then
                        ' The note rectangle is tall enough for all its lines, and Rect_Name moves
                        ' down to it, so serial rows and the next line start below the note.
                        Rect_Name = New Rectangle(Rect_Name.Left, Rect_Name.Top + Rect_Name.Height, Rect_Name.Width, Det_No + Itemnote_Count)
                        Draw_With_Temp_Font(e.Graphics, "Note : " & Itemnote, New Font(Font1.Name, Font1.Size, FontStyle.Bold), Brushes.Black, Rect_Name, StFormat)
                    End If

                    If Serial_Imei <> "" Then
                        ' Each serial detail gets its own row under the previous one, in the same
                        ' bold font as the note.
                        Rect_Name = New Rectangle(Rect_Name.Left, Rect_Name.Top + Rect_Name.Height, Rect_Name.Width, Det_No)
                        Draw_With_Temp_Font(e.Graphics, "Imei # " & Serial_Imei, New Font(Font1.Name, Font1.Size, FontStyle.Bold), Brushes.Black, Rect_Name, StFormat)
                    End If
                    If Serial_Battery <> "" Then
                        Rect_Name = New Rectangle(Rect_Name.Left, Rect_Name.Top + Rect_Name.Height, Rect_Name.Width, Det_No)
                        Draw_With_Temp_Font(e.Graphics, "Battery # " & Serial_Battery, New Font(Font1.Name, Font1.Size, FontStyle.Bold), Brushes.Black, Rect_Name, StFormat)
                    End If
                    If Serial_Charger <> "" Then
                        Rect_Name = New Rectangle(Rect_Name.Left, Rect_Name.Top + Rect_Name.Height, Rect_Name.Width, Det_No)
                        Draw_With_Temp_Font(e.Graphics, "Charger # " & Serial_Charger, New Font(Font1.Name, Font1.Size, FontStyle.Bold), Brushes.Black, Rect_Name, StFormat)
                    End If
                    If Serial_SerialNo <> "" Then
                        Rect_Name = New Rectangle(Rect_Name.Left, Rect_Name.Top + Rect_Name.Height, Rect_Name.Width, Det_No)
                        Draw_With_Temp_Font(e.Graphics, "Serial # " & Serial_SerialNo, New Font(Font1.Name, Font1.Size, FontStyle.Bold), Brushes.Black, Rect_Name, StFormat)
                    End If
                    Continue For
                End If

            Next

            If Dv_Note.Count > 0 Then
                ' The bill note needs two rows above the footer band; if they are not free, the
                ' page breaks. S equals Dv_Dtl.Count here, so the next page prints no item lines,
                ' only the note and the footer.
                If FoterHead + (Det_No * 2) >= Print_Height - (Det_No * (12 + lHead)) Then
                    e.Graphics.DrawLine(Pens.Gray, 0, Print_Height - (Det_No * (11 + lHead)), A4_Print_Width, Print_Height - (Det_No * (11 + lHead)))
                    FoterHead = Print_Height - (Det_No * 2)
                    RectCompAddr2 = New Rectangle(CntrNo, FoterHead, A4_Print_Width, Det_No)
                    Prn_StrVal = "Continue ..."
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr2, RightFormat)
                    e.HasMorePages = True

                    More_Page_CurRow = S
                    ' No further item lines print after a note break, so this serial value is not
                    ' used by the next page.
                    More_Page_Sno = Foterbillno - 1
                    Exit Sub

                End If

                If Dv_Note.Item(0).Item("Bill_Note").ToString <> String.Empty Then
                    ' A non-blank note is printed in the last two rows of the page, in 8.5 bold,
                    ' after a 20-wide blank lead.
                    FoterHead = Print_Height - (Det_No * 2)
                    RectCompName = New Rectangle(CntrNo, FoterHead, A4_Print_Width, Det_No * 2)
                    Pen_Gray.Color = Color.Gray

                    Rect_Sno = New Rectangle(CntrNo, FoterHead, 20, Det_No * 2)
                    Rect_Name = New Rectangle(Rect_Sno.Left + Rect_Sno.Width, Rect_Sno.Top, A4_Print_Width - Rect_Sno.Width, Det_No * 2)

                    Prn_StrVal = ""
                    Font1 = New Font(DefaultFontName, 8.5, FontStyle.Bold)
                    Pen_Gray.Color = Color.Gray
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Sno, StFormat)

                    Prn_StrVal = Dv_Note.Item(0).Item("Bill_Note").ToString
                    Font1 = New Font(DefaultFontName, 8.5, FontStyle.Bold)
                    e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Name, StFormat)
                    Font1 = New Font(DefaultFontName, 8.5, FontStyle.Regular)
                End If

                ' This value survives into the footer only when the tax summary is turned on but
                ' Dv_TaxSum is empty, where it can move the amount in words down.
                FoterHead = Rect_Name.Top + Rect_Name.Height
            End If

            ''Print Footer
            More_Page_CurRow = S
            ' Reaching this point means the loop ran to its end, so S is at least Dv_Dtl.Count and
            ' this test holds: the footer page is the last page, and the row pointer is reset to 0
            ' for the next job.
            If S >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If

            '------------------------------------------------------------------------------
            e.Graphics.DrawLine(Pens.Gray, CntrNo, Print_Height - (Det_No * (11 + lHead)), A4_Print_Width, Print_Height - (Det_No * (11 + lHead)))

            Dim TaxSum_Row As Integer

            ' The tax summary starts one row below the footer separator in the left 70% of the
            ' width, leaving the row between for Tot Qty. Example: a 627 width gives a 439 block
            ' with columns 66, 119 and 66, then 94 and 94 for the IGst or SGst and CGst columns.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    Rect_Inv_Head = New Rectangle(CntrNo, Print_Height - (Det_No * (10 + lHead)), A4_Print_Width * 0.7, Det_No)
                    FoterHead = Rect_Inv_Head.Top
                    Rect_Vat = New Rectangle(Rect_Inv_Head.Left, FoterHead, Rect_Inv_Head.Width * 0.15, Det_No)
                    Rect_Amt = New Rectangle(Rect_Vat.Left + Rect_Vat.Width, FoterHead, Rect_Inv_Head.Width * 0.27, Det_No)
                    Rect_Sno = New Rectangle(Rect_Amt.Left + Rect_Amt.Width, FoterHead, Rect_Inv_Head.Width * 0.15, Det_No)
                    Rect_Dis = New Rectangle(Rect_Sno.Left + Rect_Sno.Width, FoterHead, A4_Print_Width * 0.15, Det_No)
                    Rect_Mrp = New Rectangle(Rect_Dis.Left + Rect_Dis.Width, FoterHead, A4_Print_Width * 0.15, Det_No)

                    Font1 = New Font(DefaultFontName, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", Font1, Brushes.Black, Rect_Vat, RightFormat)
                    e.Graphics.DrawString("Amt", Font1, Brushes.Black, Rect_Amt, RightFormat)
                    ' When the bill carries other cess, the third column shows cess instead of
                    ' GST, both in the header and in each row.
                    If Val(Oth_Cess) = 0 Then
                        e.Graphics.DrawString("Gst", Font1, Brushes.Black, Rect_Sno, RightFormat)
                    Else
                        e.Graphics.DrawString("Cess", Font1, Brushes.Black, Rect_Sno, RightFormat)
                    End If

                    ' Bill_Type 2, 5, 6 or 7 gets a single IGst column; any other type splits into
                    ' SGst and CGst.
                    If Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 7 Then
                        e.Graphics.DrawString("IGst", Font1, Brushes.Black, Rect_Dis, RightFormat)
                    Else
                        e.Graphics.DrawString("SGst", Font1, Brushes.Black, Rect_Dis, RightFormat)
                        e.Graphics.DrawString("CGst", Font1, Brushes.Black, Rect_Mrp, RightFormat)
                    End If
                    Font1 = New Font(DefaultFontName, 8, FontStyle.Regular)
                    ' Data rows start one row below the headers.
                    FoterHead = FoterHead + Det_No

                    For TaxSum_Row = 0 To Dv_TaxSum.Count - 1
                        Rect_Vat = New Rectangle(Rect_Inv_Head.Left, FoterHead, Rect_Inv_Head.Width * 0.15, Det_No)
                        Rect_Amt = New Rectangle(Rect_Vat.Left + Rect_Vat.Width, FoterHead, Rect_Inv_Head.Width * 0.27, Det_No)
                        Rect_Sno = New Rectangle(Rect_Amt.Left + Rect_Amt.Width, FoterHead, Rect_Inv_Head.Width * 0.15, Det_No)
                        Rect_Dis = New Rectangle(Rect_Sno.Left + Rect_Sno.Width, FoterHead, A4_Print_Width * 0.15, Det_No)
                        Rect_Mrp = New Rectangle(Rect_Dis.Left + Rect_Dis.Width, FoterHead, A4_Print_Width * 0.15, Det_No)

                        ' The rate shows the VAT percent, followed by "-" and the other-cess
                        ' percent when the bill has other cess, for example "18.00-1.00".
                        Prn_StrVal = Format(Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_Vat_Perc") & ""), "#0.00")
                        If Val(Oth_Cess) = 0 Then
                        Else
                            Prn_StrVal = Prn_StrVal & "-" & Format(Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_OthCess_Perc") & ""), "#0.00")
                        End If
                        e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Vat, RightFormat)

                        ' The taxable amount is the row's net amount less TCS, packing, freight,
                        ' VAT and the three cess amounts. Example: net 1180 with VAT 180 and
                        ' nothing else gives 1000.
                        Prn_StrVal = Format(Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_Net_Amt") & "") - Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_TCS_Amt") & "") - Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_Packing_Amt") & "") - Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_Freight_Amt") & "") - Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_Vat_Amt") & "") - Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_Cess_Amt") & "") - Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Amt, RightFormat)

                        If Val(Oth_Cess) = 0 Then
                            Prn_StrVal = Format(Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        Else
                            Prn_StrVal = Format(Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        End If
                        e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Sno, RightFormat)

                        If Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 7 Then
                            ' On IGst bills the whole VAT amount goes in the IGst column;
                            ' otherwise the SGst and CGst amounts come from their own fields.
                            Prn_StrVal = Format(Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Dis, RightFormat)
                        Else
                            Prn_StrVal = Format(Val(Dv_TaxSum.Item(TaxSum_Row).Item("bill_sgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Dis, RightFormat)
                            Prn_StrVal = Format(Val(Dv_TaxSum.Item(TaxSum_Row).Item("bill_cgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Mrp, RightFormat)
                        End If

                        FoterHead = FoterHead + Det_No

                        ' A nonzero cess adds a sub-row under its rate with the cess percent and
                        ' amount, plus an Addl Cess pair in the last two columns when that amount
                        ' is also nonzero; each sub-row moves FoterHead down one row.
                        If Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_Cess_Amt") & "") <> 0 Then

                            Rect_Vat = New Rectangle(Rect_Inv_Head.Left, FoterHead, Rect_Inv_Head.Width * 0.15, Det_No)
                            Rect_Amt = New Rectangle(Rect_Vat.Left + Rect_Vat.Width, FoterHead, Rect_Inv_Head.Width * 0.27, Det_No)
                            Rect_Sno = New Rectangle(Rect_Amt.Left + Rect_Amt.Width, FoterHead, Rect_Inv_Head.Width * 0.15, Det_No)
                            Rect_Dis = New Rectangle(Rect_Sno.Left + Rect_Sno.Width, FoterHead, A4_Print_Width * 0.15, Det_No)
                            Rect_Mrp = New Rectangle(Rect_Dis.Left + Rect_Dis.Width, FoterHead, A4_Print_Width * 0.15, Det_No)


                            Prn_StrVal = "+ Cess "
                            Prn_StrVal = Prn_StrVal & Format(Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Vat, RightFormat)

                            Prn_StrVal = Format(Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Sno, RightFormat)

                            If Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_AddlCess_Amt") & "") <> 0 Then
                                e.Graphics.DrawString("Addl Cess", Font1, Brushes.Black, Rect_Dis, RightFormat)
                                Prn_StrVal = Format(Val(Dv_TaxSum.Item(TaxSum_Row).Item("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Mrp, RightFormat)
                            End If

                            FoterHead = FoterHead + Det_No

                        End If
                    Next
                End If
            End If

            ' FoterRow is the footer separator's y; Tot Qty prints in the row starting there.
            FoterRow = Print_Height - (Det_No * (11 + lHead))

            Rect_Sno = New Rectangle(CntrNo, FoterRow, A4_Print_Width * 0.05, Det_No)
            Rect_Hsn = New Rectangle(Rect_Sno.Left + Rect_Sno.Width, Rect_Sno.Top, A4_Print_Width * 0.12, Det_No)
            Rect_Name = New Rectangle(Rect_Hsn.Left + Rect_Hsn.Width, Rect_Hsn.Top, A4_Print_Width * ItemNameW, Det_No)
            ' The Tot Qty rectangle spans Description plus 8% of the width and is right-aligned,
            ' so the text ends inside the Qty column.
            Rect_Qty = New Rectangle(Rect_Name.Left, Rect_Name.Top, Rect_Name.Width + (A4_Print_Width * 0.08), Det_No)
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)

            ' FontGot supplies the decimals. Example: FontGot 2 and a head total of 5 print "Tot
            ' Qty : 5.00".
            Prn_StrVal = "Tot Qty : " & Format(Tot_Qty, IIf(FontGot = 0, "#0", "#0." & New String("0", FontGot)))
            If More_Page_Weight <> 0 Then
                ' The weight printed comes from Get_Tot_Weight(), placed before the quantity with
                ' two spaces.
                More_Page_Weight = Get_Tot_Weight()
                Prn_StrVal = More_Page_Weight & "  " & Prn_StrVal
            End If

            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Qty, RightFormat)

            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)

            ' The totals column is the right 30% of the width, split evenly between label and
            ' value, starting on the separator row. Example: 627 gives a column at 439, 188 wide,
            ' with 94 for each half.
            Rect_Inv_Head = New Rectangle(A4_Print_Width * 0.7, Print_Height - (Det_No * (11 + lHead)), A4_Print_Width * 0.3, Det_No)
            Rect_Inv_Det = New Rectangle(Rect_Inv_Head.Left, Rect_Inv_Head.Top, Rect_Inv_Head.Width * 0.5, Det_No)
            Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Inv_Head.Width * 0.5, Det_No)

            e.Graphics.DrawString("Total :", Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)

            ' In ex-tax mode the total drops the bill VAT so it matches the line amounts. Only
            ' lines printed on this page can clear MrpDis_Flag, and a page with no item rows
            ' follows the first detail row's formula.
            If MrpDis_Flag = False Or (More_Row >= Dv_Dtl.Count And Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl.Item(0).Item("Bill_Formula_Id").ToString & "") <> 13) Then Amount = Amount - Vat_Amt
            ' Total prints the head's basic amount, reduced by the bill VAT when the condition
            ' above holds.
            e.Graphics.DrawString(Format(Amount, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)

            Dim No_ot_Rows As Integer = 0
            ' Each optional row prints only when its amount is nonzero, one row below the
            ' previous, and adds one to No_ot_Rows, which later sets where the footer messages
            ' start. The order is TCS, Packing, Freight, Item Dis, I.Off Dis, Cash Dis, Offr Dis
            ' and Loya Dis.
            If Pay_TCS <> 0 Then
                No_ot_Rows = No_ot_Rows + 1
                Rect_Inv_Head = New Rectangle(A4_Print_Width * 0.7, Rect_Inv_Head.Top + Rect_Inv_Head.Height, A4_Print_Width * 0.3, Det_No)
                Rect_Inv_Det = New Rectangle(Rect_Inv_Head.Left, Rect_Inv_Head.Top, Rect_Inv_Head.Width * 0.5, Det_No)
                Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Inv_Head.Width * 0.5, Det_No)

                e.Graphics.DrawString("(+) TCS :", Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                e.Graphics.DrawString(Format(Pay_TCS, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)

            End If

            If Pack_Chg <> 0 Then

                No_ot_Rows = No_ot_Rows + 1
                Rect_Inv_Head = New Rectangle(A4_Print_Width * 0.7, Rect_Inv_Head.Top + Rect_Inv_Head.Height, A4_Print_Width * 0.3, Det_No)
                Rect_Inv_Det = New Rectangle(Rect_Inv_Head.Left, Rect_Inv_Head.Top, Rect_Inv_Head.Width * 0.5, Det_No)
                Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Inv_Head.Width * 0.5, Det_No)

                e.Graphics.DrawString("(+) Packing  :", Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                e.Graphics.DrawString(Format(Pack_Chg, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)

            End If

            If Freight <> 0 Then

                No_ot_Rows = No_ot_Rows + 1
                Rect_Inv_Head = New Rectangle(A4_Print_Width * 0.7, Rect_Inv_Head.Top + Rect_Inv_Head.Height, A4_Print_Width * 0.3, Det_No)
                Rect_Inv_Det = New Rectangle(Rect_Inv_Head.Left, Rect_Inv_Head.Top, Rect_Inv_Head.Width * 0.5, Det_No)
                Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Inv_Head.Width * 0.5, Det_No)

                e.Graphics.DrawString("(+) Freight  :", Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                e.Graphics.DrawString(Format(Freight, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)
            End If

            ' These rows only display head values; Net Amount below is read from Bill_Net_Amt, not
            ' summed from them.
            If Ident_Disc <> 0 Then

                No_ot_Rows = No_ot_Rows + 1
                Rect_Inv_Head = New Rectangle(A4_Print_Width * 0.7, Rect_Inv_Head.Top + Rect_Inv_Head.Height, A4_Print_Width * 0.3, Det_No)
                Rect_Inv_Det = New Rectangle(Rect_Inv_Head.Left, Rect_Inv_Head.Top, Rect_Inv_Head.Width * 0.5, Det_No)
                Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Inv_Head.Width * 0.5, Det_No)

                e.Graphics.DrawString("(-) Item Dis :", Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                e.Graphics.DrawString(Format(Ident_Disc, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)

            End If

            If Ident_Disc2 <> 0 Then

                No_ot_Rows = No_ot_Rows + 1
                Rect_Inv_Head = New Rectangle(A4_Print_Width * 0.7, Rect_Inv_Head.Top + Rect_Inv_Head.Height, A4_Print_Width * 0.3, Det_No)
                Rect_Inv_Det = New Rectangle(Rect_Inv_Head.Left, Rect_Inv_Head.Top, Rect_Inv_Head.Width * 0.5, Det_No)
                Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Inv_Head.Width * 0.5, Det_No)

                e.Graphics.DrawString("(-) I.Off Dis:", Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                e.Graphics.DrawString(Format(Ident_Disc2, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)


            End If

            If Cash_Disc1 <> 0 Then

                No_ot_Rows = No_ot_Rows + 1
                Rect_Inv_Head = New Rectangle(A4_Print_Width * 0.7, Rect_Inv_Head.Top + Rect_Inv_Head.Height, A4_Print_Width * 0.3, Det_No)
                Rect_Inv_Det = New Rectangle(Rect_Inv_Head.Left, Rect_Inv_Head.Top, Rect_Inv_Head.Width * 0.5, Det_No)
                Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Inv_Head.Width * 0.5, Det_No)

                e.Graphics.DrawString("(-) Cash Dis :", Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                e.Graphics.DrawString(Format(Cash_Disc1, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)

            End If

            If Cash_Disc2 <> 0 Then

                No_ot_Rows = No_ot_Rows + 1
                Rect_Inv_Head = New Rectangle(A4_Print_Width * 0.7, Rect_Inv_Head.Top + Rect_Inv_Head.Height, A4_Print_Width * 0.3, Det_No)
                Rect_Inv_Det = New Rectangle(Rect_Inv_Head.Left, Rect_Inv_Head.Top, Rect_Inv_Head.Width * 0.5, Det_No)
                Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Inv_Head.Width * 0.5, Det_No)

                e.Graphics.DrawString("(-) Offr Dis :", Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                e.Graphics.DrawString(Format(Cash_Disc2, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)

            End If

            If Loy_Disc <> 0 Then

                No_ot_Rows = No_ot_Rows + 1
                Rect_Inv_Head = New Rectangle(A4_Print_Width * 0.7, Rect_Inv_Head.Top + Rect_Inv_Head.Height, A4_Print_Width * 0.3, Det_No)
                Rect_Inv_Det = New Rectangle(Rect_Inv_Head.Left, Rect_Inv_Head.Top, Rect_Inv_Head.Width * 0.5, Det_No)
                Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Inv_Head.Width * 0.5, Det_No)

                e.Graphics.DrawString("(-) Loya Dis :", Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
                e.Graphics.DrawString(Format(Loy_Disc, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)
                Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)

            End If

            ' The GST row is printed even when the bill VAT is zero.
            Rect_Inv_Head = New Rectangle(A4_Print_Width * 0.7, Rect_Inv_Head.Top + Rect_Inv_Head.Height, A4_Print_Width * 0.3, Det_No)
            Rect_Inv_Det = New Rectangle(Rect_Inv_Head.Left, Rect_Inv_Head.Top, Rect_Inv_Head.Width * 0.5, Det_No)
            Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Inv_Head.Width * 0.5, Det_No)

            Prn_StrVal = ""
            If Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 7 Then
                Prn_StrVal = "IGst :"
            Else
                Prn_StrVal = "Gst :"
            End If
            ' The label reads "(+)" in ex-tax mode or when the first detail row uses formula 13,
            ' and "Incl" otherwise; only row 0 is checked.
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl.Item(0).Item("Bill_Formula_Id").ToString) = 13 Then
                Prn_StrVal = "(+) " & Prn_StrVal
            Else
                Prn_StrVal = "Incl " & Prn_StrVal
            End If
            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
            e.Graphics.DrawString(Format(Vat_Amt, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)

            Rect_Inv_Head = New Rectangle(A4_Print_Width * 0.7, Rect_Inv_Head.Top + Rect_Inv_Head.Height, A4_Print_Width * 0.3, Det_No)
            Rect_Inv_Det = New Rectangle(Rect_Inv_Head.Left, Rect_Inv_Head.Top, Rect_Inv_Head.Width * 0.5, Det_No)
            Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Inv_Head.Width * 0.5, Det_No)

            ' Round Off is also printed even when zero.
            e.Graphics.DrawString("Round Off :", Font1, Brushes.Black, Rect_Inv_Det, RightFormat)
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Bold)
            e.Graphics.DrawString(Format(Round_off, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)
            Font1 = New Font(DefaultFontName, DefaultFontSize, FontStyle.Regular)


            Dim C2W = New Cls_Amount_2_Words
            ' The amount in words fills two rows of the left 70%, level with the Round Off row, so
            ' it sits beside Round Off and Net Amount.
            Rect_Name = New Rectangle(CntrNo, Rect_Inv_Det.Top, A4_Print_Width * 0.7, Det_No * 2)
            If Prop_Print_Tax_Summary = 1 Then
                ' With the tax summary on, the words move down to FoterHead when the summary rows
                ' end lower than the Round Off row.
                If FoterHead < Rect_Inv_Det.Top Then FoterHead = Rect_Inv_Det.Top
                Rect_Name = New Rectangle(CntrNo, FoterHead, A4_Print_Width * 0.7, Det_No * 2)
            End If
            e.Graphics.DrawString(C2W.ConvertNumberToWords(Net_Amount, False), Font1, Brushes.Black, Rect_Name, StFormat)

            ' Net Amount is the row below Round Off, with its value in Verdana 10 bold.
            Rect_Inv_Head = New Rectangle(A4_Print_Width * 0.7, Rect_Inv_Det.Top + Rect_Inv_Det.Height, A4_Print_Width * 0.3, Det_No)

            Rect_Inv_Det = New Rectangle(Rect_Inv_Head.Left, Rect_Inv_Head.Top, Rect_Inv_Head.Width * 0.5, Det_No)
            Rect_Inv_Det_Value = New Rectangle(Rect_Inv_Det.Left + Rect_Inv_Det.Width, Rect_Inv_Det.Top, Rect_Inv_Head.Width * 0.5, Det_No)

            e.Graphics.DrawString("Net Amount :", Font1, Brushes.Black, Rect_Inv_Det, RightFormat)

            Font1 = New Font(DefaultFontName, 10, FontStyle.Bold)
            e.Graphics.DrawString(Format(Net_Amount, Format_AmtWithPaise), Font1, Brushes.Black, Rect_Inv_Det_Value, RightFormat)

            ' Footer messages print in Verdana 8 regular.
            Font1 = New Font(DefaultFontName, 8, FontStyle.Regular)

            ' Footer messages start under the Net Amount row. The totals take 4 + No_ot_Rows rows
            ' from Print_Height − Det_No × (11 + lHead), so they end at Print_Height − Det_No × (7
            ' − No_ot_Rows + lHead). Example for portrait A4: height 1169, three messages and two
            ' optional rows put the totals at 959, ending at 959 + 90 = 1049 = 1169 − 15 × 8.
            If Prop_Print_Tax_Summary = 0 Then
                FoterHead = Print_Height - (Det_No * (7 - No_ot_Rows + lHead))
            Else
                ' With a tax summary, messages start two rows below the top of the amount-in-words
                ' rectangle, just under it, but never higher than where they would start without a
                ' summary.
                FoterHead = FoterHead + (Det_No * 2)

                If FoterHead < Print_Height - (Det_No * (7 - No_ot_Rows + lHead)) Then FoterHead = Print_Height - (Det_No * (7 - No_ot_Rows + lHead))
            End If

            ' A rule separates the totals from the messages.
            e.Graphics.DrawLine(Pens.Gray, CntrNo, FoterHead, A4_Print_Width, FoterHead)
            ' Messages 1 to 10 print in order, one row each, left-aligned over the full width;
            ' blank ones are skipped and leave no gap.
            If Sales_Print_Ini.Message_1.Trim <> "" Then
                FoterHead = FoterHead + Det_No
                RectCompAddr1 = New Rectangle(CntrNo, FoterHead, A4_Print_Width, Det_No)
                Prn_StrVal = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr1, StFormat)
            End If

            If Sales_Print_Ini.Message_2.Trim <> "" Then
                FoterHead = FoterHead + Det_No
                RectCompAddr1 = New Rectangle(CntrNo, FoterHead, A4_Print_Width, Det_No)
                Prn_StrVal = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr1, StFormat)
            End If
            If Sales_Print_Ini.Message_3.Trim <> "" Then
                FoterHead = FoterHead + Det_No
                RectCompAddr1 = New Rectangle(CntrNo, FoterHead, A4_Print_Width, Det_No)
                Prn_StrVal = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr1, StFormat)
            End If

            If Sales_Print_Ini.Message_4.Trim <> "" Then
                FoterHead = FoterHead + Det_No
                RectCompAddr1 = New Rectangle(CntrNo, FoterHead, A4_Print_Width, Det_No)
                Prn_StrVal = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr1, StFormat)
            End If
            If Sales_Print_Ini.Message_5.Trim <> "" Then
                FoterHead = FoterHead + Det_No
                RectCompAddr1 = New Rectangle(CntrNo, FoterHead, A4_Print_Width, Det_No)
                Prn_StrVal = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr1, StFormat)
            End If


            If Sales_Print_Ini.Message_6.Trim <> "" Then
                FoterHead = FoterHead + Det_No
                RectCompAddr1 = New Rectangle(CntrNo, FoterHead, A4_Print_Width, Det_No)
                Prn_StrVal = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr1, StFormat)
            End If


            If Sales_Print_Ini.Message_7.Trim <> "" Then
                FoterHead = FoterHead + Det_No
                RectCompAddr1 = New Rectangle(CntrNo, FoterHead, A4_Print_Width, Det_No)
                Prn_StrVal = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr1, StFormat)
            End If

            If Sales_Print_Ini.Message_8.Trim <> "" Then
                FoterHead = FoterHead + Det_No
                RectCompAddr1 = New Rectangle(CntrNo, FoterHead, A4_Print_Width, Det_No)
                Prn_StrVal = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr1, StFormat)
            End If

            If Sales_Print_Ini.Message_9.Trim <> "" Then
                FoterHead = FoterHead + Det_No
                RectCompAddr1 = New Rectangle(CntrNo, FoterHead, A4_Print_Width, Det_No)
                Prn_StrVal = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr1, StFormat)
            End If

            If Sales_Print_Ini.Message_10.Trim <> "" Then
                FoterHead = FoterHead + Det_No
                RectCompAddr1 = New Rectangle(CntrNo, FoterHead, A4_Print_Width, Det_No)
                Prn_StrVal = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr1, StFormat)
            End If
            ' "Authorised Signatory" is right-aligned in the rectangle of the last message drawn,
            ' or in the row below the separator when there are no messages.
            If lHead = 0 Then
                FoterHead = FoterHead + Det_No
                RectCompAddr1 = New Rectangle(CntrNo, FoterHead, A4_Print_Width, Det_No)
            End If
            Prn_StrVal = "Authorised Signatory"
            e.Graphics.DrawString(Prn_StrVal, Font1, Brushes.Black, RectCompAddr1, RightFormat)
            ' The loop runs Bottom_Skip + 1 times, so Bottom_Skip 2 adds three rows (45); a value
            ' below 0 adds none.
            For i = 0 To Sales_Print_Ini.Bottom_Skip
                FoterHead = FoterHead + Det_No
            Next
            e.Graphics.DrawString("", Font1, Brushes.Black, CntrNo, FoterHead)
            ' PC_Height receives the bottom of the printed content plus one row, for use outside
            ' this method.
            PC_Height = FoterHead + Det_No

        Catch ex As Exception
            ' Any exception ends the page with whatever was already drawn; HasMorePages is set to
            ' True only just before the early Exit Sub statements, so no further page is
            ' requested.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_35", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub
End Class
