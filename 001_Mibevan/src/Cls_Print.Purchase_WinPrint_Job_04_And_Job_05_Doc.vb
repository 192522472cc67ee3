' Builds Windows print documents for a purchase goods-received note and draws its pages. Each
' builder creates a PrintDocument, applies the printer name and margins from Purchase_Print_Ini,
' places the drawing origin at the margins and attaches a PrintPage handler; the caller then
' prints the returned document. The job 04 handler draws a header, then the rows of Dv_Dtl joined
' to the batch-detail, batch, item and previous-purchase views, then a quantity total. The class
' fields More_Page_CurRow and Page_Tot_* carry the next row to print and the running totals from
' one PrintPage call to the next, and they are cleared once the last row has been drawn.
Imports System.Drawing.Printing

Partial Public Class Cls_Print

    ''' <summary>
    ''' Builds the job 04 document, always in portrait. The printer name is set only when one is
    ''' configured, so an empty setting leaves the document's default printer in place.
    ''' </summary>
    Private Function Purchase_WinPrint_Job_04() As PrintDocument
        Dim MyPrintDoc As New PrintDocument
        If Purchase_Print_Ini.Printer_Name <> String.Empty Then MyPrintDoc.PrinterSettings.PrinterName = Purchase_Print_Ini.Printer_Name
        Dim area As RectangleF
        area = Printable_Area(MyPrintDoc)
        Dim BM As Bitmap = New Bitmap(Convert.ToInt32(Math.Floor(area.Width)), Convert.ToInt32(Math.Floor(area.Height)))
        Dim MyG As Graphics = Graphics.FromImage(BM)
        Dim RecBound As New Rectangle(area.X, area.Y, area.Width, area.Height)
        Dim RecClip As New Rectangle(area.X, area.Y, area.Width, area.Height)

        '*** Define Custom Page ***
        Dim custompage As New PageSettings

        '*** Set the Margin ***
        MyPrintDoc.DefaultPageSettings.Margins.Left = Purchase_Print_Ini.Margin_left
        ' Only the left, top and right margins come from the settings; the bottom margin keeps the
        ' document's default.
        MyPrintDoc.DefaultPageSettings.Margins.Top = Purchase_Print_Ini.Margin_Top
        MyPrintDoc.DefaultPageSettings.Margins.Right = Purchase_Print_Ini.Margin_Right
        MyPrintDoc.PrintController = New StandardPrintController
        ' With OriginAtMargins, (0,0) in the handler is the top-left margin corner, so X_Pos 0 and
        ' the Image_Left and CompName_Left settings are measured from the margins, not from the
        ' paper edge.
        MyPrintDoc.OriginAtMargins = True
        MyPrintDoc.DefaultPageSettings.Landscape = False
        MyG.Dispose()
        BM.Dispose()
        ' The handler is attached once, and the same handler draws every page until it leaves
        ' HasMorePages False.
        AddHandler MyPrintDoc.PrintPage, AddressOf Print_PrintPage_Purchase_WinPrint_Job_04
        Return MyPrintDoc
    End Function

    ''' <summary>
    ''' Draws one page of job 04. It resumes at row More_Page_CurRow of Dv_Dtl, redraws the full
    ''' header on every page, and either stops at the page-break limit with "Continue ..." or
    ''' finishes all rows and draws the total line.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_WinPrint_Job_04(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim CellText As String
        Dim RowIndex As String
        Dim strFormat_Qty As String
        Dim strFormat_Free_Qty As String

        Dim DtlRowIndex As Integer
        Dim FindIndex As Object
        Dim SearchItem As Object

        Dim ItemCode As String
        Dim ItemNo As Long
        Dim ItemIndex As Integer
        Dim ItemName As String
        Dim ItemId As String
        Dim ItemDec As Integer

        Dim MyPrintDoc As PrintDocument = CType(sender, PrintDocument)
        '*** Set the Page Paper Height ***
        Dim PaperHeight As Integer
        ' PaperHeight is the full sheet height in hundredths of an inch, while PaperWidth is only
        ' the width between the margins. The page-break limit and the footer position are both
        ' measured from PaperHeight.
        PaperHeight = MyPrintDoc.DefaultPageSettings.PaperSize.Height
        Dim PaperWidth As Integer = e.MarginBounds.Width
        '*** Set the Coordinates of X and Y ***
        Dim X_Pos As Integer = 0
        Dim Y_Pos As Integer = 0
        ' Height is the base row height, and most vertical steps below are multiples of it.
        Dim Height As Integer = 15
        '*** Row and Col Varaiable (Detail Grid) ***
        Dim Rowi, Coli As Integer
        '*** Alignment Left, Right, Centre ***
        Dim strAlignLeft As New StringFormat
        Dim strAlignRight As New StringFormat
        Dim strAlignCentre As New StringFormat
        '*** Header Rectangle ***
        Dim HgtRch As New Rectangle()
        '*** Height,Width of Line - Start************
        Dim Ht_Line As Integer = 1
        Dim Wd_Line As Integer = 100
        Dim Brush1 As New Pen(Drawing.Color.Gray, Ht_Line)
        Dim Line_Pad As Integer = 5
        '*** Height,Width of Line - End************
        '*** Coordinates and Size of Rectangle - Start************
        Dim Rec1 As New Rectangle()
        Dim Rec2 As New Rectangle()
        Dim Rec3 As New Rectangle()
        Dim Rec4 As New Rectangle()
        Dim Rec5 As New Rectangle()
        Dim Rec6 As New Rectangle()
        Dim Rec7 As New Rectangle()
        Dim Rec8 As New Rectangle()
        Dim Rec9 As New Rectangle()
        Dim Rec10 As New Rectangle()
        Dim Rec11 As New Rectangle()
        Dim Rec12 As New Rectangle()
        Dim Rec13 As New Rectangle()
        Dim Rec14 As New Rectangle()
        Dim Rec15 As New Rectangle()
        Dim Rec16 As New Rectangle()
        Dim Rec17 As New Rectangle()
        Dim Rec18 As New Rectangle()
        Dim Rec19 As New Rectangle()
        '*** Coordinates and Size of Rectangle - End************
        '*** Font Name - Start ***
        Dim Font_Name As String = "Verdana"

        '*** Center/Near the text vertically and horizontally within the string bounds ***
        strAlignLeft.Alignment = StringAlignment.Near
        ' LineAlignment Center centres text vertically inside each cell rectangle, and Alignment
        ' sets the horizontal placement.
        strAlignLeft.LineAlignment = StringAlignment.Center
        strAlignRight.Alignment = StringAlignment.Far
        strAlignRight.LineAlignment = StringAlignment.Center
        strAlignCentre.Alignment = StringAlignment.Center
        strAlignCentre.LineAlignment = StringAlignment.Center
        '*** Center/Near the text vertically and horizontally within the string bounds ***

        '*** Reset the Page Tot Variable ***
        If More_Page_CurRow = 0 Then
            ' More_Page_CurRow is 0 only on the first page of a job, so the totals restart there
            ' and are carried unchanged into every later page.
            Page_Tot_Qty = 0.0
            Page_Tot_FreeQty = 0.0
            Page_Tot_Dis_Amt = 0.0
            Page_Tot_Vat_Amt = 0.0
            Page_Tot_Net_Amt = 0.0
            Page_Tot_Sal_Amt = 0.0
            Page_Tot_Taxable_Net_Amt = 0.0
            Page_Tot_Taxable_Sal_Amt = 0.0
        End If
        '*** Reset the Page Tot Variable ***

        '*** Take the Page Tot Variable to temp variable to fill them full in printing page - Start ***
        Dim Print_Page_Tot_Qty As Double = Page_Tot_Qty
        ' The local copies begin with the totals from earlier pages. Only the quantity totals are
        ' added to and written back, so the printed total is cumulative, not per page.
        Dim Print_Page_Tot_FreeQty As Double = Page_Tot_FreeQty
        Dim Print_Page_Tot_Dis_Amt As Double = Page_Tot_Dis_Amt
        Dim Print_Page_Tot_Vat_Amt As Double = Page_Tot_Vat_Amt
        Dim Print_Page_Tot_Net_Amt As Double = Page_Tot_Net_Amt
        Dim Print_Page_Tot_Sal_Amt As Double = Page_Tot_Sal_Amt
        Dim Print_Page_Tot_Taxable_Net_Amt As Double = Page_Tot_Taxable_Net_Amt
        Dim Print_Page_Tot_Taxable_Sal_Amt As Double = Page_Tot_Taxable_Sal_Amt
        '*** Take the Page Tot Variable to temp variable to fill them full in printing page - End ***

        '*** Execute the report - Start ***
        Try
            '*** Show the Header Picture - Start ***
            If Purchase_Print_Ini.Image <> String.Empty Then
                ' Image.FromFile reads the file again on each page. A missing or unreadable file
                ' throws, and the Catch block then reports the error and ends this page.
                Dim Pic As Image = Drawing.Image.FromFile(Purchase_Print_Ini.Image)
                ' A zero width stretches the image from Image_Left to the right margin, and a zero
                ' height becomes 50.
                HgtRch = New Rectangle(Purchase_Print_Ini.Image_Left, _
                                        Purchase_Print_Ini.Image_Top, _
                                        IIf(Purchase_Print_Ini.Image_Width <> 0, Purchase_Print_Ini.Image_Width, PaperWidth - Purchase_Print_Ini.Image_Left), _
                                        IIf(Purchase_Print_Ini.Image_Height <> 0, Purchase_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(Pic, HgtRch)
                Pic.Dispose()
            End If
            '*** Show the Header Picture - End ***

            '*** Show the Company Name Related field - Start ***
            '*** The Margin from the Left and Line, Title ***
            '*** Intialise first - Start ***
            CellText = ""
            '*** Intialise first - End ***
            '*** You can Changes this part - Start ***
            CellText = Prop_CompName
            ' A CompName_Top of -999 hides the company name. Further down, the same value also
            ' makes the title start at the top of the page.
            If Purchase_Print_Ini.CompName_Top = -999 Then CellText = ""
            '*** Head Font - Start ***
            Dim Head_Font As Font = New Font(Purchase_Print_Ini.CompName_Font_Name, Purchase_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            ' The name is bold unless CompName_Font_Bold is exactly 0.
            If Purchase_Print_Ini.CompName_Font_Bold = 0 Then Head_Font = New Font(Purchase_Print_Ini.CompName_Font_Name, Purchase_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            '*** Head Font - End ***
            '*** Change the cell width first if it is zero ****
            If Purchase_Print_Ini.CompName_Width = 0 Then Purchase_Print_Ini.CompName_Width = PaperWidth - Purchase_Print_Ini.CompName_Left
            '*** Change the cell width first if it is zero ****
            HgtRch = New Rectangle(Purchase_Print_Ini.CompName_Left, Purchase_Print_Ini.CompName_Top, Purchase_Print_Ini.CompName_Width, Purchase_Print_Ini.CompName_Height)
            ' Only the first letter of CompName_Align counts, in either case: L aligns left, R
            ' aligns right, and anything else, including an empty setting, centres the name.
            If Mid(Purchase_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(CellText, Head_Font, Brushes.Black, HgtRch, strAlignLeft)
            ElseIf Mid(Purchase_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(CellText, Head_Font, Brushes.Black, HgtRch, strAlignRight)
            Else
                e.Graphics.DrawString(CellText, Head_Font, Brushes.Black, HgtRch, strAlignCentre)
            End If
            '*** You can Changes this part - End ***
            If Purchase_Print_Ini.CompName_Top = -999 Then Y_Pos = 0 Else Y_Pos = HgtRch.Y
            ' The title goes two row heights below the company name's top (the page's top when
            ' -999 hides the name), whatever the company name's height.
            Y_Pos = Y_Pos + (Height * 2)
            '*** Show the Company Name Related field - End ***

            '*** Show the Title - Start ***
            '*** Select Query based on the value of the Purchase Book Type ***
            CellText = ModCommon_Variables.Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 16 and Tran_ref_Book_Type = " & Val(Dv_Head(0).Item("purc_book_type").ToString & ""))
            ' The title is the tran_ref_master description for screen code 16 and the head row's
            ' book type. Val turns purc_book_type into a number before it is joined into the
            ' query, so a blank type becomes 0. The title is centred across the full width.
            HgtRch = New Rectangle(X_Pos, Y_Pos, PaperWidth, Height)
            '*** Show the Print Font - Start ***
            Head_Font = New Font(Font_Name, 8, FontStyle.Bold)
            '*** Show the Print Font - End ***
            e.Graphics.DrawString(CellText, Head_Font, Brushes.Black, HgtRch, strAlignCentre)
            Y_Pos = Y_Pos + Height
            ' A gray rule goes under the title, then 4 units of space before the supplier row.
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, X_Pos, Y_Pos, PaperWidth, Y_Pos)
            Y_Pos = Y_Pos + 4

            '*** Show the Supplier, GRN No and GRN Amount ***
            Rec1 = New Rectangle(X_Pos, Y_Pos, CInt(PaperWidth * 0.34), Height)
            ' The supplier row splits the width 34%/33%/33%. For PaperWidth 750 that gives cells
            ' of 255, CInt(247.5)=248 and 248, starting at 0, 255 and 503.
            Rec4 = New Rectangle(Rec1.Left, Rec1.Top, Rec1.Width, Rec1.Height)
            CellText = Dv_Cust(0).Item("Dist_Name").ToString
            '*** Show the Print Font - Start ***
            Head_Font = New Font(Font_Name, 10, FontStyle.Bold)
            '*** Show the Print Font - End ***
            e.Graphics.DrawString(CellText, Head_Font, Brushes.Black, Rec4, strAlignLeft)
            Rec1 = New Rectangle(Rec1.Left + Rec1.Width, Rec1.Top, CInt(PaperWidth * 0.33), Rec1.Height)
            ' Inside the middle cell, 40% holds the "GRN No" label and the remaining 60% holds the
            ' bold reference number.
            Rec4 = New Rectangle(Rec1.Left, Rec1.Top, CInt(Rec1.Width * 0.4), Rec1.Height)
            CellText = "GRN No"
            '*** Show the Print Font - Start ***
            Head_Font = New Font(Font_Name, 8, FontStyle.Regular)
            '*** Show the Print Font - End ***
            e.Graphics.DrawString(CellText, Head_Font, Brushes.Black, Rec4, strAlignLeft)
            Rec6 = New Rectangle(Rec4.Left + Rec4.Width, Rec4.Top, CInt(Rec1.Width * 0.6), Rec4.Height)
            CellText = Dv_Head(0).Item("Purc_Ref_no").ToString
            '*** Show the Print Font - Start ***
            Head_Font = New Font(Font_Name, 8, FontStyle.Bold)
            '*** Show the Print Font - End ***
            e.Graphics.DrawString(CellText, Head_Font, Brushes.Black, Rec6, strAlignLeft)

            Rec1 = New Rectangle(Rec1.Left + Rec1.Width, Rec1.Top, CInt(PaperWidth * 0.33), Rec1.Height)
            ' The last cell is split the other way: the right-aligned "GRN Amt" label takes 60%
            ' and the net amount takes 40%, also right-aligned, so the amount ends at the cell's
            ' right edge.
            Rec4 = New Rectangle(Rec1.Left, Rec1.Top, CInt(Rec1.Width * 0.6), Rec1.Height)
            CellText = "GRN Amt"
            '*** Show the Print Font - Start ***
            Head_Font = New Font(Font_Name, 8, FontStyle.Regular)
            '*** Show the Print Font - End ***
            e.Graphics.DrawString(CellText, Head_Font, Brushes.Black, Rec4, strAlignRight)
            Rec6 = New Rectangle(Rec4.Left + Rec4.Width, Rec4.Top, CInt(Rec1.Width * 0.4), Rec4.Height)
            ' Val turns a blank or non-numeric net amount into 0 before formatting with
            ' Format_AmtWithPaise.
            CellText = Format(Val(Dv_Head(0).Item("Purc_Net_Amt").ToString), Format_AmtWithPaise)
            '*** Show the Print Font - Start ***
            Head_Font = New Font(Font_Name, 8, FontStyle.Bold)
            '*** Show the Print Font - End ***
            e.Graphics.DrawString(CellText, Head_Font, Brushes.Black, Rec6, strAlignRight)
            ' Skip one row plus 5 units. The rule drawn here sits above the column headers, and
            ' the headers start 2 units below it.
            Y_Pos = Y_Pos + (Height + 5)

            Rec1 = New Rectangle(X_Pos, Y_Pos, CInt(PaperWidth * 0.34), Height)
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, X_Pos, Y_Pos, PaperWidth, Y_Pos)
            ' Column widths are 3%, 5%, 30%, 6%, 6%, 9% and 9% of PaperWidth, each cell starting
            ' where the previous one ends. The detail rows rebuild the same layout so their values
            ' line up under these headers.
            Rec2 = New Rectangle(X_Pos, Y_Pos + 2, CInt(PaperWidth * 0.03), Height)
            Rec3 = New Rectangle(Rec2.Left + Rec2.Width, Rec2.Top, CInt(PaperWidth * 0.05), Height)
            Rec4 = New Rectangle(Rec3.Left + Rec3.Width, Rec3.Top, CInt(PaperWidth * 0.3), Height)
            Rec6 = New Rectangle(Rec4.Left + Rec4.Width, Rec4.Top, CInt(PaperWidth * 0.06), Height)
            Rec7 = New Rectangle(Rec6.Left + Rec6.Width, Rec6.Top, CInt(PaperWidth * 0.06), Height)
            Rec10 = New Rectangle(Rec7.Left + Rec7.Width, Rec7.Top, CInt(PaperWidth * 0.09), Height)
            Rec12 = New Rectangle(Rec10.Left + Rec10.Width, Rec10.Top, CInt(PaperWidth * 0.09), Height)
            '*** Show Column Header - Start ***
            '*** Show the Print Font - Start ***
            Head_Font = New Font(Font_Name, 8, FontStyle.Bold)
            '*** Show the Print Font - End ***
            e.Graphics.DrawString("Sno", Head_Font, Brushes.Black, Rec2, strAlignLeft)
            e.Graphics.DrawString("Code", Head_Font, Brushes.Black, Rec3, strAlignLeft)
            e.Graphics.DrawString("Description", Head_Font, Brushes.Black, Rec4, strAlignLeft)
            e.Graphics.DrawString("Qty", Head_Font, Brushes.Black, Rec6, strAlignRight)
            e.Graphics.DrawString("F_Qty", Head_Font, Brushes.Black, Rec7, strAlignRight)
            e.Graphics.DrawString("Selling", Head_Font, Brushes.Black, Rec10, strAlignRight)
            e.Graphics.DrawString("MRP", Head_Font, Brushes.Black, Rec12, strAlignRight)

            '*** Show Column Header - End ***
            '*** Horizontal Line ***
            Y_Pos = Y_Pos + (Height + (Line_Pad))
            ' Rule under the column headers, Height + 5 below the header row's top.
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, X_Pos, Y_Pos, PaperWidth, Y_Pos)
            '*** Horizontal Line ***

            '*** Show Detail Grid - Start ***
            RowIndex = 0
            ' RowIndex is not reset per page; each row's serial number is set from its position in
            ' Dv_Dtl further down, so numbering continues across pages.
            DtlRowIndex = 0

            '*** Set the Font - Start ***
            Head_Font = New Font(Font_Name, 8, FontStyle.Regular)
            '*** Set the Font - End ***

            '*** Set the height increment ***
            Height = 15

            '*** Navigate the Dtl DatView and Write in Printing - Start ***
            For Rowi = More_Page_CurRow To Dv_Dtl.Count - 1
                '*** Find the Item Code - Start ***
                ItemCode = (Val(Dv_Dtl(Rowi).Item("Purc_BatchDtl_Code").ToString & ""))
                ' Selling price and MRP come from a two-step lookup: the row's batch-detail code
                ' is found in Dv_Batch_Dtl, and that row's batch code is then found in Dv_Batch.
                ' DataView.Find returns -1 when the key is absent, and SearchItem is then forced
                ' to -1 so both prices stay 0.
                FindIndex = Dv_Batch_Dtl.Find(ItemCode)
                If FindIndex >= 0 Then
                    ItemCode = (Val(Dv_Batch_Dtl.Item(FindIndex).Item("BatchDtl_Batch_Code").ToString & ""))
                    SearchItem = Dv_Batch.Find(ItemCode)
                Else
                    SearchItem = -1
                End If
                ItemNo = CLng(Val(Dv_Dtl(Rowi).Item("Purc_Item_Code").ToString & ""))
                ' The item lookup is not checked. If the item code is absent, Find returns -1,
                ' indexing Dv_Item throws, and the Catch block ends the page.
                ItemIndex = Dv_Item.Find(ItemNo)
                '*** Find the Item Code - End ***
                ItemName = Dv_Item(ItemIndex).Item("Item_Name").ToString & ""
                ItemId = Dv_Item(ItemIndex).Item("Item_Id").ToString & ""
                ItemIndex = Dv_Item.Find(ItemNo)
                ItemDec = CInt(Val(Dv_Item(ItemIndex).Item("item_decimal").ToString & ""))

                Dim Purc_Disc_per As Double
                Dim Purc_Disc_Amount As Double
                Dim Purc_Tot_Qty As Double
                Dim Purc_FTot_Qty As Double
                Dim Purc_Cost As Double
                Dim Taxable As Double
                Dim Purc_VAT As Double
                Dim Purc_Vat_Per As Double
                Dim Purc_Sales_Amount As Double
                Dim Purc_Item_Total As Double
                Dim Tax_Amt As Double
                Dim Sales_Prate As Double
                Dim Mrp_Prate As Double
                Dim NetAmt, DiscAmt, VatAmt As Double
                Dim ROI As Double
                Dim Prev_Qty As Double
                Dim Prev_FreeQty As Double
                Dim Mrp_Qty As Double
                Dim Pur_roi As Double

                ' Val turns blank or non-numeric cells into 0, so missing quantities or costs
                ' count as zero.
                Purc_Tot_Qty = Val(Dv_Dtl.Item(Rowi).Item("Purc_Recd_Qty").ToString & "")
                Purc_FTot_Qty = Val(Dv_Dtl.Item(Rowi).Item("Purc_Free_Qty").ToString & "")
                Purc_Cost = Val(Dv_Dtl.Item(Rowi).Item("Purc_Cost").ToString & "")
                Purc_Vat_Per = Val(Dv_Dtl.Item(Rowi).Item("Purc_Vat_Perc").ToString & "")
                Prev_Qty = 0.0
                Mrp_Prate = 0.0
                Mrp_Qty = 0.0
                Sales_Prate = 0.0
                Purc_Disc_per = 0.0
                Taxable = 0.0
                Purc_Disc_Amount = 0.0
                Pur_roi = 0.0
                Tax_Amt = 0.0
                ' Both prices stay 0 when the batch or batch detail was not found.
                If SearchItem >= 0 Then
                    Mrp_Prate = Val(Dv_Batch(SearchItem).Item("Batch_Mrp").ToString & "")
                    Sales_Prate = Val(Dv_Batch(SearchItem).Item("Batch_Selling").ToString & "")
                End If
                ' These values must be read here, because FindIndex and SearchItem are reused just
                ' below for the previous purchase's batch. For the same reason, the lookup above
                ' has to run before the previous-purchase lookup.
                If FindIndex >= 0 Then
                    Taxable = Val(Dv_Batch_Dtl(FindIndex).Item("BatchDtl_Pur_Taxable").ToString & "") + Val(Dv_Batch_Dtl(FindIndex).Item("BatchDtl_Pur_Tax_Amt").ToString & "")
                    Pur_roi = Val(Dv_Batch_Dtl(FindIndex).Item("BatchDtl_ROI").ToString & "")
                    ' When Print_Profit is 1, Pur_roi holds the batch detail's profit value
                    ' instead of its ROI.
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then
                        Pur_roi = Val(Dv_Batch_Dtl(FindIndex).Item("BatchDtl_Profit").ToString & "")
                    End If
                End If
                '*** Check for Previous GRN Dtls - Start ***
                RowIndex = Rowi + 1
                ' The previous purchase's batch-detail code drives two lookups: through
                ' Dv_Batch_Dtl into Dv_Batch for its MRP, and directly into Dv_PrvDtl for its
                ' received and free quantities. Rows with no previous purchase keep 0.
                ItemCode = Val(Dv_Dtl.Item(Rowi).Item("Purc_Prev_BatchDtl_Code").ToString & "")
                FindIndex = Dv_Batch_Dtl.Find(ItemCode)
                If FindIndex >= 0 Then
                    ItemCode = (Val(Dv_Batch_Dtl.Item(FindIndex).Item("BatchDtl_Batch_Code").ToString & ""))
                    SearchItem = Dv_Batch.Find(ItemCode)
                Else
                    SearchItem = -1
                End If
                ItemCode = Val(Dv_Dtl.Item(Rowi).Item("Purc_Prev_BatchDtl_Code").ToString & "")
                ItemIndex = Dv_PrvDtl.Find(ItemCode)
                If ItemIndex >= 0 Then
                    Prev_Qty = Val(Dv_PrvDtl.Item(ItemIndex).Item("Purc_Recd_Qty").ToString & "")
                    Prev_FreeQty = Val(Dv_PrvDtl.Item(ItemIndex).Item("Purc_Free_Qty").ToString & "")
                End If
                If SearchItem >= 0 Then
                    Mrp_Qty = Val(Dv_Batch.Item(SearchItem).Item("Batch_Mrp").ToString & "")
                End If
                ItemIndex = Dv_Item.Find(ItemNo)
                ItemDec = CInt(Val(Dv_Item(ItemIndex).Item("item_decimal").ToString & ""))

                ' The quantity shows as many decimals as the item's item_decimal. With ItemDec 2
                ' the pattern is "#0.00", so 12.5 prints as "12.50"; with ItemDec 0 it is "#0".
                strFormat_Qty = Format(Purc_Tot_Qty, IIf(ItemDec = 0, "#0", "#0." & New String("0", ItemDec)))
                strFormat_Free_Qty = Format(Prev_Qty, IIf(ItemDec = 0, "#0", "#0." & New String("0", ItemDec)))

                '*** Check if next page printing require - Start ****
                Y_Pos = Rec4.Top + Rec4.Height + 12
                ' Each row's Y is the previous row's cell top (or the column header's top) plus 15
                ' plus 12, so rows are 29 units apart. If the header cells start at 81, the first
                ' row is at 108 and the next at 137. A row starting at or beyond PaperHeight − 60
                ' goes to the next page: for PaperHeight 1100, that is any Y of 1040 or more.
                If Y_Pos >= PaperHeight - (Height * 4) Then
                    e.Graphics.DrawLine(System.Drawing.Pens.Gray, X_Pos, PaperHeight - ((Height + 4) * 3), PaperWidth, PaperHeight - ((Height + 4) * 3))
                    '*** Changing the Page Font - Start ***
                    Head_Font = New Font(Font_Name, 8, FontStyle.Bold)
                    '*** Changing the Page Font - End ***
                    Rec2 = New Rectangle(CInt(PaperWidth - PaperWidth * 0.1), Y_Pos + 2, CInt(PaperWidth * 0.1), Height + 4)
                    e.Graphics.DrawString("Continue ...", Head_Font, Brushes.Black, Rec2, strAlignRight)
                    e.HasMorePages = True
                    ' The row that did not fit becomes the first row of the next page. Because the
                    ' Sub exits here, the total line is drawn only on the last page.
                    More_Page_CurRow = Rowi
                    Exit Sub
                End If
                '*** Check if next page printing require - End ****

                '*** Manage the Dtl Page Tot Variable - Start ***
                DtlRowIndex += 1
                ' The cells are rebuilt at this row's Y. Rec4.Top then becomes the base for the
                ' next row's Y.
                Rec2 = New Rectangle(X_Pos, Y_Pos + 2, CInt(PaperWidth * 0.03), Height)
                Rec3 = New Rectangle(Rec2.Left + Rec2.Width, Rec2.Top, CInt(PaperWidth * 0.05), Height)
                Rec4 = New Rectangle(Rec3.Left + Rec3.Width, Rec3.Top, CInt(PaperWidth * 0.3), Height)
                Rec6 = New Rectangle(Rec4.Left + Rec4.Width, Rec4.Top, CInt(PaperWidth * 0.06), Height)
                Rec7 = New Rectangle(Rec6.Left + Rec6.Width, Rec6.Top, CInt(PaperWidth * 0.06), Height)
                Rec10 = New Rectangle(Rec7.Left + Rec7.Width, Rec7.Top, CInt(PaperWidth * 0.09), Height)
                Rec12 = New Rectangle(Rec10.Left + Rec10.Width, Rec10.Top, CInt(PaperWidth * 0.09), Height)
                '*** Show the Item Related Field - Start ***
                e.Graphics.DrawString(RowIndex, Head_Font, Brushes.Black, Rec2, strAlignLeft)
                e.Graphics.DrawString(ItemId, Head_Font, Brushes.Black, Rec3, strAlignLeft)
                e.Graphics.DrawString(ItemName, Head_Font, Brushes.Black, Rec4, strAlignLeft)
                e.Graphics.DrawString(strFormat_Qty, Head_Font, Brushes.Black, Rec6, strAlignRight)
                ' The free quantity is drawn as the raw number, without the item's decimal
                ' formatting.
                e.Graphics.DrawString(Purc_FTot_Qty, Head_Font, Brushes.Black, Rec7, strAlignRight)
                e.Graphics.DrawString(Format(Val(Sales_Prate), Format_AmtWithPaise), Head_Font, Brushes.Black, Rec10, strAlignRight)
                e.Graphics.DrawString(Format(Val(Mrp_Prate), Format_AmtWithPaise), Head_Font, Brushes.Black, Rec12, strAlignRight)
                ' The running totals are stored back into the class fields after each row. A later
                ' page therefore continues from the quantities of every row already printed.
                Print_Page_Tot_Qty = Val(Print_Page_Tot_Qty) + Purc_Tot_Qty
                Print_Page_Tot_FreeQty = Val(Print_Page_Tot_FreeQty) + Purc_FTot_Qty
                Page_Tot_Qty = Print_Page_Tot_Qty
                Page_Tot_FreeQty = Print_Page_Tot_FreeQty
            Next
            ' After a For loop finishes normally, Rowi equals Dv_Dtl.Count, so the test below
            ' holds. It also holds when the view is empty, since Rowi stays 0 and 0 ≥ −1.
            More_Page_CurRow = Rowi
            '*** Check if next page printing require - End ****
            If Rowi >= Dv_Dtl.Count - 1 Then
                ' Resetting to row 0 ends the job and makes the next job's first page clear the
                ' totals again.
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If
            ' The footer band starts at PaperHeight − 57 for Height 15. That is 19 units × 3 up
            ' from the paper height, whatever the number of rows.
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, X_Pos, PaperHeight - ((Height + 4) * 3), PaperWidth, PaperHeight - ((Height + 4) * 3))
            Y_Pos = PaperHeight - ((Height + 4) * 3)
            '*** Changing the Page Font - Start ***
            Head_Font = New Font(Font_Name, 8, FontStyle.Bold)
            ' Footer cells use their own widths (Description 20%, Qty 5%), so the quantity total's
            ' cell starts at 28% of PaperWidth.
            Rec2 = New Rectangle(X_Pos, Y_Pos + 2, CInt(PaperWidth * 0.03), Height)
            Rec3 = New Rectangle(Rec2.Left + Rec2.Width, Rec2.Top, CInt(PaperWidth * 0.05), Height)
            Rec4 = New Rectangle(Rec3.Left + Rec3.Width, Rec3.Top, CInt(PaperWidth * 0.2), Height)
            Rec6 = New Rectangle(Rec4.Left + Rec4.Width, Rec4.Top, CInt(PaperWidth * 0.05), Height)
            Rec10 = New Rectangle(Rec6.Left + Rec6.Width, Rec6.Top, CInt(PaperWidth * 0.05), Height)
            Rec12 = New Rectangle(Rec10.Left + Rec10.Width, Rec10.Top, CInt(PaperWidth * 0.05), Height)
            ' The total is the cumulative received quantity of every row in Dv_Dtl, since only the
            ' final page reaches this point.
            e.Graphics.DrawString(Print_Page_Tot_Qty, Head_Font, Brushes.Black, Rec6, strAlignRight)
            Y_Pos = Y_Pos + (Height + 4)
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, X_Pos, Y_Pos, PaperWidth, Y_Pos)
            ' PC_Height records the bottom of the footer: the second rule at PaperHeight − 38 plus
            ' one row height, so PaperHeight − 23.
            PC_Height = Y_Pos + Height
        Catch ex As Exception
            ' Any error while drawing is reported here. HasMorePages keeps its current value,
            ' which is False unless it was set earlier on this page.
            ShowErrorMsg("Printing", "Print_PrintPage_Purchase_WinPrint_Job_04", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try
        '*** Execute the report - End ***

    End Sub

    ''' <summary>
    ''' Builds the job 05 document the same way as job 04. The only differences are that the
    ''' orientation comes from the settings and that the job 05 page handler is attached.
    ''' </summary>
    Private Function Purchase_WinPrint_Job_05() As PrintDocument
        Dim MyPrintDoc As New PrintDocument
        If Purchase_Print_Ini.Printer_Name <> String.Empty Then MyPrintDoc.PrinterSettings.PrinterName = Purchase_Print_Ini.Printer_Name
        Dim area As RectangleF
        area = Printable_Area(MyPrintDoc)
        Dim BM As Bitmap = New Bitmap(Convert.ToInt32(Math.Floor(area.Width)), Convert.ToInt32(Math.Floor(area.Height)))
        Dim MyG As Graphics = Graphics.FromImage(BM)
        Dim RecBound As New Rectangle(area.X, area.Y, area.Width, area.Height)
        Dim RecClip As New Rectangle(area.X, area.Y, area.Width, area.Height)

        '*** Define Custom Page ***
        Dim custompage As New PageSettings

        '*** Set the Margin ***
        MyPrintDoc.DefaultPageSettings.Margins.Left = Purchase_Print_Ini.Margin_left
        MyPrintDoc.DefaultPageSettings.Margins.Top = Purchase_Print_Ini.Margin_Top
        MyPrintDoc.DefaultPageSettings.Margins.Right = Purchase_Print_Ini.Margin_Right
        MyPrintDoc.PrintController = New StandardPrintController
        MyPrintDoc.OriginAtMargins = True
        ' Landscape is taken from Purchase_Print_Ini.IsLandscape instead of being fixed to
        ' portrait.
        MyPrintDoc.DefaultPageSettings.Landscape = Purchase_Print_Ini.IsLandscape
        MyG.Dispose()
        BM.Dispose()
        ' Printing this document raises PrintPage for each page. The handler signals further pages
        ' through HasMorePages.
        AddHandler MyPrintDoc.PrintPage, AddressOf Print_PrintPage_Purchase_WinPrint_Job_05
        Return MyPrintDoc
    End Function

End Class
