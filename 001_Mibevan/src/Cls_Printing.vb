' Prints item price labels through System.Drawing.Printing. Each builder function sets up a
' PrintDocument from PriceLabel_Print_Ini (printer, left/top/right margins, no progress dialog,
' drawing origin at the margins) and attaches a PrintPage handler. The handler draws rows of
' Prop_Price_Lable_Dv and looks each item code up in Dv_Item and Dv_Ean. PrintPage runs once per
' page, so the next row to print is kept in a field between calls: PriceLabel_Job_03_Row for the
' one-label-per-row layout and More_Page_CurRow for the three-across layout. A handler sets
' HasMorePages and saves the next row when the page fills, and sets the pointer back to 0 once the
' rows are done. Option Strict Off lets the Double arithmetic on coordinates narrow to Integer
' without a cast.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports Microsoft.VisualBasic.ApplicationServices

Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Drawing.Printing.PrinterSettings
Imports C1.C1Report


Partial Public Class Cls_Print
    ''' <summary>Row of Prop_Price_Lable_Dv that the next page of the one-label-per-row job starts at.</summary>
    Private PriceLabel_Job_03_Row As Integer
    ''' <summary>
    ''' Builds the document for the one-label-per-row layout. It zeroes PriceLabel_Job_03_Row first,
    ''' so every print of the returned document starts at the first row, even if an earlier job
    ''' stopped partway.
    ''' </summary>
    Private Function Purchase_PriceLabel_WinPrint_Job_03() As PrintDocument
        Dim Pd As New PrintDocument()
        PriceLabel_Job_03_Row = 0
        ' An empty name leaves PrintDocument on the system default printer.
        If PriceLabel_Print_Ini.Printer_Name <> String.Empty Then
            Pd.PrinterSettings.PrinterName = PriceLabel_Print_Ini.Printer_Name
        End If
        ' Printable_Area gives a RectangleF for this document's printer. The bitmap and graphics
        ' below are sized from its floored width and height and are released before the document
        ' is returned.
        Dim pagesetup As System.Drawing.RectangleF = Printable_Area(Pd)
        Dim bmp As New System.Drawing.Bitmap(Convert.ToInt32(Math.Floor(pagesetup.Width)), Convert.ToInt32(Math.Floor(pagesetup.Height)))
        Dim mygraph As System.Drawing.Graphics = Graphics.FromImage(bmp)
        ' Option Strict Off lets the Single fields of the RectangleF pass straight into the
        ' Integer Rectangle constructor.
        Dim scr As System.Drawing.Rectangle = New System.Drawing.Rectangle(pagesetup.X, _
                                               pagesetup.Y, pagesetup.Width, pagesetup.Height)
        Dim dest As System.Drawing.Rectangle = New System.Drawing.Rectangle(pagesetup.X, _
                                               pagesetup.Y, pagesetup.Width, pagesetup.Height)
        Dim pagesetting As New System.Drawing.Printing.PageSettings
        Pd.DefaultPageSettings.Margins.Left = PriceLabel_Print_Ini.Margin_left
        Pd.DefaultPageSettings.Margins.Top = PriceLabel_Print_Ini.Margin_Top
        Pd.DefaultPageSettings.Margins.Right = PriceLabel_Print_Ini.Margin_Right
        ' StandardPrintController sends pages to the printer without the page-progress dialog that
        ' PrintDocument shows by default in Windows Forms.
        Pd.PrintController = New StandardPrintController()
        ' With OriginAtMargins, graphics point (0,0) is the top-left margin corner. The handler's
        ' y values and its MarginBounds.Height test therefore use the same coordinates.
        Pd.OriginAtMargins = True
        mygraph.Dispose()
        bmp.Dispose()
        AddHandler Pd.PrintPage, AddressOf Print_PrintPage_Purchase_PriceLabel_WinPrint_Job_03
        Return Pd
    End Function
    ''' <summary>
    ''' Draws the rows of Prop_Price_Lable_Dv as full-width labels, one below another, and asks
    ''' for another page when the next label would pass the margin bottom. Each label takes 170 units: 38 for the code, 43 for the name, 28
    ''' for caption and price, 28 below that, two rules 5 apart, then 28 of space.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_PriceLabel_WinPrint_Job_03(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim Mysender = DirectCast(sender, PrintDocument)
        Dim P As Boolean = Mysender.DefaultPageSettings.Landscape
        Dim Str_Perticuler, Price_Label_Xl_Sel, Price_Label_Xl_txt, theKey, theValue, TheErr, TheErrDesc As String
        Dim i, Rowindex As Integer
        Dim crtPointer As String
        Dim Item_Name, Item_Dept, Item_CatCode, Item_Bincode As String
        Dim Item_Vat, Item_CST, Item_ItemCode As String
        Dim maxSlNo As Integer
        Dim Bill_FromDate As String
        Dim Bill_ToDate As String
        Dim Bill_Location As String
        Dim More_Page_Method As String
        Dim Topofthepage As Int64
        Dim LineHeight As Integer
        Dim currentItem As Integer
        Dim ID As Int64
        Dim ItemCode As Long
        Dim ag As Integer
        Dim RowPos As Integer
        Dim bv As Integer
        Dim Bar_Code As String
        Dim Sp_MRP As Integer, Item_EanCode As Double
        Dim Req_FieldName As String
        Dim Item_Buyer, Item_Id As String
        Dim Item_MRP As Double
        Dim PC As Integer
        Dim Page_Ct As Integer

        ' x starts as the usable width between the margins. It becomes the text width a few lines
        ' below.
        Dim x As Integer = e.MarginBounds.Width
        Dim CutSheet_Height As Integer

        'Option Variables
        Dim LeftMargin As Integer = 0
        Dim TopMargin As Integer = 0
        Dim ItemHeight As Integer = 28

        Dim Row_left(), Row_Width() As Integer
        Dim F As New StringFormat
        Dim F1 As New StringFormat
        Dim Center_Mid As New StringFormat
        Dim Str_Rec As New Rectangle
        Dim PageLeft As Int32
        Dim Pen As New Pen(Color.Gray, 1)
        Dim R1 As New Rectangle
        Dim R2 As New Rectangle
        Dim R3 As New Rectangle
        Dim R4 As New Rectangle
        Dim R5 As New Rectangle
        Dim R6 As New Rectangle
        Dim R7 As New Rectangle
        Dim R8 As New Rectangle
        Dim sFont As String = "Verdana"

        ' A value of 1 makes the label price come from the Item_MRP column; any other value uses
        ' Item_Selling.
        Sp_MRP = PriceLabel_Print_Ini.Print_Item_MRP(PriceLabel_Print_Ini.Print)

        F.Alignment = StringAlignment.Near
        F.LineAlignment = StringAlignment.Center

        F1.Alignment = StringAlignment.Far
        F1.LineAlignment = StringAlignment.Center
        Center_Mid.Alignment = StringAlignment.Center
        Center_Mid.LineAlignment = StringAlignment.Center

        ' Message_1 is the caption printed before the price, followed by " :".
        Req_FieldName = PriceLabel_Print_Ini.Message_1

        Try

            Price_Label_Xl_Sel = ""


            ''ColumnLeft calculation


            LeftMargin = 10
            TopMargin = 10

            Dim MyFont As New Font(sFont, 8, FontStyle.Regular)
            PageLeft = x
            ' PageLeft keeps the full width for the rules, while text boxes use 90% of it. Option
            ' Strict Off rounds the Double back to Integer, so a width of 750 gives 675. Boxes
            ' then run from x 10 to 685.
            x = x * 0.9

            ' Two grey rules at y 10 and y 15 span the full width at the top of every page. The
            ' first label then starts at y 25.
            e.Graphics.DrawLine(Pens.Gray, 0, TopMargin, PageLeft, TopMargin)

            TopMargin = TopMargin + 5

            e.Graphics.DrawLine(Pens.Gray, 0, TopMargin, PageLeft, TopMargin)

            TopMargin = TopMargin + 10

            For i = PriceLabel_Job_03_Row To Prop_Price_Lable_Dv.Count - 1
                ' TopMargin + 28 * 5 + 30 is TopMargin + 170, exactly one label. The i > start-row
                ' test lets each page draw at least one label even if it does not fit, so a short
                ' page cannot make the job repeat forever. With a margin height of 1000, labels
                ' start at 25, 195, 365, 535 and 705. At 875, 875 + 170 = 1045 is over 1000, so
                ' that row moves to the next page.
                If i > PriceLabel_Job_03_Row And TopMargin + (ItemHeight * 5) + 30 > e.MarginBounds.Height Then
                    PriceLabel_Job_03_Row = i
                    e.HasMorePages = True
                    MyFont.Dispose()
                    Exit Sub
                End If
                R2 = New Rectangle(LeftMargin, TopMargin, x, ItemHeight)
                TopMargin = TopMargin + ItemHeight + 10

                R1 = New Rectangle(LeftMargin, TopMargin, x, ItemHeight + 10)

                TopMargin = TopMargin + (ItemHeight + 15)

                ' The caption box is x / 2.15 wide; 675 / 2.15 rounds to 314. The caption is
                ' right-aligned in it and the price box R6 starts at its right edge (x 324), so
                ' caption and price meet there.
                R4 = New Rectangle(LeftMargin, TopMargin, (x / 2.15), ItemHeight)

                TopMargin = TopMargin + ItemHeight

                R8 = New Rectangle(LeftMargin, TopMargin, R2.Width, ItemHeight)

                TopMargin = TopMargin + ItemHeight

                MyFont.Dispose()
                ' MyFont is disposed and recreated for every row. The code text and the caption
                ' use 11.5 bold.
                MyFont = New Font(sFont, 11.5, FontStyle.Bold)

                e.Graphics.DrawString(Req_FieldName & " :", MyFont, Brushes.Black, R4, F1)

                R6 = New Rectangle(R4.Left + R4.Width, R4.Top, R4.Width, ItemHeight)

                ' Val returns 0 for text with no leading number, so a blank code searches for item
                ' 0.
                ItemCode = Val(Prop_Price_Lable_Dv.Item(i)("Item_Code").ToString)
                ag = Dv_Item.Find(ItemCode)

                Item_Name = Prop_Price_Lable_Dv.Item(i)("Item_Name").ToString
                Item_Id = Prop_Price_Lable_Dv.Item(i)("Item_Id").ToString


                If Sp_MRP = 1 Then
                    Item_MRP = Val(Prop_Price_Lable_Dv.Item(i)("Item_MRP").ToString)
                Else
                    Item_MRP = Val(Prop_Price_Lable_Dv.Item(i)("Item_Selling").ToString)
                End If


                ' DataView.Find searches on the view's sort key and returns a row index, or -1
                ' when nothing matches. Bar_Code is read only when the index is above 0.
                bv = Dv_Ean.Find(ItemCode)
                If bv > 0 Then
                    Bar_Code = Dv_Ean.Item(bv)("Item_Eancode").ToString
                End If

                e.Graphics.DrawString(Item_Id, MyFont, Brushes.Black, R2, Center_Mid)

                ' The name box R1 is 10 units taller than the code box, which leaves room for the
                ' 10.5 bold name to wrap.
                Draw_With_Temp_Font(e.Graphics, Item_Name, New Font(sFont, 10.5, FontStyle.Bold), Brushes.Black, R1, Center_Mid)

                ' The price is formatted with Format_AmtWithPaise in 15 bold. It is left-aligned
                ' in R6, so it starts where the right-aligned caption ends.
                Draw_With_Temp_Font(e.Graphics, Format(Item_MRP, Format_AmtWithPaise), New Font(sFont, 15, FontStyle.Bold), Brushes.Black, R6, F)

                ' Two rules 5 apart close the label. The extra ItemHeight added after them is the
                ' gap before the next label.
                e.Graphics.DrawLine(Pens.Gray, 0, TopMargin, PageLeft, TopMargin)

                TopMargin = TopMargin + 5

                e.Graphics.DrawLine(Pens.Gray, 0, TopMargin, PageLeft, TopMargin)

                TopMargin = TopMargin + ItemHeight

            Next
            MyFont.Dispose()
            ' This pass reached the last row, so the pointer goes back to 0 and the next print of
            ' a document built here starts from the first row.
            PriceLabel_Job_03_Row = 0

            ' PC_Height records the lowest y drawn on this page plus one item height.
            PC_Height = TopMargin + ItemHeight

        Catch Ex As Exception
            ' HasMorePages is set to True only just before the early Exit Sub, so after an error
            ' it stays False and the job ends with this page.
            ShowErrorMsg("Printing", "Print_PrintPage_Purchase_WinPrint_Job_03", Ex, "", MsgBoxStyle.Critical)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Builds the document for the three-labels-across layout with the same printer, margin and
    ''' controller setup. It zeroes More_Page_Sno, while the handler reads its start row from
    ''' More_Page_CurRow.
    ''' </summary>
    Private Function Print_Purchase_Pricelable_2_Print() As PrintDocument
        Dim Pd As New PrintDocument()
        More_Page_Sno = 0
        If PriceLabel_Print_Ini.Printer_Name <> String.Empty Then
            Pd.PrinterSettings.PrinterName = PriceLabel_Print_Ini.Printer_Name
        End If
        Dim pagesetup As System.Drawing.RectangleF = Printable_Area(Pd)
        Dim bmp As New System.Drawing.Bitmap(Convert.ToInt32(Math.Floor(pagesetup.Width)), Convert.ToInt32(Math.Floor(pagesetup.Height)))
        Dim mygraph As System.Drawing.Graphics = Graphics.FromImage(bmp)
        Dim scr As System.Drawing.Rectangle = New System.Drawing.Rectangle(pagesetup.X, _
                                               pagesetup.Y, pagesetup.Width, pagesetup.Height)
        Dim dest As System.Drawing.Rectangle = New System.Drawing.Rectangle(pagesetup.X, _
                                               pagesetup.Y, pagesetup.Width, pagesetup.Height)
        Dim pagesetting As New System.Drawing.Printing.PageSettings
        Pd.DefaultPageSettings.Margins.Left = PriceLabel_Print_Ini.Margin_left
        Pd.DefaultPageSettings.Margins.Top = PriceLabel_Print_Ini.Margin_Top
        Pd.DefaultPageSettings.Margins.Right = PriceLabel_Print_Ini.Margin_Right
        Pd.PrintController = New StandardPrintController()
        ' Orientation comes from Sales_Print_Ini rather than PriceLabel_Print_Ini. The handler
        ' reads it back as P to pick its page size.
        Pd.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape
        Pd.OriginAtMargins = True
        mygraph.Dispose()
        bmp.Dispose()
        ' Of the two methods with this name, AddressOf binds the PrintPage-shaped Sub (sender,
        ' PrintPageEventArgs), not this Function.
        AddHandler Pd.PrintPage, AddressOf Print_Purchase_Pricelable_2_Print
        Return Pd
    End Function
    ''' <summary>
    ''' Draws labels in a grid three columns wide, one label per row of Prop_Price_Lable_Dv. Column
    ''' j Mod 3 decides where each label goes. The page ends with "Continue ..." once the running y
    ''' passes a threshold near the bottom of the sheet.
    ''' </summary>
    Private Sub Print_Purchase_Pricelable_2_Print(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim Mysender = DirectCast(sender, PrintDocument)
        Dim P As Boolean = Mysender.DefaultPageSettings.Landscape
        Dim Str_Perticuler, Price_Label_Xl_Sel, Price_Label_Xl_txt, theKey, theValue, TheErr, TheErrDesc As String
        Dim Req_FieldName_1, Req_FieldName_2 As String
        Dim i, Rowindex, j As Integer
        Dim crtPointer As String
        Dim Item_Name, Item_Dept, Item_CatCode, Item_Bincode As String
        Dim Item_Vat, Item_CST, Item_ItemCode As String
        Dim maxSlNo As Integer
        Dim Bill_FromDate As String
        Dim Bill_ToDate As String
        Dim Bill_Location As String
        Dim More_Page_Method As String
        Dim Topofthepage As Int64
        Dim LineHeight As Integer
        Dim currentItem As Integer
        Dim ID As Int64
        Dim ag As Integer, Itemcode As Long
        Dim RowPos As Integer
        Dim Bv As Integer
        Dim Bar_Code, Item_Id As String
        Dim ItemMrp, ItemSelling As Double
        Dim Req_MRPASSELLING, Req_Selling, Req_ItemCode, Req_CrossMrp As Integer
        Dim MrpCol, SellingCol, BarCodeCol, CrossMrpCol As String

        Dim x As Integer = e.MarginBounds.Width
        Dim CutSheet_Height As Integer

        'Option Variables
        Dim LeftMargin As Integer = 0
        Dim TopMargin As Integer = 0
        Dim ItemHeight As Integer = 28

        Dim Row_left(), Row_Width() As Integer
        Dim F As New StringFormat
        Dim F1 As New StringFormat
        Dim Center_Mid As New StringFormat
        Dim Str_Rec As New Rectangle
        Dim PageLeft As Int32
        Dim Pen As New Pen(Color.Gray, 1)
        Dim R1 As New Rectangle
        Dim R2 As New Rectangle
        Dim R3 As New Rectangle
        Dim R4 As New Rectangle
        Dim R5 As New Rectangle
        Dim R6 As New Rectangle
        Dim R7 As New Rectangle
        Dim R8 As New Rectangle
        Dim sFont As String = "Verdana"
        Dim MyFont As Font
        ' In cut-sheet mode, 0.5 halves the printed area to half a sheet. In portrait the height
        ' is halved; in landscape the width is.
        Dim Dblrowheight As Double = 1

        If Prop_Print_A4Cut_Sheet = True Then
            Dblrowheight = 0.5
        End If

        ' These settings act as switches, each compared with 1. They choose which price goes in
        ' the first slot, whether a selling row is added below it, whether the item id is printed,
        ' and whether the first price is struck through.
        Req_MRPASSELLING = PriceLabel_Print_Ini.Print_Pricelable_Mrp_As_Selling
        Req_Selling = PriceLabel_Print_Ini.Print_Pricelable_Selling
        Req_ItemCode = PriceLabel_Print_Ini.Print_PriceLable_Itemcode
        Req_CrossMrp = PriceLabel_Print_Ini.Print_PriceLable_CrossMrp

        ' PaperSize.Height is the whole paper height in hundredths of an inch, not the margin
        ' height. For a paper height of 1169 in cut-sheet mode, 1169 * 0.5 = 584.5, which rounds
        ' to even and gives 584.
        CutSheet_Height = Mysender.DefaultPageSettings.PaperSize.Height * Dblrowheight
        ' In landscape the halving moves to the width, and the full MarginBounds height is used as
        ' the page limit.
        If P = True Then
            x = e.MarginBounds.Width * Dblrowheight
            CutSheet_Height = e.MarginBounds.Height
        End If


        F.Alignment = StringAlignment.Near
        F.LineAlignment = StringAlignment.Center

        F1.Alignment = StringAlignment.Far
        F1.LineAlignment = StringAlignment.Center
        Center_Mid.Alignment = StringAlignment.Center
        Center_Mid.LineAlignment = StringAlignment.Center

        Req_FieldName_1 = PriceLabel_Print_Ini.Message_1
        Req_FieldName_2 = PriceLabel_Print_Ini.Message_2

        Try

            Price_Label_Xl_Sel = ""


            ''ColumnLeft calculation


            LeftMargin = 0
            TopMargin = 10

            MyFont = New Font(sFont, 8, FontStyle.Regular)


            ' Each column is a third of x wide. With x = 750, columns start at 0, 250 and 500.
            PageLeft = x / 3

            ' A top rule across the page and two vertical rules from y 10 down to CutSheet_Height
            ' divide the sheet into three columns.
            e.Graphics.DrawLine(Pens.Gray, LeftMargin, TopMargin, x, TopMargin)
            e.Graphics.DrawLine(Pens.Gray, PageLeft, TopMargin, PageLeft, CutSheet_Height)

            e.Graphics.DrawLine(Pens.Gray, PageLeft * 2, TopMargin, PageLeft * 2, CutSheet_Height)


            For j = More_Page_CurRow To Prop_Price_Lable_Dv.Count - 1
                ' Before the first label of every row after the first, a 30-unit gap (ItemHeight +
                ' 2) is added below the previous row.
                If j Mod 3 = 0 And j <> 0 Then
                    TopMargin = TopMargin + ItemHeight + 2
                End If


                If j Mod 3 = 0 Then

                    ' R1 only offsets R2: the item id box starts 120 units into the column and is
                    ' PageLeft / 3 wide (83 for a 250 column). Column 2 uses 130 instead.
                    R1 = New Rectangle(LeftMargin, TopMargin, 120, ItemHeight)
                    R2 = New Rectangle(R1.Left + R1.Width, TopMargin, PageLeft / 3, ItemHeight)

                    TopMargin = TopMargin + ItemHeight

                    R3 = New Rectangle(LeftMargin, TopMargin, (PageLeft - 20), ItemHeight)

                    TopMargin = TopMargin + (ItemHeight + 5)
                    ' The caption is right-aligned in R4, and the price box R6 of the same width
                    ' sits directly to its right.
                    R4 = New Rectangle(LeftMargin, TopMargin, PageLeft / 3, ItemHeight)
                    TopMargin = TopMargin + ItemHeight

                    R5 = New Rectangle(LeftMargin, TopMargin, R2.Width, ItemHeight)
                    TopMargin = TopMargin + ItemHeight

                    If Req_Selling = 1 Then
                        MyFont = New Font(sFont, 9, FontStyle.Bold)
                    Else
                        MyFont = New Font(sFont, 10, FontStyle.Bold)
                    End If

                    e.Graphics.DrawString(Req_FieldName_1 & " :", MyFont, Brushes.Black, R4, F1)

                    R6 = New Rectangle(R4.Left + R4.Width, R4.Top, R4.Width, ItemHeight)

                    ' Only column 0 adds this extra ItemHeight. After column 0, TopMargin is the
                    ' row top + 145; after column 1 or 2 it is the row top + 117. With every row
                    ' full, row tops fall at 10, 157, 304 and so on, 147 apart.
                    TopMargin = TopMargin + ItemHeight

                    ' When a selling row is wanted, a second caption (Message_2) goes one
                    ' ItemHeight below the first, with its price box R7 beside it.
                    If Req_Selling = 1 Then
                        MyFont = New Font(sFont, 10, FontStyle.Bold)
                        R4 = New Rectangle(R4.Left, R4.Top + ItemHeight, R4.Width, ItemHeight)
                        e.Graphics.DrawString(Req_FieldName_2 & " :", MyFont, Brushes.Black, R4, F1)
                        R7 = New Rectangle(R4.Left + R4.Width, R4.Top, R4.Width, ItemHeight)

                    End If
                ElseIf j Mod 3 = 1 Then
                    ' Columns 1 and 2 go back to the top of the current row, taken from R2 as the
                    ' previous column left it, so the three labels line up.
                    TopMargin = R2.Top
                    R1 = New Rectangle(LeftMargin + PageLeft, TopMargin, 120, ItemHeight)
                    R2 = New Rectangle(R1.Left + R1.Width, TopMargin, PageLeft / 3, ItemHeight)

                    TopMargin = TopMargin + ItemHeight

                    R3 = New Rectangle(LeftMargin + PageLeft, TopMargin, PageLeft - 20, ItemHeight)

                    TopMargin = TopMargin + (ItemHeight + 5)

                    R4 = New Rectangle(LeftMargin + PageLeft, TopMargin, PageLeft / 3, ItemHeight)

                    TopMargin = TopMargin + ItemHeight
                    R5 = New Rectangle(LeftMargin + PageLeft, TopMargin, R2.Width, ItemHeight)

                    TopMargin = TopMargin + ItemHeight

                    If Req_Selling = 1 Then
                        MyFont = New Font(sFont, 9, FontStyle.Bold)
                    Else
                        MyFont = New Font(sFont, 10, FontStyle.Bold)
                    End If

                    e.Graphics.DrawString(Req_FieldName_1 & " :", MyFont, Brushes.Black, R4, F1)

                    R6 = New Rectangle(R4.Left + R4.Width, R4.Top, R4.Width, ItemHeight)

                    If Req_Selling = 1 Then
                        MyFont = New Font(sFont, 10, FontStyle.Bold)
                        R4 = New Rectangle(R4.Left, R4.Top + ItemHeight, R4.Width, ItemHeight)
                        e.Graphics.DrawString(Req_FieldName_2 & " :", MyFont, Brushes.Black, R4, F1)
                        R7 = New Rectangle(R4.Left + R4.Width, R4.Top, R4.Width, ItemHeight)

                    End If
                ElseIf j Mod 3 = 2 Then
                    TopMargin = R2.Top
                    R1 = New Rectangle(LeftMargin + (PageLeft * 2), TopMargin, 130, ItemHeight)
                    R2 = New Rectangle(R1.Left + R1.Width, TopMargin, PageLeft / 3, ItemHeight)
                    TopMargin = TopMargin + ItemHeight

                    R3 = New Rectangle(LeftMargin + (PageLeft * 2), TopMargin, PageLeft - 20, ItemHeight)
                    TopMargin = TopMargin + (ItemHeight + 5)
                    R4 = New Rectangle(LeftMargin + (PageLeft * 2), TopMargin, PageLeft / 3, ItemHeight)


                    TopMargin = TopMargin + ItemHeight
                    R5 = New Rectangle(LeftMargin + (PageLeft * 2), TopMargin, R2.Width, ItemHeight)

                    TopMargin = TopMargin + ItemHeight

                    If Req_Selling = 1 Then
                        MyFont = New Font(sFont, 9, FontStyle.Bold)
                    Else
                        MyFont = New Font(sFont, 10, FontStyle.Bold)
                    End If

                    e.Graphics.DrawString(Req_FieldName_1 & " :", MyFont, Brushes.Black, R4, F1)

                    R6 = New Rectangle(R4.Left + R4.Width, R4.Top, R4.Width, ItemHeight)

                    If Req_Selling = 1 Then
                        MyFont = New Font(sFont, 10, FontStyle.Bold)
                        R4 = New Rectangle(R4.Left, R4.Top + ItemHeight, R4.Width, ItemHeight)
                        e.Graphics.DrawString(Req_FieldName_2 & " :", MyFont, Brushes.Black, R4, F1)
                        R7 = New Rectangle(R4.Left + R4.Width, R4.Top, R4.Width, ItemHeight)

                    End If
                End If

                ' Val turns a blank or non-numeric code into 0 before the Dv_Item and Dv_Ean
                ' lookups.
                Itemcode = Val(Prop_Price_Lable_Dv.Item(j)("Item_Code").ToString)
                ag = Dv_Item.Find(Itemcode)

                Item_Name = Prop_Price_Lable_Dv.Item(j)("Item_Name").ToString
                Item_Id = Prop_Price_Lable_Dv.Item(j)("Item_Id").ToString


                ItemMrp = Val(Prop_Price_Lable_Dv.Item(j)("Item_MRP").ToString)
                ItemSelling = Val(Prop_Price_Lable_Dv.Item(j)("Item_Selling").ToString)


                Bv = Dv_Ean.Find(Itemcode)
                If Bv > 0 Then
                    Bar_Code = Dv_Ean.Item(Bv)("Item_Eancode").ToString
                End If

                ' The id and the name are drawn with MyFont as the caption branch left it. Tracing
                ' both Req_Selling paths, that is 10 bold here.
                If Req_ItemCode = 1 Then
                    e.Graphics.DrawString(Item_Id, MyFont, Brushes.Black, R2, F)
                End If

                e.Graphics.DrawString(Item_Name, _
                                   MyFont, Brushes.Black, R3, Center_Mid)

                ' The first price shrinks from 13 to 11 bold when a 13 bold selling price is
                ' printed below it.
                If Req_Selling = 1 Then
                    MyFont = New Font(sFont, 11, FontStyle.Bold)
                Else
                    MyFont = New Font(sFont, 13, FontStyle.Bold)
                End If

                ' With the MRP-as-selling switch on, R6 shows Item_MRP; otherwise it shows
                ' Item_Selling.
                If Req_MRPASSELLING = 1 Then
                    e.Graphics.DrawString(Format(ItemMrp, Format_AmtWithPaise), MyFont, Brushes.Black, R6, F)
                Else
                    e.Graphics.DrawString(Format(ItemSelling, Format_AmtWithPaise), MyFont, Brushes.Black, R6, F)
                End If

                If Req_Selling = 1 Then
                    e.Graphics.DrawString(Format(ItemSelling, Format_AmtWithPaise), New Font(sFont, 13, FontStyle.Bold), Brushes.Black, R7, F)
                End If


                ' Two diagonals from corner to corner of R6, each ItemHeight tall, strike through
                ' the first price.
                If Req_CrossMrp = 1 Then
                    e.Graphics.DrawLine(Pen, R6.Left, R6.Top, R6.Left + R6.Width, R6.Top + ItemHeight)
                    e.Graphics.DrawLine(Pen, R6.Left, R6.Top + ItemHeight, R6.Left + R6.Width, R6.Top)
                End If
                ' After the third label of a row, a full-width rule is drawn at that row's bottom,
                ' the row top + 117.
                If j Mod 3 = 2 And j <> 0 Then
                    e.Graphics.DrawLine(Pens.Gray, LeftMargin, TopMargin, x, TopMargin)
                End If

                ' The test runs after every label, not only after full rows. With CutSheet_Height
                ' 1100, the page stops once TopMargin reaches 960. "Continue ..." is then
                ' right-aligned at y 1044 across the full width.
                If TopMargin >= CutSheet_Height - (ItemHeight * 5) Then
                    TopMargin = CutSheet_Height - (ItemHeight * 2)
                    Str_Rec = New Rectangle(LeftMargin, TopMargin, x, ItemHeight)
                    theValue = "Continue ..."
                    e.Graphics.DrawString(theValue, MyFont, Brushes.Black, Str_Rec, F1)
                    e.HasMorePages = True
                    ' The next PrintPage call resumes the loop at the next row index.
                    More_Page_CurRow = j + 1
                    More_Page_Sno = j + 1
                    Exit Sub
                End If


            Next
            ' After a full pass, VB leaves the For counter one past the end, so j equals
            ' Prop_Price_Lable_Dv.Count here.
            More_Page_CurRow = j

            ' The pointer returns to 0 and printing stops only when j has reached Dv_Dtl.Count -
            ' 1. Otherwise More_Page_CurRow keeps j for the next PrintPage call.
            If j >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If
            ' PC_Height records the lowest y reached on this page plus one item height.
            PC_Height = TopMargin + ItemHeight
        Catch Ex As Exception
            ' HasMorePages is set to True only on the page-break path. An exception before that
            ' leaves it False, so the job ends after this page.
            ShowErrorMsg("Printing", "Print_Purchase_PriceLable_Job_2", Ex, "", MsgBoxStyle.Critical)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Builds a document with the same printer, margin, orientation and controller setup as the
    ''' three-across builder, and zeroes More_Page_Sno.
    ''' </summary>
    Private Function Print_Purchase_Pricelable_4_Print() As PrintDocument
        Dim Pd As New PrintDocument()
        More_Page_Sno = 0
        If PriceLabel_Print_Ini.Printer_Name <> String.Empty Then
            Pd.PrinterSettings.PrinterName = PriceLabel_Print_Ini.Printer_Name
        End If
        Dim pagesetup As System.Drawing.RectangleF = Printable_Area(Pd)
        Dim bmp As New System.Drawing.Bitmap(Convert.ToInt32(Math.Floor(pagesetup.Width)), Convert.ToInt32(Math.Floor(pagesetup.Height)))
        Dim mygraph As System.Drawing.Graphics = Graphics.FromImage(bmp)
        Dim scr As System.Drawing.Rectangle = New System.Drawing.Rectangle(pagesetup.X, _
                                               pagesetup.Y, pagesetup.Width, pagesetup.Height)
        Dim dest As System.Drawing.Rectangle = New System.Drawing.Rectangle(pagesetup.X, _
                                               pagesetup.Y, pagesetup.Width, pagesetup.Height)
        Dim pagesetting As New System.Drawing.Printing.PageSettings
        Pd.DefaultPageSettings.Margins.Left = PriceLabel_Print_Ini.Margin_left
        Pd.DefaultPageSettings.Margins.Top = PriceLabel_Print_Ini.Margin_Top
        Pd.DefaultPageSettings.Margins.Right = PriceLabel_Print_Ini.Margin_Right
        Pd.PrintController = New StandardPrintController()
        ' As in the three-across builder, orientation comes from Sales_Print_Ini.IsLandscape.
        Pd.DefaultPageSettings.Landscape = Sales_Print_Ini.IsLandscape
        Pd.OriginAtMargins = True
        mygraph.Dispose()
        bmp.Dispose()
        AddHandler Pd.PrintPage, AddressOf Print_Purchase_Pricelable_4_Print
        Return Pd
    End Function
End Class
