' Prints purchase price labels through System.Drawing.Printing, reading each label's code, name,
' id, MRP and selling price from the rows of Prop_Price_Lable_Dv.
' Print_Purchase_Pricelable_4_Print lays labels out two per row, even indexes on the left half and
' odd on the right. It resumes from the shared More_Page_Sno and asks for another page once a pair
' reaches the bottom. Purchase_PriceLabel_WinPrint_Job_05 and _06 build a PrintDocument from
' PriceLabel_Print_Ini (printer, margins) and attach a PrintPage handler. The Job_05 handler
' stacks one label per item in a single column with MRP, selling price and their difference. Each
' handler leaves the drawn height in PC_Height.
Imports Bp_Panel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.ComponentModel.Design
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports Mibevan.Cls_Print_Common_Property
Imports Mibevan.ClsMain

Imports Excel = Microsoft.Office.Interop.Excel
Imports RawPrint
Imports System.Threading, System.IO.Ports
Imports System.Management
Partial Public Class Cls_Print

    Private Sub Print_Purchase_Pricelable_4_Print(ByVal sender As System.Object,
   ByVal e As PrintPageEventArgs)
        ' The orientation comes from the document that raised the event, so the same handler
        ' serves portrait and landscape jobs.
        Dim mIsLandscapeEnabled As Boolean = DirectCast(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.Landscape
        Dim Address1 As String, Address2 As String, Mobile As String, mCurAdd1_Ind As Integer
        Dim City As String, State As String, Visit_Date As String, Bp_Id As String, Mrp As Integer
        Dim mCol_ItemHeading As String, mSno As Integer, mItemRow As Integer, Pincode As String
        Dim Item_Name1 As String, Item_Name2 As String, EanCode As String
        Dim Convert As Double, BpRow As Integer, EanRow As Integer, ItemRow As Integer, mSuggestedMargin As Double, mSellingMargin As Double
        Dim mElemnt As String, TxSingle_By_No_Of_Elemnts As String, Room_No As String, Building_House As String, Area_Main_Road As String, Message_1 As String
        Dim NewRow As Integer, Print_Mrp_As_Selling As Integer, Print_Selling As Integer, Print_Itemcode As Integer
        Dim Item_Code As Int64, CounterDiscount As Double, ReTailBill_Disc As Double, ReTailBill_Template As Integer
        Dim PriceLable6_gap As Integer
        Dim ReturnAmt As String, Print_CrossedMrp As Integer
        Dim Item_Id As String, ItemMRPVal As Double
        Dim ItemSellingVal As Double
        Dim Length_Mrp As Integer, OtherCharges As String, Message_2 As String, Message_3 As String
        Dim PrintableWidth As Integer = e.MarginBounds.Width
        Dim Msg_1_Ind As Integer, Msg_2_Ind As Integer, Msg_0_Ind As Integer
        Dim Item_Name1_Ind As Integer, Item_Name2_Ind As Integer, Barcode_Ind As Integer
        Dim VariableCharges As String, Col13 As Integer, Col9 As Integer
        Dim Col10 As Integer = 0
        Dim Col11 As Integer = 0
        Dim Col12 As Integer = 90
        Dim [Char] As Array, Char1 As Array
        Dim StrFormat As New StringFormat()
        Dim StrFormat11 As New StringFormat()
        Dim StrFormat12 As New StringFormat()
        Dim Heading_Rect As Rectangle = New Rectangle()
        Dim Blank_Pen As New Pen(Color.Gray, 1.0F)
        Dim CrossMrp1_Rect As Rectangle = New Rectangle()
        Dim Mrp_Value_Rect As Rectangle = New Rectangle()
        Dim Bar_Rect As Rectangle = New Rectangle()
        Dim Mrp_Caption_Rect As Rectangle = New Rectangle()
        Dim Selling_Value_Rect As Rectangle = New Rectangle()
        Dim Print_Bill_Disc_Pct As Integer
        Dim Selling_Value_Rect1 As Rectangle = New Rectangle()
        Dim Selling_Caption_Rect As Rectangle = New Rectangle()
        Dim Selling_Caption1_Rect As Rectangle = New Rectangle()
        Dim Dtl_Print As Integer
        Dim Mrp_As_Selling As Double
        Dim Message_Font As String = "Verdana"
        Dim Heading_Font As Font
        Dim Paper_Width As Double = 1
        ' On an A4 cut sheet only half the sheet is used. Portrait halves the page height;
        ' landscape halves the printable width instead.
        If Prop_Print_A4Cut_Sheet = True Then
            Paper_Width = 0.5
        End If
        ' Each of these flags is compared with 1 below, and any other value turns its feature off.
        Print_Mrp_As_Selling = ModPrintVariables.PriceLabel_Print_Ini.Print_Pricelable_Mrp_As_Selling
        Print_Selling = ModPrintVariables.PriceLabel_Print_Ini.Print_Pricelable_Selling
        Print_Itemcode = ModPrintVariables.PriceLabel_Print_Ini.Print_PriceLable_Itemcode
        Print_CrossedMrp = ModPrintVariables.PriceLabel_Print_Ini.Print_PriceLable_CrossMrp
        ' Example: a paper height of 1100 on an A4 cut sheet gives a Page_Height of 550.
        Dim Page_Height As Integer = DirectCast(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * Paper_Width
        ' In landscape the height comes from the margin bounds rather than the paper size, and the
        ' width is scaled by Paper_Width.
        If mIsLandscapeEnabled = True Then
            PrintableWidth = e.MarginBounds.Width * Paper_Width
            Page_Height = e.MarginBounds.Height
        End If
        ' StrFormat is left-aligned, StrFormat12 right-aligned and StrFormat11 centred, all
        ' centred vertically. Captions use right alignment so they sit against the value drawn in
        ' the next cell.
        StrFormat.Alignment = StringAlignment.Near
        StrFormat.LineAlignment = StringAlignment.Center
        StrFormat12.Alignment = StringAlignment.Far
        StrFormat12.LineAlignment = StringAlignment.Center
        StrFormat11.Alignment = StringAlignment.Center
        StrFormat11.LineAlignment = StringAlignment.Center

        Message_1 = ModPrintVariables.PriceLabel_Print_Ini.Message_1
        Message_2 = ModPrintVariables.PriceLabel_Print_Ini.Message_2
        Try
            Address1 = ""
            Col9 = 0
            Col10 = 10

            Heading_Font = New Font(Message_Font, 17, FontStyle.Regular)
            ' Col13 is half the printable width and also the x offset of the right-hand column.
            ' Example: a width of 700 gives 350, and the divider is drawn there from y 10 to the
            ' page bottom.
            Col13 = (PrintableWidth / 2)
            e.Graphics.DrawLine(Pens.Gray, Col9, Col10, PrintableWidth, Col10)
            e.Graphics.DrawLine(Pens.Gray, Col13, Col10, Col13, Page_Height)
            ' The first label row starts at y 50, 40 units below the top rule.
            Col10 = Col10 + 40


            ' Starts at More_Page_Sno so a later page resumes at the first row not yet printed.
            For Msg_0_Ind = More_Page_Sno To Prop_Price_Lable_Dv.Count - 1
                ' Adds a 50-unit gap before every new pair except the very first row. The gap is
                ' added even when a new page resumes on an even row.
                If Msg_0_Ind Mod 2 = 0 And Msg_0_Ind <> 0 Then
                    Col10 = Col10 + 50
                End If
                ' Even rows build the left label and advance Col10 downward. Col12 (90) is the
                ' height of one text line.
                If Msg_0_Ind Mod 2 = 0 Then
                    If Print_Itemcode = 1 Then
                        ' The item id cell starts 120 units in and is Col13/2 wide, a quarter of
                        ' the printable width.
                        CrossMrp1_Rect = New Rectangle(Col9, Col10, 120, Col12)
                        Bar_Rect = New Rectangle(CrossMrp1_Rect.Left + CrossMrp1_Rect.Width, Col10, Col13 / 2, Col12)
                    End If
                    ' The name area is 20 units narrower than the column, to keep clear of the
                    ' divider, and 15 units taller than a text line.
                    Heading_Rect = New Rectangle(Col9, Col10, Col13 - 20, Col12 + 15)
                    ' Trace from y 50: name at 50, first price line at 150, second line at 240,
                    ' and Col10 ends at 330.
                    Col10 = Col10 + Col12 + 10
                    Mrp_Caption_Rect = New Rectangle(Col9, Col10, Col13 / 2, Col12)
                    Col10 = Col10 + Col12
                    Selling_Caption_Rect = New Rectangle(Col9, Col10, Bar_Rect.Width, Col12)
                    Col10 = Col10 + Col12
                    ' The first price line uses 22pt when a selling line follows and 24pt
                    ' otherwise. Because Heading_Font is overwritten again further down, the item
                    ' name and id are always drawn in 24pt bold.
                    If Print_Selling = 1 Then
                        Heading_Font = New Font(Message_Font, 22, FontStyle.Bold)
                    Else
                        Heading_Font = New Font(Message_Font, 24, FontStyle.Bold)
                    End If
                    e.Graphics.DrawString(Message_1 & " :", Heading_Font, Brushes.Black, Mrp_Caption_Rect, StrFormat12)
                    ' The value cell is the same width as the caption and sits directly to its
                    ' right, so caption and value together fill one half of the page.
                    Mrp_Value_Rect = New Rectangle(Mrp_Caption_Rect.Left + Mrp_Caption_Rect.Width, Mrp_Caption_Rect.Top, Mrp_Caption_Rect.Width, Col12)
                    If Print_Selling = 1 Then
                        Heading_Font = New Font(Message_Font, 24, FontStyle.Bold)
                        ' The Message_2 caption moves one line (Col12) below the first caption,
                        ' and its value cell sits beside it.
                        Mrp_Caption_Rect = New Rectangle(Mrp_Caption_Rect.Left, Mrp_Caption_Rect.Top + Col12, Mrp_Caption_Rect.Width, Col12)
                        e.Graphics.DrawString(Message_2 & " :", Heading_Font, Brushes.Black, Mrp_Caption_Rect, StrFormat12)
                        Selling_Value_Rect = New Rectangle(Mrp_Caption_Rect.Left + Mrp_Caption_Rect.Width, Mrp_Caption_Rect.Top, Mrp_Caption_Rect.Width, Col12)
                    End If
                Else
                    ' Odd rows reuse the top of the left label so both labels of a pair line up.
                    ' Without this rewind the right label would be drawn below the left one.
                    If Msg_0_Ind Mod 2 = 1 Then
                        If Print_Itemcode = 1 Then
                            ' Bar_Rect.Top is only set when the item id is printed, so the heading
                            ' top is used otherwise.
                            Col10 = Bar_Rect.Top
                            CrossMrp1_Rect = New Rectangle(Col9 + Col13, Col10, 120, Col12)
                            Bar_Rect = New Rectangle(CrossMrp1_Rect.Left + CrossMrp1_Rect.Width, Col10, Col13 / 2, Col12)
                        Else
                            Col10 = Heading_Rect.Top
                        End If
                        Heading_Rect = New Rectangle(Col9 + Col13, Col10, Col13 - 20, Col12 + 15)
                        Col10 = Col10 + Col12 + 10
                        Mrp_Caption_Rect = New Rectangle(Col9 + Col13, Col10, Col13 / 2, Col12)
                        Col10 = Col10 + Col12
                        Selling_Caption_Rect = New Rectangle(Col9 + Col13, Col10, Bar_Rect.Width, Col12)
                        If Print_Selling = 1 Then
                            Heading_Font = New Font(Message_Font, 22, FontStyle.Bold)
                        Else
                            Heading_Font = New Font(Message_Font, 24, FontStyle.Bold)
                        End If
                        e.Graphics.DrawString(Message_1 & " :", Heading_Font, Brushes.Black, Mrp_Caption_Rect, StrFormat12)
                        Mrp_Value_Rect = New Rectangle(Mrp_Caption_Rect.Left + Mrp_Caption_Rect.Width, Mrp_Caption_Rect.Top, Mrp_Caption_Rect.Width, Col12)
                        If Print_Selling = 1 Then
                            Heading_Font = New Font(Message_Font, 24, FontStyle.Bold)
                            Mrp_Caption_Rect = New Rectangle(Mrp_Caption_Rect.Left, Mrp_Caption_Rect.Top + Col12, Mrp_Caption_Rect.Width, Col12)
                            e.Graphics.DrawString(Message_2 & " :", Heading_Font, Brushes.Black, Mrp_Caption_Rect, StrFormat12)
                            Selling_Value_Rect = New Rectangle(Mrp_Caption_Rect.Left + Mrp_Caption_Rect.Width, Mrp_Caption_Rect.Top, Mrp_Caption_Rect.Width, Col12)
                        End If
                    End If
                End If
                ' Val reads the leading number of the text and gives 0 when there is none.
                ' Appending an empty string keeps the conversion on plain text.
                Item_Code = Val(Prop_Price_Lable_Dv.Item(Msg_0_Ind)("Item_Code").ToString & "")
                ' DataView.Find searches on the view's sort key and returns -1 when nothing
                ' matches.
                ItemRow = Dv_Item.Find(Item_Code)
                Item_Name1 = Prop_Price_Lable_Dv.Item(Msg_0_Ind)("Item_Name").ToString & ""
                Item_Id = Prop_Price_Lable_Dv.Item(Msg_0_Ind)("Item_Id").ToString & ""
                ItemMRPVal = Val(Prop_Price_Lable_Dv.Item(Msg_0_Ind)("Item_MRP").ToString & "")
                ItemSellingVal = Val(Prop_Price_Lable_Dv.Item(Msg_0_Ind)("Item_Selling").ToString & "")

                EanRow = Dv_Ean.Find(Item_Code)
                If EanRow > 0 Then EanCode = Dv_Ean.Item(EanRow)("Item_Eancode").ToString & ""

                If Print_Itemcode = 1 Then e.Graphics.DrawString(Item_Id,
                Heading_Font, Brushes.Black, Bar_Rect, StrFormat)
                e.Graphics.DrawString(Item_Name1,
                Heading_Font, Brushes.Black, Heading_Rect, StrFormat11)

                If Print_Selling = 1 Then
                    Heading_Font = New Font(Message_Font, 22, FontStyle.Bold)
                Else
                    Heading_Font = New Font(Message_Font, 24, FontStyle.Bold)
                End If

                ' The first price line shows the MRP when Print_Mrp_As_Selling is 1, and otherwise
                ' the selling price under the same Message_1 caption.
                If Print_Mrp_As_Selling = 1 Then
                    e.Graphics.DrawString(Format(ItemMRPVal, Format_AmtWithPaise),
                   Heading_Font, Brushes.Black, Mrp_Value_Rect, StrFormat)
                Else
                    e.Graphics.DrawString(Format(ItemSellingVal, Format_AmtWithPaise),
                     Heading_Font, Brushes.Black, Mrp_Value_Rect, StrFormat)
                End If
                ' Col10 is set to 20 units below the first value line. It moves below the selling
                ' line when that line is printed, and marks the bottom of the label.
                Col10 = Mrp_Value_Rect.Top + Col12 + 20

                If Print_Selling = 1 Then
                    e.Graphics.DrawString(Format(ItemSellingVal, Format_AmtWithPaise),
                    New Font(Message_Font, 24, FontStyle.Bold),
                    Brushes.Black, Selling_Value_Rect, StrFormat)
                    Col10 = Selling_Value_Rect.Top + Col12 + 20
                End If
                ' Two diagonals across the first value cell form an X through the printed price.
                If Print_CrossedMrp = 1 Then
                    e.Graphics.DrawLine(Blank_Pen, Mrp_Value_Rect.Left, Mrp_Value_Rect.Top, Mrp_Value_Rect.Left + Mrp_Value_Rect.Width, Mrp_Value_Rect.Top + Col12)
                    e.Graphics.DrawLine(Blank_Pen, Mrp_Value_Rect.Left, Mrp_Value_Rect.Top + Col12, Mrp_Value_Rect.Left + Mrp_Value_Rect.Width, Mrp_Value_Rect.Top)
                End If

                ' A grey rule across the full width closes each completed pair at its bottom.
                If Msg_0_Ind Mod 2 = 1 And Msg_0_Ind <> 0 Then
                    e.Graphics.DrawLine(Pens.Gray, Col9, Col10, PrintableWidth, Col10)    'Line between two item
                End If

                ' A page break is only taken after a right-hand label, so a pair is never split
                ' across pages. Example: with Page_Height 1100 the break happens once Col10
                ' reaches 920 (1100 - 2*90).
                If (Col10 >= Page_Height - (Col12 * 2)) And Msg_0_Ind Mod 2 = 1 Then
                    Col10 = Page_Height - (Col12 * 2)
                    Heading_Rect = New Rectangle(Col9, Col10, PrintableWidth, Col12)
                    e.HasMorePages = True
                    More_Page_CurRow = Msg_0_Ind
                    ' The next page resumes at the following row, which is always an even row and
                    ' therefore a new pair.
                    More_Page_Sno = Msg_0_Ind + 1
                    Return
                End If
            Next
            ' When the loop runs to the end, Msg_0_Ind holds Prop_Price_Lable_Dv.Count, one past
            ' the last row.
            More_Page_CurRow = Msg_0_Ind
            If Not (Msg_0_Ind < (Dv_Dtl.Count - 1)) Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If
            ' PC_Height records the height used on this page, one line below the last drawn
            ' position.
            PC_Height = Col10 + Col12
        Catch ex As Exception
            ' Any drawing error is reported by routine name. e.HasMorePages keeps its per-page
            ' default of False, so the job stops.
            ShowErrorMsg("Printing", "Print_Purchase_PriceLable_Job_4", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Builds the document for price label job 5. When no printer name is set, the document's
    ''' default printer is used.
    ''' </summary>
    Private Function Purchase_PriceLabel_WinPrint_Job_05() As System.Drawing.Printing.PrintDocument
        Dim Doc As New System.Drawing.Printing.PrintDocument
        If PriceLabel_Print_Ini.Printer_Name <> String.Empty Then
            Doc.PrinterSettings.PrinterName = PriceLabel_Print_Ini.Printer_Name
        End If
        Dim PrintLayOut As System.Drawing.RectangleF = Printable_Area(Doc)
        Dim PrintImage As New Bitmap(Convert.ToInt32((Math.Floor(PrintLayOut.Width))), Convert.ToInt32((Math.Floor(PrintLayOut.Height))))
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(PrintImage)
        Dim ItemDef_rect = New Rectangle(PrintLayOut.X, PrintLayOut.Y, PrintLayOut.Width, PrintLayOut.Height)
        Dim rect = New Rectangle(PrintLayOut.X, PrintLayOut.Y, PrintLayOut.Width, PrintLayOut.Height)
        Dim pageSet1 As PageSettings = New PageSettings
        ' Margins come from the settings in hundredths of an inch; the bottom margin keeps its
        ' default.
        Doc.DefaultPageSettings.Margins.Left = PriceLabel_Print_Ini.Margin_left
        Doc.DefaultPageSettings.Margins.Top = PriceLabel_Print_Ini.Margin_Top
        Doc.DefaultPageSettings.Margins.Right = PriceLabel_Print_Ini.Margin_Right
        ' StandardPrintController sends the job without showing a progress dialog.
        Doc.PrintController = New System.Drawing.Printing.StandardPrintController()
        ' With OriginAtMargins the handler's coordinate 0,0 is the top-left margin corner, so its
        ' layout starts at x 0.
        Doc.OriginAtMargins = True
        g.Dispose()
        PrintImage.Dispose()
        ' The handler runs once for each page the document prints.
        AddHandler Doc.PrintPage, AddressOf Print_PrintPage_Purchase_PriceLabel_WinPrint_Job_05
        Return Doc
    End Function
    ''' <summary>
    ''' Draws every row in a single page call and never sets HasMorePages, so all labels are stacked
    ''' on one page. Despite their names, CrossMrp1_Rect holds the item name, Mrp_Value_Rect first
    ''' holds the "M.R.P :" caption, and Mrp_Caption_Rect holds "S.P :".
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_PriceLabel_WinPrint_Job_05(ByVal sender As System.Object,
   ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim mIsLandscapeEnabled As Boolean = DirectCast(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.Landscape
        Dim Address1 As String, Address2 As String, Mobile As String, mCurAdd1_Ind As Integer
        Dim City As String, State As String, Visit_Date As String, Bp_Id As String,
        Mrp As Integer, Col3_Slno As String, Col3_ItemName As String, Col3_Itec As String,
        Col4_Qty As String, Col5_Rate As String, Col6_Amount As String, Col7_Vat As String,
        Col8_Net_Amount As String, mSeries_No As String, ItemName As String, mCol_ItemHeading As String, mSno As Integer,
        mItemRow As Integer, Pincode As String, Item_Code_Ref As String,
        Item_Name1 As String, Item_Name2 As String, Item_Name3 As String, EanCode As String,
        Convert As Double, BpRow As Integer, EanRow As Integer, ItemRow As Integer, mSuggestedMargin As Double, mSellingMargin As Double,
        mElemnt As String, TxSingle_By_No_Of_Elemnts As String, Room_No As String, Building_House As String, Area_Main_Road As String, Message_1 As String

        Dim Item_No As String, Mrp_Str As String, UnSelling As String, Print_Mrp_As_Selling As Integer, Print_Selling As Integer, Print_Itemcode As Integer
        Dim Item_Code As Int64, CounterDiscount As Double, ReTailBill_Disc As Double, ReTailBill_Template As Integer

        Dim PriceLable6_gap As Integer

        Dim ReturnAmt As String, Print_CrossedMrp As Integer
        Dim Item_Id As String, ItemMRPVal As Double, ItemCodeVal As Int64
        Dim ItemSellingVal As Double
        Dim Length_Mrp As Integer, OtherCharges As String, Message_2 As String, Message_3 As String
        Dim PrintableWidth As Integer = e.MarginBounds.Width
        Dim Msg_1_Ind As Integer, Msg_2_Ind As Integer, Msg_0_Ind As Integer
        Dim Item_Name1_Ind As Integer, Item_Name2_Ind As Integer, Barcode_Ind As Integer
        Dim VariableCharges As String, Col2 As Integer, Col9 As Integer
        Dim Col10 As Integer = 0
        Dim Col11 As Integer = 0
        ' Col12 is the height of one text line here, 28 units.
        Dim Col12 As Integer = 28
        Dim [Char] As Array, Char1 As Array
        Dim StrFormat As New StringFormat()
        Dim StrFormat11 As New StringFormat()
        Dim StrFormat12 As New StringFormat()
        Dim Heading_Rect As Rectangle = New Rectangle()
        Dim Temp_Selling_Value_Rect As Rectangle = New Rectangle()

        Dim ItemName_Rect1 As Rectangle = New Rectangle()
        Dim ItemName_Rect As Rectangle = New Rectangle()
        Dim Format_Stock_Loc As Integer, Format_Rack_Loc As Integer
        Dim Item_Name4_Rect As Rectangle = New Rectangle()
        Dim Item_Name5_Rect As Rectangle = New Rectangle()
        Dim Item_Extra_Rect As Rectangle = New Rectangle()
        Dim Item_Extra_Rect1 As Rectangle = New Rectangle()
        Dim Item_Extra_Rect2 As Rectangle = New Rectangle()
        Dim NationalicCode As String
        Dim Print_As_Per_Format As Integer
        Dim Rect_mItemName As Rectangle = New Rectangle()
        Dim Blank_Pen As New Pen(Color.Gray, 1.0F)
        Dim CrossMrp1_Rect As Rectangle = New Rectangle()
        Dim Mrp_Value_Rect As Rectangle = New Rectangle()
        Dim Bar_Rect As Rectangle = New Rectangle()
        Dim Mrp_Caption_Rect As Rectangle = New Rectangle()
        Dim Selling_Value_Rect As Rectangle = New Rectangle()
        Dim Print_Bill_Disc_Pct As Integer

        Dim Selling_Value_Rect1 As Rectangle = New Rectangle()
        Dim Selling_Caption_Rect As Rectangle = New Rectangle()
        Dim Selling_Caption1_Rect As Rectangle = New Rectangle()
        Dim Dtl_Print As Integer
        Dim Mrp_As_Selling As Double

        Dim Message_Font As String = "Verdana"
        Dim DefFont As String = "ARIAL"
        Dim Heading_Font As Font
        Dim Prod_Char As Char
        Print_Mrp_As_Selling = PriceLabel_Print_Ini.Print_Pricelable_Mrp_As_Selling
        Print_Selling = PriceLabel_Print_Ini.Print_Pricelable_Selling
        Print_Itemcode = PriceLabel_Print_Ini.Print_PriceLable_Itemcode
        Print_CrossedMrp = PriceLabel_Print_Ini.Print_PriceLable_CrossMrp

        StrFormat.Alignment = StringAlignment.Near
        StrFormat.LineAlignment = StringAlignment.Center
        StrFormat12.Alignment = StringAlignment.Far
        StrFormat12.LineAlignment = StringAlignment.Center
        StrFormat11.Alignment = StringAlignment.Center
        StrFormat11.LineAlignment = StringAlignment.Center

        Message_1 = PriceLabel_Print_Ini.Message_1
        Message_2 = PriceLabel_Print_Ini.Message_2
        Message_3 = PriceLabel_Print_Ini.Message_3
        Try
            Address1 = ""
            Col9 = 0
            Col10 = 10

            Heading_Font = New Font(Message_Font, 8, FontStyle.Regular)
            Col2 = e.MarginBounds.Width
            ' Labels use 90% of the margin width. Example: 400 gives 360, and each caption or
            ' value cell is 360/2.15, about 167 units.
            Dim New_Width As Integer = e.MarginBounds.Width * 0.9
            ' Two rules 5 units apart mark the top, and the first label starts at y 25.
            e.Graphics.DrawLine(Pens.Gray, 0, Col10, Col2, Col10)
            Col10 = Col10 + 5
            e.Graphics.DrawLine(Pens.Gray, 0, Col10, Col2, Col10)
            Col10 = Col10 + 10
            ' Always starts from the first row; More_Page_Sno is not consulted by this handler.
            For Msg_0_Ind = 0 To Prop_Price_Lable_Dv.Count - 1
                CrossMrp1_Rect = New Rectangle(Col9, Col10, New_Width, Col12 + 10)
                ' Trace from y 25: name cell at 25 (38 high), MRP line at 68, selling line at 101,
                ' difference line at 129.
                Col10 = Col10 + Col12 + 5 + 10
                Mrp_Value_Rect = New Rectangle(Col9, Col10, New_Width / 2.15, Col12)
                Col10 = Col10 + Col12 + 5
                Mrp_Caption_Rect = New Rectangle(Col9, Col10, New_Width / 2.15, Col12)
                Col10 = Col10 + Col12
                Selling_Caption1_Rect = New Rectangle(Col9, Col10, New_Width / 2.15, Col12)
                Col10 = Col10 + Col12
                Item_Code = Val(Prop_Price_Lable_Dv.Item(Msg_0_Ind)("Item_Code").ToString & "")
                ItemRow = Dv_Item.Find(Item_Code)
                Item_Name1 = Prop_Price_Lable_Dv.Item(Msg_0_Ind)("Item_Name").ToString & ""
                Item_Id = Prop_Price_Lable_Dv.Item(Msg_0_Ind)("Item_Id").ToString & ""
                ItemMRPVal = Val(Prop_Price_Lable_Dv.Item(Msg_0_Ind)("Item_MRP").ToString & "")
                ItemSellingVal = Val(Prop_Price_Lable_Dv.Item(Msg_0_Ind)("Item_Selling").ToString & "")
                ' Disc is the MRP minus the selling price. Example: 120 and 99.5 give 20.5, which
                ' is printed after the Message_2 caption.
                Dim Disc As Double = Val(Prop_Price_Lable_Dv.Item(Msg_0_Ind)("Item_MRP")) - Val(Prop_Price_Lable_Dv.Item(Msg_0_Ind)("Item_Selling"))
                ' A double rule under the difference line separates labels. Each label advances
                ' Col10 by 193 units, so the next one starts at y 218 in the trace above.
                e.Graphics.DrawLine(Pens.Gray, 0, Col10 + 10, Col2, Col10 + 10)
                Col10 = Col10 + 5
                e.Graphics.DrawLine(Pens.Gray, 0, Col10 + 10, Col2, Col10 + 10)
                Col10 = Col10 + Col12
                e.Graphics.DrawString("M.R.P :",
                 New Font(Message_Font, 11.5, FontStyle.Bold), Brushes.Black, Mrp_Value_Rect, StrFormat12)
                e.Graphics.DrawString(Item_Name1,
                New Font(Message_Font, 12, FontStyle.Bold), Brushes.Black, CrossMrp1_Rect, StrFormat11)
                ' The same rectangle is shifted right by its own width to become the value cell
                ' beside its caption.
                Mrp_Value_Rect = New Rectangle(Mrp_Value_Rect.Left + Mrp_Value_Rect.Width, Mrp_Value_Rect.Top, Mrp_Value_Rect.Width, Col12)
                ' The crossing lines are a fixed 100 units wide, whatever the cell width.
                If PriceLabel_Print_Ini.Print_PriceLable_CrossMrp = 1 Then
                    e.Graphics.DrawLine(Blank_Pen, Mrp_Value_Rect.Left, Mrp_Value_Rect.Top, Mrp_Value_Rect.Left + 100, Mrp_Value_Rect.Top + Col12)
                    e.Graphics.DrawLine(Blank_Pen, Mrp_Value_Rect.Left, Mrp_Value_Rect.Top + Col12, Mrp_Value_Rect.Left + 100, Mrp_Value_Rect.Top)
                End If
                e.Graphics.DrawString(Format(ItemMRPVal, Format_AmtWithPaise),
                 New Font(Message_Font, 14, FontStyle.Bold),
                 Brushes.Black, Mrp_Value_Rect, StrFormat)
                e.Graphics.DrawString("S.P :",
                   New Font(Message_Font, 11.5, FontStyle.Bold), Brushes.Black, Mrp_Caption_Rect, StrFormat12)
                Mrp_Caption_Rect = New Rectangle(Mrp_Caption_Rect.Left + Mrp_Caption_Rect.Width, Mrp_Caption_Rect.Top, Mrp_Caption_Rect.Width, Col12)
                e.Graphics.DrawString(Format(ItemSellingVal, Format_AmtWithPaise),
                 New Font(Message_Font, 15, FontStyle.Bold),
                 Brushes.Black, Mrp_Caption_Rect, StrFormat)

                ' The third line uses the configured Message_2 text as its caption, with larger
                ' fonts than the two price lines.
                e.Graphics.DrawString(Message_2 & " :",
                   New Font(Message_Font, 16, FontStyle.Bold), Brushes.Black, Selling_Caption1_Rect, StrFormat12)
                Selling_Caption1_Rect = New Rectangle(Selling_Caption1_Rect.Left + Selling_Caption1_Rect.Width, Selling_Caption1_Rect.Top, Selling_Caption1_Rect.Width, Col12)

                e.Graphics.DrawString(Format(Disc,
                    Format_AmtWithPaise),
                     New Font(Message_Font, 18, FontStyle.Bold), Brushes.Black, Selling_Caption1_Rect, StrFormat)
                Col10 = Col10 + Col12
            Next
            ' PC_Height is left one line below the last label.
            PC_Height = Col10 + Col12


        Catch ex As Exception
            ' Errors are reported by routine name and drawing stops at the failing row.
            ShowErrorMsg("Printing", "Print_PrintPage_Purchase_WinPrint_Job_05", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Builds the document for price label job 6, the same way as job 5 apart from the paging reset
    ''' and the orientation.
    ''' </summary>
    Private Function Purchase_PriceLabel_WinPrint_Job_06() As System.Drawing.Printing.PrintDocument
        Dim Doc As New System.Drawing.Printing.PrintDocument
        ' Resets the shared start row read by paged handlers such as
        ' Print_Purchase_Pricelable_4_Print, so a new job begins at row 0 rather than where an
        ' earlier job stopped.
        More_Page_Sno = 0
        If PriceLabel_Print_Ini.Printer_Name <> String.Empty Then
            Doc.PrinterSettings.PrinterName = PriceLabel_Print_Ini.Printer_Name
        End If
        Dim PrintLayOut As System.Drawing.RectangleF = Printable_Area(Doc)
        Dim PrintImage As New Bitmap(Convert.ToInt32((Math.Floor(PrintLayOut.Width))), Convert.ToInt32((Math.Floor(PrintLayOut.Height))))
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(PrintImage)
        Dim ItemDef_rect = New Rectangle(PrintLayOut.X, PrintLayOut.Y, PrintLayOut.Width, PrintLayOut.Height)
        Dim rect = New Rectangle(PrintLayOut.X, PrintLayOut.Y, PrintLayOut.Width, PrintLayOut.Height)
        Dim pageSet1 As PageSettings = New PageSettings
        Doc.DefaultPageSettings.Margins.Left = PriceLabel_Print_Ini.Margin_left
        Doc.DefaultPageSettings.Margins.Top = PriceLabel_Print_Ini.Margin_Top
        Doc.DefaultPageSettings.Margins.Right = PriceLabel_Print_Ini.Margin_Right
        Doc.PrintController = New System.Drawing.Printing.StandardPrintController()
        ' Orientation is taken from Sales_Print_Ini rather than PriceLabel_Print_Ini. Handlers
        ' read it back through DefaultPageSettings.Landscape.
        Doc.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape
        Doc.OriginAtMargins = True
        g.Dispose()
        PrintImage.Dispose()
        ' The page handler is attached last, after all page settings are in place.
        AddHandler Doc.PrintPage, AddressOf Print_PrintPage_Purchase_PriceLabel_WinPrint_Job_06
        Return Doc
    End Function
End Class
