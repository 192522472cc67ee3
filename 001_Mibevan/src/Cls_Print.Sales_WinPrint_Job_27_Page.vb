' Draws one complete sales bill for layout 27 onto the page Graphics, working from the shared
' DataViews for the bill head, lines, payments, tax, customer, loyalty, delivery and note, and
' from the Sales_Print_Ini settings. Padding_Y1 is a vertical cursor that every section reads and
' moves down, so each section's position depends on what the sections above it printed. The line
' loop prints the item table and also builds text records whose fields are joined by "-+-" and
' whose records are joined by line breaks. The Sales/Return, offer, delivery and pass sections
' split those records and print them after the table. When it finishes, the handler stores the
' drawn height in PC_Height, which Sales_WinPrint_Job_27 reads after a measuring pass on a bitmap
' to size a roll sheet. Any exception ends the page early through the Catch block.
Imports System.Drawing.Printing
Imports Mibevan.ModReportDesigner
Imports Mibevan.Mod_Build_Setup
Imports Mibevan.Mod_Lic
Imports Mibevan.My
Imports Mibevan.Mod_EnumTypes
Imports Mibevan.ModCommon_Variables
Imports Mibevan.ModConstant_Variables
Imports Mibevan.ModConfigVariable
Imports Mibevan.ModPrintVariables
Imports Newtonsoft.Json
Imports Relax_Data.Cls_Generate_Function


Partial Public Class Cls_Print

#Region "Sales Print"

#Region "Sales Print Job 27"

    ''' <summary>
    ''' PrintPage handler for sales layout 27. It draws the whole bill on one page: header rows from
    ''' Dv_Head row 0, then lines from Dv_Dtl, then totals and the extra sections. Padding_Y1 is the
    ''' running top of the next row, and each section sets Padding_Height1 as its row height.
    ''' HasMorePages is never set, so it keeps its default of False and the document ends after this
    ''' page.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_27(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        ' Tmp_String is scratch text reused by nearly every DrawString. Item_Tax_String holds
        ' formatted quantity text, not tax, throughout the item loop and the summary sections, and
        ' Item_Mtr_String is the text drawn in the second quantity column.
        Dim Tmp_String As String, Item_Tax_String As String, Item_Mtr_String As String
        ' Count_Pass totals the net amounts of the lines added to the pass list and is printed
        ' under that list. Item_Is_Remind and Item_Reminder_Qty are reloaded for each line from
        ' the item master.
        Dim Item_Is_Remind As Integer, Item_Reminder_Qty As Integer, Count_Pass As Double
        ' These three strings start as Nothing. VB compares Nothing equal to "", so the first
        ' record added to each string gets no leading line break, and a string that never receives
        ' a record makes its section skip itself.
        Dim Offer_Print_String As String, Pass_String_1 As String, Pass_String_4 As String
        ' Starts as an empty string, so the first salesman ID is added without a leading comma.
        ' Later IDs are appended after a comma.
        Dim SalesMan_Name As String = String.Empty
        ' Holds the result of each DataView.Find in turn: item, batch, variant, delivery,
        ' salesman, tender and delivery person. A value of -1 means no row matched. Each lookup
        ' overwrites the previous one, so every use reads it right after the Find it belongs to.
        Dim RetIdx As Integer
        ' Item_Max_Decimal starts at 0 as an Integer default and only ever grows. It therefore
        ' sets the precision of the bill total quantity to the largest decimal count seen on a
        ' printed line.
        Dim Item_Print_Count As Integer, Item_Decimal As Integer, Item_Max_Decimal As Integer
        Dim Item_ML As String
        ' The item code is read with Val, so an empty or null Bill_Item_Code becomes 0 before it
        ' is used as the Find key.
        Dim LItemcode As Long
        Dim Item_Name As String, Item_Lang_Name As String, Item_List_Name As String
        Dim Item_Rate As Double, Item_Mrp_Rate As Double, Item_DisPerc1 As Double, Item_Disc2Perc As Double
        Dim Cur_Salesman_ID As String
        ' Item_Exchange_Amt is declared here with the other per-line amounts. The exchange row
        ' inside the loop tests it against zero.
        Dim Item_Qty As Double, Ds_Qty As Double, DeliveredQty As Double, Item_Basic As Double, Item_Disc1 As Double, Item_Disc2 As Double, Item_Exchange_Amt As Double
        ' Item_Tot sums every kept line's basic amount. Pass_String_2 sums the first item
        ' discounts, and Item_Total_Qty sums the quantity of the current salesman group, which is
        ' reset at each group row.
        Dim Item_Vat As Double, Item_Net_Amt As Double, Item_Meter As Double, Item_Tot As Double, Pass_String_2 As Double, Item_Total_Qty As Double
        Dim Item_Offer_Name As String
        Dim cust_unpaid_Name As String = String.Empty
        Dim Item_ML_Conf As Integer
        ' Pass_String_3 is a Double despite its name. It sums the basic amounts of the zero and
        ' negative lines that go into the Sales/Return summary, and that sum decides whether the
        ' summary prints.
        Dim Pass_String_3 As Double, Total_Saved As Double, Bill_Total_Qty As Double, Total_Basic_Amt As Double, Total_Net_Amt As Double, Bill_Item_Disc As Double
        ' These bill-level discount values are read once from the head row before the loop. They
        ' then drive both the savings start value and the charge and discount rows under the
        ' total.
        Dim Bill_CashDisc1_Perc As Double, Bill_CashDisc1 As Double, Total_Tax_Amt As Double, Bill_Item_Disc2 As Double, Bill_CashDisc2_Perc As Double, Bill_CashDisc2 As Double
        Dim Bill_Exchange_amt As Double, Bill_SrvChrg_Amt As Double, Bill_TCS_Amt As Double, Bill_Packing_Amt As Double, Bill_Freight_Amt As Double
        ' The tender and return amounts come from the head row. The Tender and Balance rows in the
        ' payment block print only when the return is non-zero.
        Dim Bill_RoundOff_Amt As Double, Bill_Redeem_Disc_amt As Double, Bill_Cash_Tender As Double, Bill_Cash_Return As Double
        ' Widths are worked out from the margin width while X starts at 0. A fraction such as
        ' Width * 0.35 is rounded to a whole pixel when the Rectangle is built.
        Dim Print_Width As Integer = e.MarginBounds.Width, Padding_X1 As Integer = 0, Padding_Y1 As Integer = 0, Padding_Height1 As Integer = 15
        ' lArr holds the records of one text list after splitting on line breaks, and DArr holds
        ' the fields of one record after splitting on "-+-". Each summary section refills both, so
        ' neither one carries data from one section to the next.
        Dim DArr, lArr As Array
        ' Every format centres text vertically, so text sits in the middle of its row rectangle
        ' whatever the row height is.
        Dim Format_Left As New StringFormat, Format_Right As New StringFormat, Format_Center As New StringFormat
        ' One pen serves the whole page. Its colour and dash style are changed just before each
        ' use, and FillRectangle uses Pen_Object_1.Brush, which follows the colour last set.
        Dim Rect_Object_1 As Rectangle, Pen_Object_1 As New Pen(Color.Gray, 1)
        ' In the item table, rowRect1_1 is the name column, rowRect1_2 the rate, rowRect1_3 the
        ' MRP, Rect_Object_5 the first quantity column, rowRect1_4 the second quantity column and
        ' rowRect1_5 the amount. Later sections reuse the same variables for unrelated cells, and
        ' the item loop takes the next row's top from rowRect1_1.
        Dim rect3 As Rectangle, rowRect1_1 As Rectangle, rowRect1_4 As Rectangle, rowRect1_2 As Rectangle, rowRect1_3 As Rectangle, Rect_Object_5 As Rectangle, rowRect1_5 As Rectangle
        ' R2 is the full-width row that holds each item's name. Item_Loc_Name holds the variant ID
        ' found through the line's batch.
        Dim R2 As Rectangle, Item_Loc_Name As String

        ' Arial is the face for every fixed-style font on this bill. It is also the fallback when
        ' a column's font name setting is empty.
        Dim FontName As String = "Arial"

        ' Near and Far give left and right alignment for left-to-right text. Every cell that
        ' carries an amount uses Format_Right, so its decimal digits line up at the cell's right
        ' edge.
        Format_Left.Alignment = StringAlignment.Near
        Format_Left.LineAlignment = StringAlignment.Center
        Format_Right.Alignment = StringAlignment.Far
        Format_Right.LineAlignment = StringAlignment.Center
        Format_Center.Alignment = StringAlignment.Center
        Format_Center.LineAlignment = StringAlignment.Center

        ' Ft_company_Font is replaced by New Font many times as the page goes down. Each section
        ' draws with whatever it last holds, so moving a block can change the font it prints in.
        Dim Ft_company_Font As Font

        ' An exception anywhere below jumps to the Catch block. Whatever has been drawn by then
        ' stays on the page, and PC_Height is not updated for this call.
        Try


            ' Called before anything else is drawn, so whatever it paints lies under the bill.
            Fill_Printpage_White(sender, e)

            ' These four hold the font settings of the column currently being configured. They are
            ' overwritten for each column, so after the loop they reflect the last column whose
            ' Print flag was 1.
            Dim Print_FontName As String
            Dim Print_FontSize As Integer
            Dim Print_FontBold As Boolean
            Dim Print_FontStyle As FontStyle
            ' These are the per-column fonts used for item rows, the Sales/Return summary and its
            ' labels. They stay in scope for the whole handler.
            Dim Ft_NameDetail_Font As Font
            Dim Ft_Rate_Font As Font
            Dim ft_MRP_Font As Font
            Dim ft_Qty_Font As Font
            Dim Ft_Amt_Font As Font

            ' The logo is read from the configured file path. A width of 0 stretches it to the
            ' right edge and a height of 0 uses 50. For example, Image_Left 20 on a 280 px width
            ' gives 260.
            If Sales_Print_Ini.Image <> String.Empty Then
                ' Image.FromFile throws when the file is missing or is not an image. That
                ' exception lands in the Catch block, so the rest of the bill is not drawn. Using
                ' disposes the image after it is drawn.
                Using Logo As System.Drawing.Image = System.Drawing.Image.FromFile(Sales_Print_Ini.Image)
                    ' Left and top come straight from the settings. They are measured from the
                    ' margin corner because Sales_WinPrint_Job_27 sets OriginAtMargins. The logo
                    ' does not move Padding_Y1, so the header rows must be positioned clear of it
                    ' through their own Top settings.
                    Rect_Object_1 = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Print_Width - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                    e.Graphics.DrawImage(Logo, Rect_Object_1)
                End Using
            End If

            Tmp_String = ""

            ' The title is drawn at the very top in a fixed 15 px row, underlined at 8 pt.
            If Trim(Prop_CompTitle) <> String.Empty Then
                ' Prop_CompTitle is drawn only when it has non-blank text. It sits at y 0 whether
                ' or not a logo is drawn there.
                Tmp_String = Prop_CompTitle
                Ft_company_Font = New Font(FontName, 8, FontStyle.Underline)
                ' The title row does not advance Padding_Y1. The company name, tag line and
                ' address rows below are placed by their own Top settings, not by the cursor.
                Rect_Object_1 = New Rectangle(0, 0, Print_Width, Padding_Height1)

                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If

            Tmp_String = ""
            ' The company name is always drawn, even when empty, at the position set by
            ' CompName_Left, CompName_Top and CompName_Height.
            Tmp_String = Prop_CompName

            ' A top of -999 hides the company name by blanking the text. The rectangle is still
            ' built at that position.
            If Sales_Print_Ini.CompName_Top = -999 Then Tmp_String = ""

            ' The name is bold by default. Only a CompName_Font_Bold of exactly 0 switches it to
            ' regular, so any other value, including -1, stays bold.
            Ft_company_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then Ft_company_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A width of 0 means "up to the right edge". It is derived on each call, without
            ' changing Sales_Print_Ini.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            If CompName_Width = 0 Then CompName_Width = Print_Width - Sales_Print_Ini.CompName_Left

            ' The height is used as configured. A height of 0 gives an empty rectangle, and
            ' nothing is seen.
            Rect_Object_1 = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)

            ' The first letter of the alignment setting picks the side, in either case: L for
            ' left, R for right. Anything else, including empty, centres the text.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)
            Else
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If

            ' The tag line is drawn only when there is text. A top of -999 blanks it just like the
            ' name.
            If Trim(Prop_CompTagLine) <> String.Empty Then

                Tmp_String = Prop_CompTagLine
                If Sales_Print_Ini.CompTagLine_Top = -999 Then Tmp_String = ""

                ' The tag line follows the same bold rule as the name: only a
                ' CompTagLine_Font_Bold of 0 gives regular.
                Ft_company_Font = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = 0 Then Ft_company_Font = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                Dim CompTagLine_Width As Integer = Sales_Print_Ini.CompTagLine_Width
                If CompTagLine_Width = 0 Then CompTagLine_Width = Print_Width - Sales_Print_Ini.CompTagLine_Left

                ' The tag line's rectangle comes from its own settings. With an empty tag line
                ' none of this block runs and no space is kept.
                Rect_Object_1 = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)

                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)
                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)
                Else
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
                End If

            End If

            ' Unlike the tag line, the first address row is drawn even when Prop_CompAddr is
            ' empty. A value of 0 in CompAddr1_Font_Bold gives regular.
            Ft_company_Font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then Ft_company_Font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)

            ' Prop_CompAddr is drawn as one string in one rectangle. Text longer than the
            ' rectangle wraps inside it and may be clipped at its height.
            Tmp_String = Prop_CompAddr
            Dim CompAddr1_Width As Integer = Sales_Print_Ini.CompAddr1_Width
            If CompAddr1_Width = 0 Then CompAddr1_Width = Print_Width - Sales_Print_Ini.CompAddr1_Left
            Rect_Object_1 = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)

            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)
            Else
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If

            ' The second address row has its own font name, size and bold setting, applied with
            ' the same 0-means-regular rule.
            Ft_company_Font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then Ft_company_Font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)

            ' Place, city and PIN are joined with single spaces, so an empty part leaves two
            ' spaces together.
            Tmp_String = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            Dim CompAddr2_Width As Integer = Sales_Print_Ini.CompAddr2_Width
            If CompAddr2_Width = 0 Then CompAddr2_Width = Print_Width - Sales_Print_Ini.CompAddr2_Left
            ' This rectangle is kept in Rect_Object_1 on purpose. The next step reads its Y to
            ' restart the cursor.
            Rect_Object_1 = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)

            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)
            Else
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If

            ' The cursor restarts at the top of the second address row, not its bottom. The GSTin
            ' and phone row therefore sits one 15 px step below that top. For example,
            ' CompAddr2_Top 60 puts the row at 75 and the rule under it at 90.
            Padding_X1 = 0
            Padding_Y1 = Rect_Object_1.Y

            ' GSTin, phone and the DUPLICATE label all use a fixed Arial 8 bold, whatever the
            ' company fonts are set to.
            Ft_company_Font = New Font(FontName, 8, FontStyle.Bold)

            Tmp_String = "GSTin : " + Prop_CompTin.Trim
            ' When tax details are off, the GSTin text is blanked but its row still takes space,
            ' so the rows below do not move.
            If Prop_Print_Vat_Details = False Then Tmp_String = ""
            Padding_Y1 = Padding_Y1 + Padding_Height1
            ' The row spans the whole margin width. GSTin is drawn left-aligned in it, and the
            ' phone right-aligned in the same rectangle.
            Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)

            ' The phone is drawn in the same rectangle as the GSTin, right-aligned, so both share
            ' one row.
            Tmp_String = "Ph " + Prop_CompPhone.Trim
            ' The phone prints even when Prop_CompPhone is empty, leaving just "Ph " at the right
            ' edge. A long GSTin and a long phone can overlap, because both share one rectangle.
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)

            Padding_Y1 = Padding_Y1 + Padding_Height1

            ' The gray rule runs across the full width at the bottom of the GSTin row. It marks
            ' the end of the company header.
            e.Graphics.DrawLine(Pens.Gray, Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Y1)


            ' DUPLICATE adds a row only on duplicate copies. Otherwise the bill details start one
            ' row higher.
            If Prop_Duplicate = True Then
                Tmp_String = "DUPLICATE"
                Padding_Y1 = Padding_Y1 + Padding_Height1
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                ' DUPLICATE is centred in the same 15 px height used by the header rows. The
                ' height changes to 20 just after this.
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If

            ' Rows in the bill details block are 20 px high.
            Padding_Height1 = 20

            ' The bill type box uses Arial 8 bold. The reference and the grid cells below switch
            ' to 9 pt regular.
            Ft_company_Font = New Font(FontName, 8, FontStyle.Bold)
            ' Maps the payment type codes to a bill title. Any other code, including an empty or
            ' null one, prints "CREDIT BILL".
            If Trim(Dv_Head.Item(0)("Bill_Paym_Type").ToString & "") = "SP" Then
                ' The payment type is read from the first head row. The code is trimmed, and a
                ' null value becomes "" through ToString & "".
                Tmp_String = "SPLIT BILL"
            ElseIf Trim(Dv_Head.Item(0)("Bill_Paym_Type").ToString & "") = "CA" Then
                Tmp_String = "CASH BILL"
            ElseIf Trim(Dv_Head.Item(0)("Bill_Paym_Type").ToString & "") = "CC" Then
                Tmp_String = "CARD BILL"
            ElseIf Trim(Dv_Head.Item(0)("Bill_Paym_Type").ToString & "") = "WL" Then
                Tmp_String = "WALLET BILL"
            Else
                Tmp_String = "CREDIT BILL"
            End If

            ' The title row starts one 20 px step below the rule or the DUPLICATE row. Because the
            ' height was just set to 20, the step is 20 rather than 15.
            Padding_Y1 = Padding_Y1 + Padding_Height1
            ' The bill title box is the left 35% of the width, filled black with white text. The
            ' reference box is the right 35%. For example, at a width of 300 the reference box
            ' starts at x 195 and is 105 wide.
            Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.35, Padding_Height1)
            ' The pen's colour is set to black so that Pen_Object_1.Brush fills the title box
            ' black. The title is then drawn in white on top.
            Pen_Object_1.DashStyle = Drawing2D.DashStyle.Solid
            Pen_Object_1.Color = Color.Black
            e.Graphics.FillRectangle(Pen_Object_1.Brush, Rect_Object_1)
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.White, Rect_Object_1, Format_Center)

            ' Bill_Ref_No is the number shown in the reference box. It is a separate column from
            ' the Bill_No that the barcode encodes at the end.
            Tmp_String = Trim(Dv_Head.Item(0)("Bill_Ref_No").ToString)

            Tmp_String = Tmp_String.Trim

            Ft_company_Font = New Font(FontName, 9, FontStyle.Regular)
            ' CInt rounds the left edge, and the width is rounded when the Rectangle is built. A
            ' width such as 301 gives 196 at x and 105 wide, so the right edge can land one pixel
            ' off the margin.
            Rect_Object_1 = New Rectangle(CInt(e.MarginBounds.Width - (e.MarginBounds.Width * 0.35)), Padding_Y1, e.MarginBounds.Width * 0.35, Padding_Height1)
            Pen_Object_1.Color = Color.Gray
            ' The reference box gets a gray outline but no fill. This sets it apart from the black
            ' title box on the same row.
            e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)

            '-------Bill Ref

            Tmp_String = "Bill No"
            ' The "Bill No" label takes the 30% just left of the reference box.
            Rect_Object_1 = New Rectangle(CInt(Rect_Object_1.Left - (e.MarginBounds.Width * 0.3)), Padding_Y1, e.MarginBounds.Width * 0.3, Padding_Height1)

            ' At a width of 300, the label box starts at 195 − 90 = 105 and is 90 wide. Right
            ' alignment puts "Bill No" against the reference box.
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)

            ' Leaves a 5 px gap before the date and time grid.
            Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height + 5

            Tmp_String = "Date"
            ' The grid cells are 21%, 30%, 23% and 26% wide, which add to the full width. The same
            ' widths are used for the cashier row below.
            Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.21, Padding_Height1)
            Pen_Object_1.Color = Color.LightGray
            Pen_Object_1.Color = Color.Black
            e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)

            ' The date prints day first and the time on a 24-hour clock with seconds.
            Tmp_String = Format(Dv_Head.Item(0)("Bill_Date"), "dd/MM/yyyy")
            ' At a width of 300 the cells are 63, 90, 69 and 78 px, which add to 300. Because each
            ' width is rounded on its own, other widths can end a pixel short of or past the
            ' margin.
            Rect_Object_1 = New Rectangle(Rect_Object_1.Left + Rect_Object_1.Width, Padding_Y1, e.MarginBounds.Width * 0.3, Padding_Height1)
            Pen_Object_1.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)

            Tmp_String = "Time"
            Rect_Object_1 = New Rectangle(Rect_Object_1.Left + Rect_Object_1.Width, Padding_Y1, e.MarginBounds.Width * 0.23, Padding_Height1)
            Pen_Object_1.Color = Color.LightGray
            Pen_Object_1.Color = Color.Black
            e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)

            ' Bill_Time is formatted with a 24-hour pattern, so 3:05 pm prints as 15:05:00.
            Tmp_String = Format(Dv_Head.Item(0)("Bill_Time"), "HH:mm:ss")
            Rect_Object_1 = New Rectangle(Rect_Object_1.Left + Rect_Object_1.Width, Padding_Y1, e.MarginBounds.Width * 0.26, Padding_Height1)
            Pen_Object_1.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)

            ' The cashier row starts right at the bottom of the date row with no gap, so the two
            ' rows share one border line.
            Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height

            Tmp_String = "Cashier"
            Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.21, Padding_Height1)
            Pen_Object_1.Color = Color.LightGray
            Pen_Object_1.Color = Color.Black
            e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)

            ' The cashier shown is Login_Id, not a column of the bill row.
            Tmp_String = Login_Id
            Rect_Object_1 = New Rectangle(Rect_Object_1.Left + Rect_Object_1.Width, Padding_Y1, e.MarginBounds.Width * 0.3, Padding_Height1)
            Pen_Object_1.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)

            Tmp_String = "Counter"
            Rect_Object_1 = New Rectangle(Rect_Object_1.Left + Rect_Object_1.Width, Padding_Y1, e.MarginBounds.Width * 0.23, Padding_Height1)
            Pen_Object_1.Color = Color.LightGray
            Pen_Object_1.Color = Color.Black
            e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)

            ' Ctr_Code is the counter code from the head row. It is trimmed, and a null value
            ' prints as empty.
            Tmp_String = Trim(Dv_Head.Item(0)("Ctr_Code").ToString)
            Rect_Object_1 = New Rectangle(Rect_Object_1.Left + Rect_Object_1.Width, Padding_Y1, e.MarginBounds.Width * 0.26, Padding_Height1)
            Pen_Object_1.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)


            ' Leaves a 10 px gap above the item table.
            Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height + 10


            ' This is the outline of the item header row across the full width. The column
            ' headings are drawn inside it after the widths are picked.
            Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
            Pen_Object_1.Color = Color.LightGray

            Pen_Object_1.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)

            ' Column headings use Arial 9 bold. The item rows switch to Verdana 8 bold further
            ' down.
            Ft_company_Font = New Font(FontName, 9, FontStyle.Bold)

            Tmp_String = "Description"

            ' Picks the item table columns from the MRP and Rate switches. Val reads "" as 0, and
            ' any value other than 0 or 1 falls through to the rate-only layout. The widths add to
            ' 100% of the margin width in every case. For example, 20+15+15+14+13+23 when both are
            ' on.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                ' In this layout MRP comes before Rate, so rowRect1_3 is built before rowRect1_2.
                ' At a width of 300 the columns are 60, 45, 45, 42, 39 and 69 px.
                rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.2, Padding_Height1)
                rowRect1_3 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                rowRect1_2 = New Rectangle(rowRect1_3.Left + rowRect1_3.Width, rowRect1_3.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                Rect_Object_5 = New Rectangle(rowRect1_2.Left + rowRect1_2.Width, rowRect1_2.Top, e.MarginBounds.Width * 0.14, Padding_Height1)
                rowRect1_4 = New Rectangle(Rect_Object_5.Left + Rect_Object_5.Width, Rect_Object_5.Top, e.MarginBounds.Width * 0.13, Padding_Height1)
                rowRect1_5 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, rowRect1_4.Top, e.MarginBounds.Width * 0.23, Padding_Height1)

            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                ' With both switches off, the rate and MRP rectangles are not built here. Their
                ' headings and values are drawn only when their switch is 1, so they are never
                ' read in this layout.
                rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.3, Padding_Height1)
                Rect_Object_5 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                rowRect1_4 = New Rectangle(Rect_Object_5.Left + Rect_Object_5.Width, Rect_Object_5.Top, e.MarginBounds.Width * 0.2, Padding_Height1)
                rowRect1_5 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, rowRect1_4.Top, e.MarginBounds.Width * 0.35, Padding_Height1)
            ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                ' MRP only: name 20%, MRP 20%, first quantity 15%, second quantity 15% and amount
                ' 30%.
                rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.2, Padding_Height1)
                rowRect1_3 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.2, Padding_Height1)
                Rect_Object_5 = New Rectangle(rowRect1_3.Left + rowRect1_3.Width, rowRect1_3.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                rowRect1_4 = New Rectangle(Rect_Object_5.Left + Rect_Object_5.Width, Rect_Object_5.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                rowRect1_5 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, rowRect1_4.Top, e.MarginBounds.Width * 0.3, Padding_Height1)
            Else
                ' This branch covers the rate-only case and any other switch values. It gives name
                ' 30%, rate 15%, first quantity 15%, second quantity 15% and amount 25%.
                rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.3, Padding_Height1)
                rowRect1_2 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                Rect_Object_5 = New Rectangle(rowRect1_2.Left + rowRect1_2.Width, rowRect1_2.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                rowRect1_4 = New Rectangle(Rect_Object_5.Left + Rect_Object_5.Width, Rect_Object_5.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                rowRect1_5 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, rowRect1_4.Top, e.MarginBounds.Width * 0.25, Padding_Height1)
            End If

            ' A column with its Print flag set to 1 takes its left and width from the print
            ' settings instead. The header row keeps its own top and height.
            With Sales_Print_Ini
                ' Val reads each setting, so an empty string is 0. That means both the left and
                ' the width become 0 when a column's Print flag is 1 but its position is blank.
                If Val(.Print_Item_Desc(.Print)) = 1 Then rowRect1_1 = New Rectangle(Val(.Print_Item_Desc(.Left)), Padding_Y1, Val(.Print_Item_Desc(.Width)), Padding_Height1)
                If Val(.Print_Item_Rate(.Print)) = 1 Then rowRect1_2 = New Rectangle(Val(.Print_Item_Rate(.Left)), Padding_Y1, Val(.Print_Item_Rate(.Width)), Padding_Height1)
                If Val(.Print_Item_MRP(.Print)) = 1 Then rowRect1_3 = New Rectangle(Val(.Print_Item_MRP(.Left)), Padding_Y1, Val(.Print_Item_MRP(.Width)), Padding_Height1)
                If Val(.Print_Item_Qty(.Print)) = 1 Then rowRect1_4 = New Rectangle(Val(.Print_Item_Qty(.Left)), Padding_Y1, Val(.Print_Item_Qty(.Width)), Padding_Height1)
                If Val(.Print_Item_Amt(.Print)) = 1 Then rowRect1_5 = New Rectangle(Val(.Print_Item_Amt(.Left)), Padding_Y1, Val(.Print_Item_Amt(.Width)), Padding_Height1)

            End With

            ' The name column heading reads "Product".
            e.Graphics.DrawString("Product", Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)

            ' Rate and MRP headings appear only when their switch is exactly 1. When a column is
            ' off, the other columns still fill the width because the layout above was chosen to
            ' match.
            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then e.Graphics.DrawString("Rate", Ft_company_Font, Brushes.Black, rowRect1_2, Format_Right)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("MRP", Ft_company_Font, Brushes.Black, rowRect1_3, Format_Right)
            ' Metal and bakery shops label the two quantity columns Kg and Pcs, and other
            ' businesses use Mtr or Pcs with Qty. Setting Prop_Skip_Pcs_Calculation swaps the
            ' labels in the metal and bakery case.
            If Installed_Business_Type = Relax_Business_Type.MetalShop Or Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Then
                ' A Prop_Skip_Pcs_Calculation of 0 keeps Kg in the first quantity column and Pcs
                ' in the second. Any non-zero value reverses them.
                If Val(Prop_Skip_Pcs_Calculation) = 0 Then
                    e.Graphics.DrawString("Kg", Ft_company_Font, Brushes.Black, Rect_Object_5, Format_Right)
                    e.Graphics.DrawString("Pcs", Ft_company_Font, Brushes.Black, rowRect1_4, Format_Right)
                Else
                    e.Graphics.DrawString("Pcs", Ft_company_Font, Brushes.Black, Rect_Object_5, Format_Right)
                    e.Graphics.DrawString("Kg", Ft_company_Font, Brushes.Black, rowRect1_4, Format_Right)
                End If
            Else
                ' For other businesses the second column is always Qty. Only the first column
                ' switches between Mtr and Pcs.
                If Val(Prop_Skip_Pcs_Calculation) = 0 Then
                    e.Graphics.DrawString("Mtr", Ft_company_Font, Brushes.Black, Rect_Object_5, Format_Right)
                    e.Graphics.DrawString("Qty", Ft_company_Font, Brushes.Black, rowRect1_4, Format_Right)
                Else
                    e.Graphics.DrawString("Pcs", Ft_company_Font, Brushes.Black, Rect_Object_5, Format_Right)
                    e.Graphics.DrawString("Qty", Ft_company_Font, Brushes.Black, rowRect1_4, Format_Right)
                End If
            End If
            ' Amt sits in the rightmost column. In the item rows it holds each line's basic
            ' amount.
            e.Graphics.DrawString("Amt", Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)

            ' The table frame starts under the header row with zero height. It is stretched once
            ' the lines are drawn.
            rect3 = New Rectangle(rowRect1_1.Left, rowRect1_1.Top + rowRect1_1.Height, e.MarginBounds.Width, 0)

            ' Reset before the loop. The loop increments it once for each line with no void
            ' quantity.
            Item_Print_Count = 0

            '---- Accumulated Bill header
            Total_Basic_Amt = Val(Dv_Head.Item(0)("Bill_Basic_Amt").ToString & "")
            Total_Net_Amt = Val(Dv_Head.Item(0)("Bill_Net_Amt").ToString & "")
            Bill_Item_Disc = Val(Dv_Head.Item(0)("Bill_Item_Disc_Amt").ToString & "")

            Bill_CashDisc1_Perc = Val(Dv_Head.Item(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Bill_CashDisc1 = Val(Dv_Head.Item(0)("Bill_Cash_Disc1_Amt").ToString & "")

            Bill_Item_Disc2 = Val(Dv_Head.Item(0)("Bill_Item_Disc2_Amt").ToString & "")
            Bill_CashDisc2_Perc = Val(Dv_Head.Item(0)("Bill_Cash_Disc2_Perc").ToString & "")
            Bill_CashDisc2 = Val(Dv_Head.Item(0)("Bill_Cash_Disc2_Amt").ToString & "")

            Bill_Exchange_amt = Val(Dv_Head.Item(0)("Bill_Exchange_amt").ToString & "")
            Total_Tax_Amt = Val(Dv_Head.Item(0)("Bill_Vat_Amt").ToString & "")
            Bill_SrvChrg_Amt = Val(Dv_Head.Item(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            Bill_TCS_Amt = Val(Dv_Head.Item(0)("Bill_TCS_Amt").ToString & "")
            Bill_Packing_Amt = Val(Dv_Head.Item(0)("Bill_Packing_Amt").ToString & "")
            Bill_Freight_Amt = Val(Dv_Head.Item(0)("Bill_Freight_Amt").ToString & "")
            ' The round-off amount is printed with whatever sign it is stored with. Its label
            ' carries no (+) or (−).
            Bill_RoundOff_Amt = Val(Dv_Head.Item(0)("Bill_Round_Off_Amt").ToString & "")
            Bill_Redeem_Disc_amt = Val(Dv_Head.Item(0)("Bill_Redeem_Dis_amt").ToString & "")
            Bill_Cash_Tender = Val(Dv_Head.Item(0)("Bill_Paym_Cash_Tender").ToString & "")
            Bill_Cash_Return = Val(Dv_Head.Item(0)("Bill_Paym_Cash_Return").ToString & "")
            ' Bill_Total_Qty is the figure shown in the Qty box under the totals. The item loop's
            ' own quantity sums do not feed it.
            Bill_Total_Qty = Val(Dv_Head.Item(0)("Bill_Total_Qty").ToString & "")


            ' Verdana 8 bold becomes the starting font of every item column just below. It is also
            ' the style source for regional-language names.
            Ft_company_Font = New Font("Verdana", 8, FontStyle.Bold)

            ' Item rows take their height from LineItemHeight in the print settings.
            Padding_Height1 = Sales_Print_Ini.LineItemHeight

            ' Savings start from the two bill-level cash discounts. Each printed line then adds
            ' its MRP gap, its free goods at the selling rate and its item discounts.
            Total_Saved = Bill_CashDisc1 + Bill_CashDisc2

            '-------

            Print_FontName = FontName
            ' Print_FontSize falls back to 8 and Print_FontName to FontName, matching the values
            ' used when a column's own font setting is missing.
            Print_FontSize = 8
            Print_FontBold = False
            Print_FontStyle = FontStyle.Regular
            ' Every column font starts as Verdana 8 bold. A column keeps it until its own print
            ' setting replaces it.
            Ft_NameDetail_Font = Ft_company_Font
            ' All five column fonts start as the same Font object. A column whose Print flag is 1
            ' gets its own New Font in the loop, and the others keep sharing this one.
            Ft_Rate_Font = Ft_company_Font
            ft_MRP_Font = Ft_company_Font
            ft_Qty_Font = Ft_company_Font
            Ft_Amt_Font = Ft_company_Font

            ' Walks the bill lines in order. When the salesman ID changes from one kept line to
            ' the next, it first prints a row with the previous ID and that group's quantity, such
            ' as "A /5" after lines of 2 and 3. Cur_Salesman_ID starts as Nothing, which VB
            ' compares equal to "", so no group row comes before the first line.
            For I = 0 To Dv_Dtl.Count - 1

                ' The check also needs the current line to have no void quantity, so a voided line
                ' never triggers a group row. For example, with lines for A (qty 2), no salesman
                ' (qty 1) and B (qty 3), the blank line prints "A /2". B's line then prints
                ' nothing because the current ID is "", so the final row reads "B /4".
                If Cur_Salesman_ID <> "" And Cur_Salesman_ID <> Trim(Dv_Dtl.Item(I)("SalesMan_id").ToString & "") And Val(Dv_Dtl.Item(I)("Bill_Void_Qty").ToString & "") = 0 Then
                    ' The group row goes directly under whatever row was drawn last, because
                    ' rowRect1_1 always holds that row's rectangle.
                    Padding_Y1 = rowRect1_1.Top + rowRect1_1.Height

                    ' The group row always uses the 30/15/15/15/25 layout, whatever the MRP and
                    ' Rate switches are. Only the name cell is drawn, and the other rectangles
                    ' just carry the row's top and height forward.
                    rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.3, Padding_Height1)
                    rowRect1_2 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                    Rect_Object_5 = New Rectangle(rowRect1_2.Left + rowRect1_2.Width, rowRect1_2.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                    rowRect1_4 = New Rectangle(Rect_Object_5.Left + Rect_Object_5.Width, Rect_Object_5.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                    rowRect1_5 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, rowRect1_4.Top, e.MarginBounds.Width * 0.25, Padding_Height1)

                    ' The group row is drawn in Arial 9 bold, then the font goes back to 8 bold.
                    ' Item names use the column fonts, so this change only affects the style
                    ' handed to regional-language fonts.
                    Ft_company_Font = New Font(FontName, 9, FontStyle.Bold)

                    ' Item_Total_Qty is a Double joined with its default text form, so a group of
                    ' 2 and 0.5 prints "A /2.5" with no fixed decimals.
                    e.Graphics.DrawString(Cur_Salesman_ID & " /" & Item_Total_Qty, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)

                    Ft_company_Font = New Font(FontName, 8, FontStyle.Bold)

                    ' Zeroed so the next group counts only its own lines. The quantity of the
                    ' current line is added at the end of this pass.
                    Item_Total_Qty = 0
                End If

                ' Only lines with no void quantity are printed, counted or totalled. A voided line
                ' also leaves Cur_Salesman_ID alone, so it never starts or breaks a salesman
                ' group.
                If Val(Dv_Dtl.Item(I)("Bill_Void_Qty").ToString & "") = 0 Then

                    LItemcode = Val(Dv_Dtl.Item(I)("Bill_Item_Code").ToString & "")
                    ' The salesman ID is trimmed and null becomes "". It is set before the name is
                    ' printed, so the prefix on this line's name matches its own ID.
                    Cur_Salesman_ID = Trim(Dv_Dtl.Item(I)("SalesMan_id").ToString & "")

                    ' DataView.Find matches against the view's Sort key, so Dv_Item, Dv_Batch,
                    ' Dv_Variant and the other views searched here are expected to be sorted on
                    ' the code passed in. Find returns -1 when nothing matches.
                    RetIdx = Dv_Item.Find(LItemcode)

                    Item_Name = String.Empty
                    ' When the item code has no match, the name stays empty. The line still prints
                    ' its numbers in the table.
                    If RetIdx >= 0 Then Item_Name = Trim(Dv_Item.Item(RetIdx)("Item_Name").ToString & "")

                    ' Quantity, free quantity and meter come from the bill line. Val turns null or
                    ' empty values into 0.
                    Item_Qty = Val(Dv_Dtl.Item(I)("Bill_Qty").ToString & "")
                    Ds_Qty = Val(Dv_Dtl.Item(I)("Bill_Free_Qty").ToString & "")
                    Item_Meter = Val(Dv_Dtl.Item(I)("Bill_Meter").ToString & "")
                    ' Unless pieces calculation is skipped, a line with a meter value has its
                    ' quantity divided by it. For example, Bill_Qty 10 with Bill_Meter 2.5 gives
                    ' 4.
                    If Val(Prop_Skip_Pcs_Calculation) = 0 And Item_Meter <> 0 Then Item_Qty = Item_Qty / Item_Meter

                    ' Selling rate, MRP, both discounts, basic, net and tax are all read per line.
                    ' The amount column shows Bill_Basic_Amt, while the pass list shows
                    ' Bill_Net_Amt.
                    Item_Rate = Val(Dv_Dtl.Item(I)("Bill_Selling").ToString & "")
                    Item_Mrp_Rate = Val(Dv_Dtl.Item(I)("Bill_Mrp").ToString & "")
                    Item_DisPerc1 = Val(Dv_Dtl.Item(I)("Bill_Item_Disc_Perc").ToString & "")
                    Item_Disc1 = Val(Dv_Dtl.Item(I)("Bill_Item_Disc_Amt").ToString & "")
                    Item_Disc2Perc = Val(Dv_Dtl.Item(I)("Bill_Item_Disc2_Perc").ToString & "")
                    Item_Disc2 = Val(Dv_Dtl.Item(I)("Bill_Item_Disc2_Amt").ToString & "")
                    Item_Basic = Val(Dv_Dtl.Item(I)("Bill_Basic_Amt").ToString & "")
                    Item_Net_Amt = Val(Dv_Dtl.Item(I)("Bill_Net_Amt").ToString & "")
                    Item_Vat = Val(Dv_Dtl.Item(I)("Bill_Vat_Amt").ToString & "")
                    ' Bill_Cust_Offer holds the offer name. A non-empty value adds the line to the
                    ' Customer Offers table.
                    Item_Offer_Name = Trim(Dv_Dtl.Item(I)("Bill_Cust_Offer").ToString & "")


                    ' Reads the batch's variant so its Var_ID can replace the item ID on the
                    ' second row.
                    RetIdx = Dv_Batch.Find(Val(Dv_Dtl.Item(I)("Bill_Batch_Code").ToString & ""))
                    ' The variant lookup runs only when the batch was found. If the batch is
                    ' missing, RetIdx stays -1 and the variant step is skipped.
                    If RetIdx >= 0 Then RetIdx = Dv_Variant.Find(Val(Dv_Batch.Item(RetIdx)("Batch_Variant_Code").ToString & ""))

                    Item_Loc_Name = ""
                    If RetIdx >= 0 Then
                        ' Var_ID becomes Item_Loc_Name. Below, it replaces Item_ML as the text
                        ' printed on the item's second row.
                        Item_Loc_Name = Dv_Variant.Item(RetIdx)("Var_ID") & ""
                    End If

                    ' Looks the item up again because RetIdx was reused for the batch and variant
                    ' lookups. Every read below is guarded by RetIdx >= 0.
                    RetIdx = Dv_Item.Find(LItemcode)

                    ' Resets the per-item values so a line whose item is not found does not carry
                    ' the previous line's decimals or reminder settings.
                    Item_Decimal = 0
                    ' Item_ML_Conf and Item_ML are not in this reset list. They keep the previous
                    ' line's values when the item lookup fails.
                    Item_Is_Remind = 0
                    Item_Reminder_Qty = 0
                    Item_Lang_Name = String.Empty
                    If RetIdx >= 0 Then
                        ' item_decimal sets the decimal places for this line's quantity, free
                        ' quantity, delivered quantity and pass-list quantity.
                        Item_Decimal = Val(Dv_Item.Item(RetIdx)("item_decimal").ToString & "")
                        Item_Is_Remind = Val(Dv_Item.Item(RetIdx)("item_is_remind").ToString & "")
                        Item_Reminder_Qty = Val(Dv_Item.Item(RetIdx)("item_remind_qty").ToString & "")
                        ' Item_Meter_Conf is passed to Get_Mtr_N_Qty_Data together with the meter
                        ' value and quantity.
                        Item_ML_Conf = Val(Dv_Item.Item(RetIdx)("Item_Meter_Conf").ToString & "")
                        Item_ML = Trim(Dv_Item.Item(RetIdx)("Item_ID").ToString & "")
                        ' An Item_ID of "0" keeps the name exactly as read. Any other ID
                        ' upper-cases it.
                        If Item_ML = "0" Then
                        Else
                            ' The name is read again from the item_name column. DataRow lookup by
                            ' name ignores case when the column name is unique, so this is the
                            ' same column as Item_Name above, now upper-cased.
                            Item_Name = Trim(Dv_Item.Item(RetIdx)("item_name").ToString & "").ToUpper
                        End If
                        ' A variant found through the batch replaces Item_ID as the text printed
                        ' on the line's second row.
                        If Item_Loc_Name <> "" Then Item_ML = Item_Loc_Name

                        ' The regional-language name is used only when the item ID is not "0", a
                        ' regional font name is set and the short name is not empty.
                        If Trim(Dv_Item.Item(RetIdx)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item.Item(RetIdx)("item_lngShort_Name").ToString & "") <> "" Then
                            ' The short regional name is trimmed. It is drawn on the item's first
                            ' row in place of the regular name.
                            Item_Lang_Name = Trim(Dv_Item.Item(RetIdx)("item_lngShort_Name").ToString & "")
                        End If

                    End If

                    ' Raises the MRP to the selling rate when it is lower, so the (MRP − rate) ×
                    ' qty saving is never negative.
                    If Item_Mrp_Rate < Item_Rate Then Item_Mrp_Rate = Item_Rate
                    ' Reset for every line, so a line with no delivery match does not reuse the
                    ' previous line's delivered quantity.
                    DeliveredQty = 0
                    ' The delivered quantity is matched to the bill line by Bill_sno. It stays 0
                    ' when there is no delivery detail or no match.
                    If Dv_DelivDtl.Count > 0 Then
                        RetIdx = Dv_DelivDtl.Find(Val(Dv_Dtl.Item(I)("Bill_sno").ToString & ""))
                        If RetIdx >= 0 Then
                            ' The delivered quantity's text is converted to a Double here. A null
                            ' Deliv_Qty gives an empty string, and that conversion throws, ending
                            ' the page through the Catch block.
                            DeliveredQty = Dv_DelivDtl.Item(RetIdx)("Deliv_Qty").ToString
                            ' Rounds the delivered quantity to the item's decimal places by
                            ' formatting it and converting back. For example, with 2 decimals
                            ' 1.256 becomes "1.26", which is 1.26.
                            DeliveredQty = Format(DeliveredQty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                        End If
                    End If

                    ' Collects each salesman ID once. Wrapping both the list and the new ID in
                    ' commas means "B" is found in ",A,B," but "B" does not match inside ",AB,".
                    ' Len counts the whole list, earlier breaks included, so once it passes 40
                    ' characters every further ID starts on a new line.
                    If Dv_SalesMan_Dtl.Count > 0 Then
                        RetIdx = Dv_SalesMan_Dtl.Find(Val(Dv_Dtl.Item(I)("Bill_sno").ToString & ""))
                        If RetIdx >= 0 Then
                            RetIdx = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Dtl.Item(RetIdx)("SalesMan_Code").ToString))
                            If RetIdx >= 0 Then
                                If InStr("," & SalesMan_Name & ",", "," & Dv_SalesMan_Mast.Item(RetIdx)("SalesMan_Id").ToString & ",") = 0 Then
                                    If Len(SalesMan_Name & "," & Dv_SalesMan_Mast.Item(RetIdx)("SalesMan_Id").ToString) > 40 Then SalesMan_Name = SalesMan_Name & vbCrLf
                                    If SalesMan_Name <> "" Then SalesMan_Name = SalesMan_Name & ","
                                    SalesMan_Name = SalesMan_Name & Dv_SalesMan_Mast.Item(RetIdx)("SalesMan_Id").ToString
                                End If
                            End If
                        End If
                    End If

                    ' Counts every kept line, including zero and negative ones. This count becomes
                    ' the "Items :" figure and the serial number in the offer records.
                    Item_Print_Count = Item_Print_Count + 1

                    ' Lines with a positive paid or free quantity go into the item table. Lines
                    ' where both are zero or negative print nothing here and are kept as "-+-"
                    ' records for the Sales/Return summary after the table.
                    If Item_Qty > 0 Or Ds_Qty > 0 Then
                        ' The quantity text uses the item's own decimal places. New String("0", n)
                        ' builds the fraction pattern, so 3 gives "#0.000" and 0 gives "#0".
                        Item_Tax_String = Format(Item_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))

                        ' Keeps the most decimal places seen on any printed line, so the bill
                        ' total quantity below uses the same precision. For example, lines with 0
                        ' and 3 decimals give "#0.000".
                        If Item_Decimal > Item_Max_Decimal Then Item_Max_Decimal = Item_Decimal

                        ' The first row of each item starts under the last row drawn. That may be
                        ' the header, the previous item's last extra row or a salesman group row.
                        Padding_Y1 = rowRect1_1.Top + rowRect1_1.Height
                        ' The dotted separator goes above every printed item except the first kept
                        ' line. If the first kept line is a summary line, the first printed item
                        ' does get a line above it, because the count is already above 1.
                        If Item_Print_Count > 1 Then
                            Pen_Object_1.Color = Color.Gray
                            Pen_Object_1.DashStyle = Drawing2D.DashStyle.Dot
                            e.Graphics.DrawLine(Pen_Object_1, Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Y1)
                        End If
                        ' The first row of each item spans the full width and holds only the name,
                        ' prefixed with the salesman ID when there is one. The numbers go on the
                        ' row below.
                        R2 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                        ' Item_List_Name keeps the name before the salesman prefix is added. The
                        ' delivered and pass lists use it, so those lists show no salesman ID.
                        Item_List_Name = Item_Name

                        If Item_Lang_Name <> "" Then
                            If Cur_Salesman_ID <> "" Then Item_Lang_Name = Cur_Salesman_ID & "- " & Item_Lang_Name
                            ' The regional font uses Language_Font_Size and takes its style from
                            ' Ft_company_Font, which is bold at this point. Using disposes it as
                            ' soon as the name is drawn.
                            Using Lang_Font As New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Ft_company_Font.Style)
                                e.Graphics.DrawString(Item_Lang_Name, Lang_Font, Brushes.Black, R2, Format_Left)
                            End Using
                        Else
                            ' The prefix is written as ID, a dash and a space before the name, for
                            ' example "A- SUGAR".
                            If Cur_Salesman_ID <> "" Then Item_Name = Cur_Salesman_ID & "- " & Item_Name
                            e.Graphics.DrawString(Item_Name, Ft_NameDetail_Font, Brushes.Black, R2, Format_Left)
                        End If
                        ' Clears the regional name and switches Item_Name to the item or variant
                        ' ID. The second row therefore always prints that ID in the detail font.
                        Item_Lang_Name = ""
                        Item_Name = Item_ML & ""

                        ' The number row starts one LineItemHeight below the name row.
                        Padding_Y1 = Padding_Y1 + Padding_Height1

                        ' Rebuilds the columns for the number row. Each layout spreads across the
                        ' full margin width.
                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                            ' Both switches on: name 20%, MRP 15%, rate 15%, first quantity 14%,
                            ' second quantity 13% and amount 23%. These match the header widths.
                            rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.2, Padding_Height1)
                            rowRect1_3 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                            rowRect1_2 = New Rectangle(rowRect1_3.Left + rowRect1_3.Width, rowRect1_3.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                            Rect_Object_5 = New Rectangle(rowRect1_2.Left + rowRect1_2.Width, rowRect1_2.Top, e.MarginBounds.Width * 0.14, Padding_Height1)
                            rowRect1_4 = New Rectangle(Rect_Object_5.Left + Rect_Object_5.Width, Rect_Object_5.Top, e.MarginBounds.Width * 0.13, Padding_Height1)
                            rowRect1_5 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, rowRect1_4.Top, e.MarginBounds.Width * 0.23, Padding_Height1)

                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 0 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            ' Both switches off: name 30%, first quantity 15%, second quantity 20%
                            ' and amount 35%. Rate and MRP cells are not rebuilt because nothing
                            ' is drawn in them.
                            rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.3, Padding_Height1)
                            Rect_Object_5 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                            rowRect1_4 = New Rectangle(Rect_Object_5.Left + Rect_Object_5.Width, Rect_Object_5.Top, e.MarginBounds.Width * 0.2, Padding_Height1)
                            rowRect1_5 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, rowRect1_4.Top, e.MarginBounds.Width * 0.35, Padding_Height1)
                        ElseIf Val(Config_Var_Print_MRP_Bill_Value) = 1 And Val(Config_Var_Print_Rate_Bill_Value) = 0 Then
                            ' MRP only, on the number row: name 30%, MRP 15%, first quantity 15%,
                            ' second quantity 15% and amount 25%.
                            rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.3, Padding_Height1)
                            rowRect1_3 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                            Rect_Object_5 = New Rectangle(rowRect1_3.Left + rowRect1_3.Width, rowRect1_3.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                            rowRect1_4 = New Rectangle(Rect_Object_5.Left + Rect_Object_5.Width, Rect_Object_5.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                            rowRect1_5 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, rowRect1_4.Top, e.MarginBounds.Width * 0.25, Padding_Height1)

                        Else
                            ' This branch covers rate only and any other switch values. The widths
                            ' are 30/15/15/15/25, the same as the header in that case.
                            rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.3, Padding_Height1)
                            rowRect1_2 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                            Rect_Object_5 = New Rectangle(rowRect1_2.Left + rowRect1_2.Width, rowRect1_2.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                            rowRect1_4 = New Rectangle(Rect_Object_5.Left + Rect_Object_5.Width, Rect_Object_5.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                            rowRect1_5 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, rowRect1_4.Top, e.MarginBounds.Width * 0.25, Padding_Height1)

                        End If
                        ' A column with its Print flag set to 1 takes its left, width and height
                        ' from the print settings, plus its own font. An empty font name falls
                        ' back to Arial, a size of zero or less falls back to 8, and any non-zero
                        ' FontBold makes it bold. A font set here stays in use for later rows and
                        ' the summaries.
                        With Sales_Print_Ini
                            If Val(.Print_Item_Desc(.Print)) = 1 Then
                                rowRect1_1 = New Rectangle(Val(.Print_Item_Desc(.Left)), Padding_Y1, Val(.Print_Item_Desc(.Width)), Val(.Print_Item_Desc(.Height)))
                                Print_FontName = .Print_Item_Desc(.FontName)
                                If Print_FontName = String.Empty Then Print_FontName = FontName
                                Print_FontSize = Val(.Print_Item_Desc(.FontSize))
                                If Print_FontSize <= 0 Then Print_FontSize = 8
                                Print_FontBold = Not (Val(.Print_Item_Desc(.FontBold)) = 0)
                                Print_FontStyle = FontStyle.Regular
                                If Print_FontBold = True Then Print_FontStyle = FontStyle.Bold
                                ' A new font is made for this column on every printed item. The
                                ' last one made stays in Ft_NameDetail_Font for the rows and
                                ' sections that follow.
                                Ft_NameDetail_Font = New Font(Print_FontName, Print_FontSize, Print_FontStyle)
                            End If
                            If Val(.Print_Item_Rate(.Print)) = 1 Then
                                rowRect1_2 = New Rectangle(Val(.Print_Item_Rate(.Left)), Padding_Y1, Val(.Print_Item_Rate(.Width)), Val(.Print_Item_Rate(.Height)))
                                Print_FontName = .Print_Item_Rate(.FontName)
                                If Print_FontName = String.Empty Then Print_FontName = FontName
                                Print_FontSize = Val(.Print_Item_Rate(.FontSize))
                                If Print_FontSize <= 0 Then Print_FontSize = 8
                                Print_FontBold = Not (Val(.Print_Item_Rate(.FontBold)) = 0)
                                Print_FontStyle = FontStyle.Regular
                                If Print_FontBold = True Then Print_FontStyle = FontStyle.Bold
                                Ft_Rate_Font = New Font(Print_FontName, Print_FontSize, Print_FontStyle)
                            End If
                            If Val(.Print_Item_MRP(.Print)) = 1 Then
                                rowRect1_3 = New Rectangle(Val(.Print_Item_MRP(.Left)), Padding_Y1, Val(.Print_Item_MRP(.Width)), Val(.Print_Item_MRP(.Height)))
                                Print_FontName = .Print_Item_MRP(.FontName)
                                If Print_FontName = String.Empty Then Print_FontName = FontName
                                Print_FontSize = Val(.Print_Item_MRP(.FontSize))
                                If Print_FontSize <= 0 Then Print_FontSize = 8
                                Print_FontBold = Not (Val(.Print_Item_MRP(.FontBold)) = 0)
                                Print_FontStyle = FontStyle.Regular
                                If Print_FontBold = True Then Print_FontStyle = FontStyle.Bold
                                ft_MRP_Font = New Font(Print_FontName, Print_FontSize, Print_FontStyle)
                            End If
                            If Val(.Print_Item_Qty(.Print)) = 1 Then
                                rowRect1_4 = New Rectangle(Val(.Print_Item_Qty(.Left)), Padding_Y1, Val(.Print_Item_Qty(.Width)), Val(.Print_Item_Qty(.Height)))
                                Print_FontName = .Print_Item_Qty(.FontName)
                                If Print_FontName = String.Empty Then Print_FontName = FontName
                                Print_FontSize = Val(.Print_Item_Qty(.FontSize))
                                If Print_FontSize <= 0 Then Print_FontSize = 8
                                Print_FontBold = Not (Val(.Print_Item_Qty(.FontBold)) = 0)
                                Print_FontStyle = FontStyle.Regular
                                If Print_FontBold = True Then Print_FontStyle = FontStyle.Bold
                                ft_Qty_Font = New Font(Print_FontName, Print_FontSize, Print_FontStyle)
                            End If
                            If Val(.Print_Item_Amt(.Print)) = 1 Then
                                rowRect1_5 = New Rectangle(Val(.Print_Item_Amt(.Left)), Padding_Y1, Val(.Print_Item_Amt(.Width)), Val(.Print_Item_Amt(.Height)))
                                Print_FontName = .Print_Item_Amt(.FontName)
                                If Print_FontName = String.Empty Then Print_FontName = FontName
                                Print_FontSize = Val(.Print_Item_Amt(.FontSize))
                                If Print_FontSize <= 0 Then Print_FontSize = 8
                                Print_FontBold = Not (Val(.Print_Item_Amt(.FontBold)) = 0)
                                Print_FontStyle = FontStyle.Regular
                                If Print_FontBold = True Then Print_FontStyle = FontStyle.Bold
                                Ft_Amt_Font = New Font(Print_FontName, Print_FontSize, Print_FontStyle)
                            End If
                        End With

                        ' Lines with a paid quantity print rate, MRP, quantities and amount. A
                        ' free-only line goes to the ElseIf branch instead.
                        If Item_Qty > 0 Then
                            ' Item_Mtr_String is not assigned anywhere else in this handler. The
                            ' text drawn in the first quantity column is whatever it holds after
                            ' this call.
                            Get_Mtr_N_Qty_Data(Item_Tax_String, Item_Mtr_String, Item_Meter, Item_Qty, Item_ML_Conf)
                            If Item_Lang_Name <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Item_Lang_Name, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Ft_company_Font.Style), Brushes.Black, rowRect1_1, Format_Left)
                            Else
                                ' Item_Name now holds the item ID or variant ID, so the name
                                ' column of the number row shows that code.
                                e.Graphics.DrawString(Item_Name, Ft_NameDetail_Font, Brushes.Black, rowRect1_1, Format_Left)
                            End If

                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                                ' The rate uses Format_AmtWithPaise, the amount pattern shared by
                                ' the whole bill, and the rate column's font.
                                e.Graphics.DrawString(Format(Item_Rate, Format_AmtWithPaise), Ft_Rate_Font, Brushes.Black, rowRect1_2, Format_Right)
                            End If
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                                e.Graphics.DrawString(Format(Item_Mrp_Rate, Format_AmtWithPaise), ft_MRP_Font, Brushes.Black, rowRect1_3, Format_Right)
                            End If
                            ' The paid quantity text goes in rowRect1_4 and the other quantity
                            ' text in Rect_Object_5. Both use the quantity font.
                            e.Graphics.DrawString(Item_Tax_String, ft_Qty_Font, Brushes.Black, rowRect1_4, Format_Right)
                            e.Graphics.DrawString(Item_Mtr_String, ft_Qty_Font, Brushes.Black, Rect_Object_5, Format_Right)
                            ' The amount column shows the basic amount before discounts. Discounts
                            ' follow as their own rows.
                            e.Graphics.DrawString(Format(Item_Basic, Format_AmtWithPaise), Ft_Amt_Font, Brushes.Black, rowRect1_5, Format_Right)

                            ' Saving from the MRP gap. For example, MRP 120, rate 100 and quantity
                            ' 3 add 60.
                            Total_Saved = Total_Saved + ((Item_Mrp_Rate - Item_Rate) * Item_Qty)
                        ElseIf Ds_Qty > 0 And Item_Qty = 0 Then

                            ' For a free-only line the quantity shown is the free quantity,
                            ' formatted to the item's decimal places.
                            Item_Tax_String = Format(Ds_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                            Get_Mtr_N_Qty_Data(Item_Tax_String, Item_Mtr_String, Item_Meter, Ds_Qty, Item_ML_Conf)
                            If Item_Lang_Name <> "" Then
                                ' The regional branch takes its size from Language_Font_Size and
                                ' is forced to bold.
                                Draw_With_Temp_Font(e.Graphics, Item_Lang_Name, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, rowRect1_1, Format_Left)
                            Else
                                ' Each free-only value is drawn with a bold copy of its column
                                ' font at the same size, so the line stands out from paid lines.
                                Draw_With_Temp_Font(e.Graphics, Item_Name, New Font(Ft_NameDetail_Font.Name, Ft_NameDetail_Font.Size, FontStyle.Bold), Brushes.Black, rowRect1_1, Format_Left)
                            End If

                            If Val(Config_Var_Print_Rate_Bill_Value) = 1 Then
                                Draw_With_Temp_Font(e.Graphics, Format(Item_Rate, Format_AmtWithPaise), New Font(Ft_Rate_Font.Name, Ft_Rate_Font.Size, FontStyle.Bold), Brushes.Black, rowRect1_2, Format_Right)
                            End If
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                                Draw_With_Temp_Font(e.Graphics, Format(Item_Mrp_Rate, Format_AmtWithPaise), New Font(ft_MRP_Font.Name, ft_MRP_Font.Size, FontStyle.Bold), Brushes.Black, rowRect1_3, Format_Right)
                            End If
                            e.Graphics.DrawString(Item_Mtr_String, ft_Qty_Font, Brushes.Black, Rect_Object_5, Format_Right)
                            Draw_With_Temp_Font(e.Graphics, Item_Tax_String, New Font(ft_Qty_Font.Name, ft_Qty_Font.Size, FontStyle.Bold), Brushes.Black, rowRect1_4, Format_Right)
                            ' The amount column shows "Free" one point larger than the amount font
                            ' instead of a figure.
                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(Ft_Amt_Font.Name, Ft_Amt_Font.Size + 1, FontStyle.Bold), Brushes.Black, rowRect1_5, Format_Right)
                            ' A free-only line adds its free quantity at the selling rate. For
                            ' example, 2 free at 50 adds 100 to the savings.
                            Total_Saved = Total_Saved + (Ds_Qty * Item_Rate)

                        End If
                        ' A line with both paid and free quantity gets an extra "Free Qty" row.
                        ' Its rows are a fixed 15 high whatever LineItemHeight says, and the label
                        ' width stops where the quantity column starts.
                        If Ds_Qty > 0 And Item_Qty > 0 Then
                            Item_Tax_String = Format(Ds_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                            Get_Mtr_N_Qty_Data(Item_Tax_String, Item_Mtr_String, Item_Meter, Ds_Qty, Item_ML_Conf)
                            Padding_Y1 = rowRect1_1.Top + rowRect1_1.Height
                            ' The "Free Qty" label runs from x 0 to where the quantity column
                            ' starts. It is 15 px high, like the other extra rows.
                            rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, rowRect1_4.Left, 15)
                            ' The rate cell keeps its left edge and width but moves down to the
                            ' new row. The next extra row builds its cells from these.
                            rowRect1_2 = New Rectangle(rowRect1_2.Left, rowRect1_1.Top, rowRect1_2.Width, 15)
                            rowRect1_4 = New Rectangle(rowRect1_4.Left, rowRect1_2.Top, rowRect1_4.Width, 15)
                            rowRect1_5 = New Rectangle(rowRect1_5.Left, rowRect1_4.Top, rowRect1_5.Width, 15)


                            Tmp_String = "Free Qty"
                            Draw_With_Temp_Font(e.Graphics, Tmp_String, New Font(Ft_NameDetail_Font.Name, Ft_NameDetail_Font.Size + 1, FontStyle.Bold), Brushes.Black, rowRect1_1, Format_Left)

                            ' Only the free quantity is drawn on this row, one point larger and
                            ' bold. No amount is shown.
                            Draw_With_Temp_Font(e.Graphics, Item_Tax_String, New Font(ft_Qty_Font.Name, ft_Qty_Font.Size + 1, FontStyle.Bold), Brushes.Black, rowRect1_4, Format_Right)


                            ' A line with both paid and free quantity adds both savings: the MRP
                            ' gap on the paid part above, and the free part at the selling rate
                            ' here.
                            Total_Saved = Total_Saved + (Ds_Qty * Item_Rate)
                        End If
                        ' The discount row prints only when Print_ItemDiscount is on. The amount
                        ' is added to the savings either way.
                        If Item_Disc1 <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                Padding_Y1 = rowRect1_1.Top + rowRect1_1.Height
                                ' The discount label can run up to the amount column, because no
                                ' quantity is drawn on this row.
                                rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, rowRect1_5.Left, 15)
                                rowRect1_2 = New Rectangle(rowRect1_2.Left, rowRect1_1.Top, rowRect1_2.Width, 15)
                                rowRect1_4 = New Rectangle(rowRect1_4.Left, rowRect1_2.Top, rowRect1_4.Width, 15)
                                rowRect1_5 = New Rectangle(rowRect1_5.Left, rowRect1_4.Top, rowRect1_5.Width, 15)

                                Tmp_String = "Discount"
                                ' The percentage is shown with two decimals, so 5 prints as
                                ' "Discount 5.00 %". A zero percentage leaves just the amount.
                                If Item_DisPerc1 <> 0 Then Tmp_String = Tmp_String & " " & Format(Item_DisPerc1, "#0.00") & " %"
                                ' The label uses the name column's font and the value uses the
                                ' amount font, so these rows follow any font set for those
                                ' columns.
                                e.Graphics.DrawString(Tmp_String, Ft_NameDetail_Font, Brushes.Black, rowRect1_1, Format_Left)
                                e.Graphics.DrawString(Format(Item_Disc1, Format_AmtWithPaise), Ft_Amt_Font, Brushes.Black, rowRect1_5, Format_Right)
                            End If

                            ' Item_Disc1 adds to the savings as stored. A negative discount lowers
                            ' the total saved.
                            Total_Saved = Total_Saved + Item_Disc1
                        End If

                        ' The offer discount row follows the first discount row, or the number row
                        ' when there is none. It uses the same 15 px height.
                        If Item_Disc2 <> 0 Then
                            If Sales_Print_Ini.Print_ItemDiscount = True Then
                                Padding_Y1 = rowRect1_1.Top + rowRect1_1.Height
                                rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, rowRect1_5.Left, 15)
                                rowRect1_2 = New Rectangle(rowRect1_2.Left, rowRect1_1.Top, rowRect1_2.Width, 15)
                                rowRect1_4 = New Rectangle(rowRect1_4.Left, rowRect1_2.Top, rowRect1_4.Width, 15)
                                rowRect1_5 = New Rectangle(rowRect1_5.Left, rowRect1_4.Top, rowRect1_5.Width, 15)

                                Tmp_String = "Offer Dis"
                                ' There is no space before the % sign here, so 10 prints as "Offer
                                ' Dis 10.00%".
                                If Item_Disc2Perc <> 0 Then Tmp_String = Tmp_String & " " & Format(Item_Disc2Perc, "#0.00") & "%"
                                e.Graphics.DrawString(Tmp_String, Ft_NameDetail_Font, Brushes.Black, rowRect1_1, Format_Left)
                                e.Graphics.DrawString(Format(Item_Disc2, Format_AmtWithPaise), Ft_Amt_Font, Brushes.Black, rowRect1_5, Format_Right)
                            End If

                            ' Item_Disc2 adds to the savings the same way, whether or not its row
                            ' is printed.
                            Total_Saved = Total_Saved + Item_Disc2
                        End If

                        ' The exchange row takes the same 15 px layout and uses the amount column
                        ' for the value.
                        If Item_Exchange_Amt <> 0 Then
                            Padding_Y1 = rowRect1_1.Top + rowRect1_1.Height
                            rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, rowRect1_5.Left, 15)
                            rowRect1_2 = New Rectangle(rowRect1_2.Left, rowRect1_1.Top, rowRect1_2.Width, 15)
                            rowRect1_4 = New Rectangle(rowRect1_4.Left, rowRect1_2.Top, rowRect1_4.Width, 15)
                            rowRect1_5 = New Rectangle(rowRect1_5.Left, rowRect1_4.Top, rowRect1_5.Width, 15)

                            Tmp_String = "Exchange Dis"
                            e.Graphics.DrawString(Tmp_String, Ft_NameDetail_Font, Brushes.Black, rowRect1_1, Format_Left)
                            e.Graphics.DrawString(Format(Item_Exchange_Amt, Format_AmtWithPaise), Ft_Amt_Font, Brushes.Black, rowRect1_5, Format_Right)
                        End If
                        ' The delivered quantity is shown here only when a delivery prefix is
                        ' configured. Zeroing DeliveredQty afterwards stops the next block from
                        ' also adding the line to the delivered product list. With no prefix,
                        ' every delivered line goes to that list instead.
                        If Sales_Print_Ini.Print_Delivery_Prefix <> "" And Val(DeliveredQty) > 0 Then

                            Item_Tax_String = Format(DeliveredQty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                            ' For example, with a prefix of "Dlv", 2.5 delivered and 1 decimal
                            ' place, the text reads "Dlv 2.5".
                            Item_Tax_String = Sales_Print_Ini.Print_Delivery_Prefix & " " & Item_Tax_String
                            Padding_Y1 = rowRect1_1.Top + rowRect1_1.Height
                            rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, rowRect1_4.Left, 15)
                            rowRect1_2 = New Rectangle(rowRect1_2.Left, rowRect1_1.Top, rowRect1_2.Width, 15)
                            rowRect1_4 = New Rectangle(rowRect1_4.Left, rowRect1_2.Top, rowRect1_4.Width, 15)
                            rowRect1_5 = New Rectangle(rowRect1_5.Left, rowRect1_4.Top, rowRect1_5.Width, 15)


                            Tmp_String = "Delivered"
                            Draw_With_Temp_Font(e.Graphics, Tmp_String, New Font(Ft_NameDetail_Font.Name, Ft_NameDetail_Font.Size + 1, FontStyle.Bold), Brushes.Black, rowRect1_1, Format_Left)
                            Draw_With_Temp_Font(e.Graphics, Item_Tax_String, New Font(ft_Qty_Font.Name, ft_Qty_Font.Size + 1, FontStyle.Bold), Brushes.Black, rowRect1_4, Format_Right)
                            DeliveredQty = 0
                        End If


                        ' Builds one record per delivered line: the name padded to 18, then the
                        ' rate and the quantity right-aligned to 7, joined by "-+-". The delivery
                        ' section splits it on vbCrLf, which is the same text as vbNewLine, and
                        ' Trim drops the padding again.
                        If Val(DeliveredQty) > 0 Then
                            Item_Tax_String = Format(Val(DeliveredQty), IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                            If cust_unpaid_Name <> String.Empty Then cust_unpaid_Name = cust_unpaid_Name & vbNewLine
                            ' LSet pads the cut name to exactly 18 characters. PadLeft(7) pads the
                            ' rate but does not cut a longer one, and RSet pads or cuts the
                            ' quantity to 7.
                            cust_unpaid_Name = cust_unpaid_Name & LSet(Mid(Item_List_Name, 1, 18), 18) & "-+-" & Format(Item_Rate, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Item_Tax_String, 7)
                        End If
                        ' Builds one offer record per line: the line's running count padded to 5,
                        ' the first 20 characters of the offer name and the quantity text, joined
                        ' by "-+-".
                        If Item_Offer_Name <> "" Then
                            If Offer_Print_String <> "" Then Offer_Print_String = Offer_Print_String & vbCrLf
                            ' Because Item_Print_Count also counts zero and negative lines, the
                            ' serial numbers in the offer table can skip values.
                            Offer_Print_String = Offer_Print_String & LSet(CStr(Item_Print_Count), 5) & "-+-" & Mid(Item_Offer_Name, 1, 20) & "-+-" & RSet(Format(Item_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal))), 7)
                        End If

                        ' Lines of items marked for reminder whose quantity exceeds the reminder
                        ' quantity are also listed under "Pass Item List", with their net amounts
                        ' summed into Count_Pass. The record is name, quantity and net amount
                        ' joined by "-+-".
                        If Val(Item_Is_Remind) > 0 And Val(Item_Reminder_Qty) < Val(Item_Qty) Then

                            Item_Tax_String = Format(Val(Item_Qty), IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                            If Pass_String_4 <> "" Then Pass_String_4 = Pass_String_4 & vbCrLf
                            Pass_String_4 = Pass_String_4 & LSet(Mid(Item_List_Name, 1, 18), 18) & "-+-" & RSet(Item_Tax_String, 7) & "-+-" & Format(Item_Net_Amt, Format_AmtWithPaise).PadLeft(7)
                            Count_Pass = Val(Count_Pass) + Val(Item_Net_Amt)
                        End If
                    Else

                        ' Record layout for zero or negative lines is name, rate, quantity and
                        ' basic amount. Each discount adds a separate record whose rate and
                        ' quantity are "0". The summary prints a record named "Discount" with its
                        ' amount only.
                        Item_Tax_String = Format(Item_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                        If Pass_String_1 <> String.Empty Then Pass_String_1 = Pass_String_1 & vbCrLf
                        ' This record uses Item_Name, which has no salesman prefix here because
                        ' the prefix is added only in the printed branch. The name is cut to 18
                        ' and padded, the rate padded to 7, the quantity set to 7 and the basic
                        ' padded to 8.
                        Pass_String_1 = Pass_String_1 & LSet(Mid(Item_Name, 1, 18), 18) & "-+-" & Format(Item_Rate, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Item_Tax_String, 7) & "-+-" & Format(Item_Basic, Format_AmtWithPaise).PadLeft(8)
                        ' A discount record has "Discount" in the name field and zeros for rate
                        ' and quantity. The summary recognises these names and prints only their
                        ' amount.
                        If Item_Disc1 <> 0 Then Pass_String_1 = Pass_String_1 & vbCrLf & "Discount-+-0-+-0-+-" & Format(Item_Disc1, Format_AmtWithPaise).PadLeft(8)
                        If Item_Disc2 <> 0 Then Pass_String_1 = Pass_String_1 & vbCrLf & "Off Disc-+-0-+-0-+-" & Format(Item_Disc2, Format_AmtWithPaise).PadLeft(8)
                        ' Sums the basic amounts of the summary lines. The block after the table
                        ' tests this sum against zero to decide whether to print it.
                        Pass_String_3 = Pass_String_3 + Item_Basic
                    End If

                    ' Item_Tot collects every kept line's basic amount, printed and summary lines
                    ' alike.
                    Item_Tot = Item_Tot + Item_Basic
                    Pass_String_2 = Pass_String_2 + Item_Disc1
                    ' The group quantity includes negative summary lines. For example, lines of 3
                    ' and -1 for one salesman give "/2".
                    Item_Total_Qty = Item_Total_Qty + Item_Qty

                End If

            Next



            ' The last salesman group row is printed even when no line had a salesman. In that
            ' case it reads " /" followed by the quantity.
            Padding_Y1 = rowRect1_1.Top + rowRect1_1.Height

            ' The final group row uses the same fixed 30/15/15/15/25 layout as the in-loop group
            ' rows. It sits directly under the last row drawn.
            rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.3, Padding_Height1)
            rowRect1_2 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
            Rect_Object_5 = New Rectangle(rowRect1_2.Left + rowRect1_2.Width, rowRect1_2.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
            rowRect1_4 = New Rectangle(Rect_Object_5.Left + Rect_Object_5.Width, Rect_Object_5.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
            rowRect1_5 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, rowRect1_4.Top, e.MarginBounds.Width * 0.25, Padding_Height1)

            ' Arial 9 bold for the group row, then back to 8 bold. The "E & O.E." note and the
            ' Total row below are drawn in that 8 pt font.
            Ft_company_Font = New Font(FontName, 9, FontStyle.Bold)

            e.Graphics.DrawString(Cur_Salesman_ID & " /" & Item_Total_Qty, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)

            Ft_company_Font = New Font(FontName, 8, FontStyle.Bold)

            Item_Total_Qty = 0

            ' Stretches the table frame, which began at zero height under the header row, down to
            ' the bottom of the last row drawn.
            rect3 = New Rectangle(rect3.Left, rect3.Top, rect3.Width, rowRect1_5.Top + rowRect1_5.Height - rect3.Top)

            ' Drawn with Pens.Gray rather than Pen_Object_1, so the dotted style left by the item
            ' separators does not carry over to the frame.
            e.Graphics.DrawRectangle(Pens.Gray, rect3)
            ' The cursor sits 3 px below the frame. The Sales/Return block resets it to 2 px below
            ' when that block prints.
            Padding_Y1 = rect3.Top + rect3.Height + 3



            ' Printed only when the summary lines carry a non-zero amount. "Sales" is the bill
            ' basic amount less that sum. For example, a basic of 900 with a summary line of -100
            ' prints Sales 1000.00 and Return -100.00.
            If Pass_String_3 <> 0 Then
                Padding_Y1 = rect3.Top + rect3.Height + 2
                ' The Sales row splits the width 67/33. The label is right-aligned in the left
                ' part and the amount in the right part.
                rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.67, Padding_Height1)
                rowRect1_5 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.33, Padding_Height1)

                Tmp_String = "Sales : "

                ' The Sales label uses the name column font and the value uses the amount font,
                ' the same fonts the item table ended with.
                e.Graphics.DrawString(Tmp_String, Ft_NameDetail_Font, Brushes.Black, rowRect1_1, Format_Right)
                Tmp_String = Format(Total_Basic_Amt - Pass_String_3, Format_AmtWithPaise)
                e.Graphics.DrawString(Tmp_String, Ft_Amt_Font, Brushes.Black, rowRect1_5, Format_Right)
                Padding_Y1 = Padding_Y1 + Padding_Height1


                ' Records are split on vbCrLf, the same separator used when Pass_String_1 was
                ' built.
                lArr = Split(Pass_String_1, vbCrLf)
                For I = 0 To UBound(lArr)

                    ' The cursor moves before each record, so the first record sits two rows below
                    ' the Sales row.
                    Padding_Y1 = Padding_Y1 + Padding_Height1

                    DArr = Split(lArr(I), "-+-")
                    Item_Name = Trim(DArr(0))
                    ' The trimmed text is converted back into Item_Rate. It is only used to format
                    ' the rate again below.
                    Item_Rate = Trim(DArr(1))
                    Item_Tax_String = Trim(DArr(2))
                    Item_Basic = Trim(DArr(3))
                    ' Summary rows use name 50%, rate 17%, quantity 13% and amount 20%. This is
                    ' the same layout as the delivered product list.
                    rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.5, Padding_Height1)
                    rowRect1_2 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.17, Padding_Height1)
                    rowRect1_4 = New Rectangle(rowRect1_2.Left + rowRect1_2.Width, rowRect1_2.Top, e.MarginBounds.Width * 0.13, Padding_Height1)
                    rowRect1_5 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, rowRect1_4.Top, e.MarginBounds.Width * 0.2, Padding_Height1)
                    ' The comparison ignores case. Any record whose name is "Discount" or "Off
                    ' Disc" prints only its name and amount.
                    If Trim(Item_Name).ToUpper <> Trim("Discount").ToUpper And Trim(Item_Name).ToUpper <> Trim("Off Disc").ToUpper Then

                        e.Graphics.DrawString(Item_Name, Ft_NameDetail_Font, Brushes.Black, rowRect1_1, Format_Left)
                        e.Graphics.DrawString(Format(Val(Item_Rate), Format_AmtWithPaise), Ft_Rate_Font, Brushes.Black, rowRect1_2, Format_Right)
                        e.Graphics.DrawString(Item_Tax_String, ft_Qty_Font, Brushes.Black, rowRect1_4, Format_Right)
                        e.Graphics.DrawString(Format(Val(Item_Basic), Format_AmtWithPaise), Ft_Amt_Font, Brushes.Black, rowRect1_5, Format_Right)
                    Else
                        Tmp_String = Item_Name
                        e.Graphics.DrawString(Tmp_String, Ft_NameDetail_Font, Brushes.Black, rowRect1_1, Format_Left)
                        e.Graphics.DrawString(Format(Val(Item_Basic), Format_AmtWithPaise), Ft_Amt_Font, Brushes.Black, rowRect1_5, Format_Right)

                    End If

                Next

                ' One row is added after the last record. The Return row goes there, or the note
                ' row when the Return row is skipped.
                Padding_Y1 = Padding_Y1 + Padding_Height1

                ' The Return total needs at least two records (UBound > 0). A single summary line
                ' with no discount record gets no Return row.
                If UBound(lArr) > 0 Then

                    rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.67, Padding_Height1)
                    rowRect1_5 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.33, Padding_Height1)
                    Tmp_String = "Return : "
                    e.Graphics.DrawString(Tmp_String, Ft_NameDetail_Font, Brushes.Black, rowRect1_1, Format_Right)
                    ' Return shows Pass_String_3, the basic amounts of the summary lines. Discount
                    ' records are in the list but are not part of that sum.
                    Tmp_String = Format((Pass_String_3), Format_AmtWithPaise)
                    e.Graphics.DrawString(Tmp_String, Ft_Amt_Font, Brushes.Black, rowRect1_5, Format_Right)
                    Padding_Y1 = Padding_Y1 + Padding_Height1
                End If
            End If
            ' Rows from here on are 15 px high. The note drops "#Incl Gst" when tax details are
            ' off.
            Padding_Height1 = 15
            ' The note row starts at the cursor and spans the full width. The Total amount is
            ' drawn on the same row at the right.
            Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
            Tmp_String = "E & O.E., #Incl Gst"
            If Prop_Print_Vat_Details = False Then Tmp_String = "E & O.E."
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)

            ' The total amount cell starts 5 px further left than the amount column and is 5 px
            ' wider. Each label sits in a 100 px box just left of it.
            rowRect1_5 = New Rectangle(rowRect1_5.Left - 5, Padding_Y1, rowRect1_5.Width + 5, Padding_Height1)
            ' The total is padded on the left to 12 characters before it is right-aligned in its
            ' cell.
            Tmp_String = RSet(Format(Total_Basic_Amt, Format_AmtWithPaise), 12)
            Ft_company_Font = New Font(FontName, 8, FontStyle.Bold)
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)

            ' The label box is 100 px wide and ends where the amount cell begins. This pattern
            ' repeats for every row below.
            Rect_Object_1 = New Rectangle(rowRect1_5.Left - 100, Padding_Y1, 100, Padding_Height1)
            ' Labels and charge amounts from here use Arial 8 regular. Only the total amount above
            ' is bold.
            Ft_company_Font = New Font(FontName, 8, FontStyle.Regular)
            Tmp_String = "Total : "
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)
            ' Each charge or discount row appears only when its amount is non-zero. The amount
            ' prints as stored, and the "(+)" or "(-)" in the label is the only sign applied.
            If Bill_SrvChrg_Amt <> 0 Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                ' Each charge row keeps the left edge and width of the total cell, so all amounts
                ' line up in one column.
                rowRect1_5 = New Rectangle(rowRect1_5.Left, Padding_Y1, rowRect1_5.Width, Padding_Height1)
                ' With "#####.00" there is no digit before the point for amounts under 1, so 0.5
                ' prints as ".50" and -0.4 as "-.40".
                Tmp_String = RSet(Format(Bill_SrvChrg_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                Rect_Object_1 = New Rectangle(rowRect1_5.Left - 100, Padding_Y1, 100, Padding_Height1)
                Tmp_String = "(+) SrvChrg  :"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)
            End If
            If Bill_TCS_Amt <> 0 Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                rowRect1_5 = New Rectangle(rowRect1_5.Left, Padding_Y1, rowRect1_5.Width, Padding_Height1)
                ' TCS uses the same "#####.00" pattern as the other charge rows and is padded to
                ' 10 characters.
                Tmp_String = RSet(Format(Bill_TCS_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                Rect_Object_1 = New Rectangle(rowRect1_5.Left - 100, Padding_Y1, 100, Padding_Height1)
                Tmp_String = "(+) TCS      :"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)
            End If

            If Bill_Packing_Amt <> 0 Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                rowRect1_5 = New Rectangle(rowRect1_5.Left, Padding_Y1, rowRect1_5.Width, Padding_Height1)
                ' Packing follows TCS when both are present. The order of rows is fixed by the
                ' order of these blocks.
                Tmp_String = RSet(Format(Bill_Packing_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                Rect_Object_1 = New Rectangle(rowRect1_5.Left - 100, Padding_Y1, 100, Padding_Height1)
                Tmp_String = "(+) Packing  :"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)
            End If

            If Bill_Freight_Amt <> 0 Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                rowRect1_5 = New Rectangle(rowRect1_5.Left, Padding_Y1, rowRect1_5.Width, Padding_Height1)
                ' Freight is the last of the additions before the discount rows.
                Tmp_String = RSet(Format(Bill_Freight_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                Rect_Object_1 = New Rectangle(rowRect1_5.Left - 100, Padding_Y1, 100, Padding_Height1)
                Tmp_String = "(+) Freight  :"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)
            End If

            If Bill_Item_Disc <> 0 Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                rowRect1_5 = New Rectangle(rowRect1_5.Left, Padding_Y1, rowRect1_5.Width, Padding_Height1)
                ' Item Dis shows the head's Bill_Item_Disc_Amt, not the sum of the line discounts
                ' added up in the loop.
                Tmp_String = RSet(Format(Bill_Item_Disc, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                Rect_Object_1 = New Rectangle(rowRect1_5.Left - 100, Padding_Y1, 100, Padding_Height1)
                Tmp_String = "(-) Item Dis :"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)
            End If
            If Bill_Item_Disc2 <> 0 Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                rowRect1_5 = New Rectangle(rowRect1_5.Left, Padding_Y1, rowRect1_5.Width, Padding_Height1)
                ' I.Off Dis shows the head's second item discount amount.
                Tmp_String = RSet(Format(Bill_Item_Disc2, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                Rect_Object_1 = New Rectangle(rowRect1_5.Left - 100, Padding_Y1, 100, Padding_Height1)
                Tmp_String = "(-) I.Off Dis:"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)
            End If
            If Bill_CashDisc1 <> 0 Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                rowRect1_5 = New Rectangle(rowRect1_5.Left, Padding_Y1, rowRect1_5.Width, Padding_Height1)
                ' The cash discount row shows the amount only. Bill_CashDisc1_Perc is read but not
                ' printed.
                Tmp_String = RSet(Format(Bill_CashDisc1, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                Rect_Object_1 = New Rectangle(rowRect1_5.Left - 100, Padding_Y1, 100, Padding_Height1)
                Tmp_String = "(-) Cash Dis :"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)
            End If

            If Bill_CashDisc2 <> 0 Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                rowRect1_5 = New Rectangle(rowRect1_5.Left, Padding_Y1, rowRect1_5.Width, Padding_Height1)
                ' Offr Dis shows the second bill-level cash discount. Together with the first, it
                ' is the starting value of the savings.
                Tmp_String = RSet(Format(Bill_CashDisc2, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                Rect_Object_1 = New Rectangle(rowRect1_5.Left - 100, Padding_Y1, 100, Padding_Height1)
                Tmp_String = "(-) Offr Dis :"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)
            End If
            If Bill_Exchange_amt <> 0 Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                rowRect1_5 = New Rectangle(rowRect1_5.Left, Padding_Y1, rowRect1_5.Width, Padding_Height1)
                ' Exchange shows the head's Bill_Exchange_amt.
                Tmp_String = RSet(Format(Bill_Exchange_amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                Rect_Object_1 = New Rectangle(rowRect1_5.Left - 100, Padding_Y1, 100, Padding_Height1)
                Tmp_String = "(-) Exchange :"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)
            End If
            If Bill_Redeem_Disc_amt <> 0 Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                rowRect1_5 = New Rectangle(rowRect1_5.Left, Padding_Y1, rowRect1_5.Width, Padding_Height1)
                ' Loya Dis shows the head's redeem discount amount.
                Tmp_String = RSet(Format(Bill_Redeem_Disc_amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                Rect_Object_1 = New Rectangle(rowRect1_5.Left - 100, Padding_Y1, 100, Padding_Height1)
                Tmp_String = "(-) Loya Dis :"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)
            End If


            If Bill_RoundOff_Amt <> 0 Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                rowRect1_5 = New Rectangle(rowRect1_5.Left, Padding_Y1, rowRect1_5.Width, Padding_Height1)
                ' A negative round-off prints with a minus sign, for example "-.40". The label
                ' stays "Round Off:".
                Tmp_String = RSet(Format(Bill_RoundOff_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                Rect_Object_1 = New Rectangle(rowRect1_5.Left - 100, Padding_Y1, 100, Padding_Height1)
                Tmp_String = "Round Off:"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)
            End If
            ' The quantity and item count box appears only when the bill total quantity is
            ' non-zero. The box is 40% of the width, split 60/40 between label and value. At a
            ' width of 300 that is a 120 px box with a 72 px label and a 48 px value.
            If Bill_Total_Qty <> 0 Then
                Padding_Y1 = Padding_Y1 + Padding_Height1

                ' The box is two 15 px rows tall. It holds Qty on the first row and Items on the
                ' second.
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.4, Padding_Height1 * 2)
                Pen_Object_1.Color = Color.Gray
                Pen_Object_1.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)

                ' Bill_Total_Qty comes from the head row but uses the most decimal places seen on
                ' any printed line.
                Item_Tax_String = Format(Bill_Total_Qty, IIf(Item_Max_Decimal = 0, "#0", "#0." & New String("0", Item_Max_Decimal)))
                Tmp_String = "Qty : "
                ' At a width of 300, CInt(300 × 0.4 × 0.6) gives a 72 px label cell.
                rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, CInt(e.MarginBounds.Width * 0.4 * 0.6), Padding_Height1)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)
                Tmp_String = Item_Tax_String

                rowRect1_1 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, Padding_Y1, CInt(e.MarginBounds.Width * 0.4 * 0.4), Padding_Height1)
                ' The quantity value is drawn larger, in Arial 10 bold.
                Ft_company_Font = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)
                Tmp_String = "Items : "
                ' The Items row starts at the bottom of the Qty row, inside the same box.
                rowRect1_1 = New Rectangle(Padding_X1, rowRect1_1.Top + rowRect1_1.Height, CInt(e.MarginBounds.Width * 0.4 * 0.6), Padding_Height1)
                Ft_company_Font = New Font(FontName, 9, FontStyle.Bold)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)
                ' The Integer count is turned into text by the assignment to a String.
                Tmp_String = Item_Print_Count
                rowRect1_1 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, CInt(e.MarginBounds.Width * 0.4 * 0.4), Padding_Height1)
                Ft_company_Font = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)

            Else
                ' Without the quantity box the cursor still moves one row, so the net total box
                ' starts one row below the last total line.
                Padding_Y1 = Padding_Y1 + Padding_Height1
            End If


            ' The net total box fills the right 60% less a 5 px gap and is two rows tall, on the
            ' same rows as the quantity box, or one row below the last total line when that box is
            ' left out. At a width of 300 it starts at x 125 and is 175 wide.
            Rect_Object_1 = New Rectangle(CInt(e.MarginBounds.Width - (e.MarginBounds.Width * 0.6)) + 5, Padding_Y1, CInt(e.MarginBounds.Width * 0.6) - 5, Padding_Height1 * 2)
            Pen_Object_1.Color = Color.Gray
            Pen_Object_1.DashStyle = Drawing2D.DashStyle.Solid
            Ft_company_Font = New Font(FontName, 12, FontStyle.Bold)
            With Sales_Print_Ini
                ' A Print flag of 1 replaces the default 12 pt bold net total font. An empty name
                ' falls back to Arial, a size of zero or less falls back to 12, and any non-zero
                ' FontBold gives bold.
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    Print_FontName = .Print_Bill_Net_Amt(.FontName)
                    If Print_FontName = String.Empty Then Print_FontName = FontName
                    Print_FontSize = Val(.Print_Bill_Net_Amt(.FontSize))
                    If Print_FontSize <= 0 Then Print_FontSize = 12
                    Print_FontBold = (Val(.Print_Bill_Net_Amt(.FontBold)) <> 0)
                    Print_FontStyle = FontStyle.Regular
                    If Print_FontBold = True Then Print_FontStyle = FontStyle.Bold
                    Ft_company_Font = New Font(Print_FontName, Print_FontSize, Print_FontStyle)
                End If
            End With

            e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)

            ' RSet pads the formatted total to 12 characters before the box right-aligns it.
            Tmp_String = "Total : " + RSet(Format(Total_Net_Amt, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Right)

            ' Rows in the payment section and all later sections are 20 px high until the footer
            ' messages.
            Padding_Height1 = 20
            ' The payment section starts 5 px below the net total box, and its rows are 20 px
            ' high.
            Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height + 5

            ' The payment block prints only when Print_Tender_Dtl is on. Each tender name is cut
            ' or padded to 13 characters before the colon.
            If Sales_Print_Ini.Print_Tender_Dtl = True Then
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Pen_Object_1.Color = Color.LightGray
                ' The Payment Details header row is filled light gray and outlined in gray.
                e.Graphics.FillRectangle(Pen_Object_1.Brush, Rect_Object_1)
                Pen_Object_1.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)

                ' Payment rows use Arial 10 bold. The coupon table and the Tender and Balance rows
                ' keep this font.
                Ft_company_Font = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString("Payment Details", Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)

                Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height
                For I = 0 To Dv_Paym.Count - 1
                    ' The tender code is passed to Find as text, so Dv_Tender's sort key is on the
                    ' tender code column.
                    RetIdx = Dv_Tender.Find(Dv_Paym.Item(I)("Bill_Paym_TenderCode").ToString)
                    rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.4, Padding_Height1)
                    Tmp_String = ""
                    ' A tender code that is not found prints an empty name, but its amount still
                    ' prints.
                    If RetIdx >= 0 Then Tmp_String = LSet(Mid(Dv_Tender.Item(RetIdx)("Description").ToString, 1, 13), 13) & ":"
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)
                    rowRect1_2 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.3, Padding_Height1)
                    ' The amount is padded to 10 characters and drawn left-aligned in a 30% cell,
                    ' so the padding lines up the figures in a fixed-width font.
                    Tmp_String = RSet(Format(Val(Dv_Paym.Item(I)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_2, Format_Left)
                    Padding_Y1 = rowRect1_1.Top + rowRect1_1.Height
                Next
                ' Coupon denominations print one row each, with the amount worked out as rate ×
                ' count. For example, 3 coupons of 100 give 300.
                If Dv_Coupon_Denom.Count > 0 Then
                    ' Coupon table columns: denomination 25%, count 15% and amount 30%, all
                    ' right-aligned.
                    rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.25, Padding_Height1)
                    Tmp_String = "Denom"

                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Right)

                    rowRect1_2 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.15, Padding_Height1)

                    Tmp_String = "Count"

                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_2, Format_Right)

                    rowRect1_5 = New Rectangle(rowRect1_2.Left + rowRect1_2.Width, rowRect1_2.Top, e.MarginBounds.Width * 0.3, Padding_Height1)

                    Tmp_String = "Amount"

                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                    Padding_Y1 = rowRect1_1.Top + rowRect1_1.Height
                    For I = 0 To Dv_Coupon_Denom.Count - 1
                        rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.25, Padding_Height1)
                        ' Each coupon rate is read with Val and formatted as an amount. A null
                        ' rate prints as zero.
                        Tmp_String = Format(Val(Dv_Coupon_Denom.Item(I)("Denom_Coupon_Rate") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Right)
                        rowRect1_2 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.15, Padding_Height1)
                        ' The count is shown as the plain number Val returns, with no fixed
                        ' decimals.
                        Tmp_String = Val(Dv_Coupon_Denom.Item(I)("Denom_Coupon_Count") & "")
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_2, Format_Right)
                        rowRect1_5 = New Rectangle(rowRect1_2.Left + rowRect1_2.Width, rowRect1_2.Top, e.MarginBounds.Width * 0.3, Padding_Height1)
                        Tmp_String = Format(Val(Dv_Coupon_Denom.Item(I)("Denom_Coupon_Rate") & "") * Val(Dv_Coupon_Denom.Item(I)("Denom_Coupon_Count") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)

                        Padding_Y1 = rowRect1_1.Top + rowRect1_1.Height
                    Next
                End If

                ' This frame begins under the Payment Details header. Its height is the distance
                ' from that header's top to the top of the last row rectangle built.
                rect3 = New Rectangle(Rect_Object_1.Left, Rect_Object_1.Top + Rect_Object_1.Height, e.MarginBounds.Width, rowRect1_1.Top - Rect_Object_1.Top)
                e.Graphics.DrawRectangle(Pens.Gray, rect3)

                ' Tender and Balance rows appear only when the bill has a cash return.
                If Bill_Cash_Return <> 0 Then
                    Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                    ' The amount cell is the right 30% of the width. The label sits in the 100 px
                    ' just left of it.
                    rowRect1_1 = New Rectangle(CInt(e.MarginBounds.Width - (e.MarginBounds.Width * 0.3)), Padding_Y1, CInt(e.MarginBounds.Width * 0.3), Padding_Height1)
                    ' The tender amount is padded to 10 characters and right-aligned.
                    Tmp_String = RSet(Format(Bill_Cash_Tender, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Right)
                    rowRect1_2 = New Rectangle(rowRect1_1.Left - 100, rowRect1_1.Top, 100, Padding_Height1)
                    Tmp_String = "Tender :"
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_2, Format_Right)
                    Padding_Y1 = Padding_Y1 + Padding_Height1
                    Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                    rowRect1_1 = New Rectangle(CInt(e.MarginBounds.Width - (e.MarginBounds.Width * 0.3)), Padding_Y1, CInt(e.MarginBounds.Width * 0.3), Padding_Height1)
                    ' Balance prints the stored cash return, as is.
                    Tmp_String = RSet(Format(Bill_Cash_Return, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Right)
                    rowRect1_2 = New Rectangle(rowRect1_1.Left - 100, rowRect1_1.Top, 100, Padding_Height1)
                    Tmp_String = "Balance :"
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_2, Format_Right)
                    Padding_Y1 = rowRect1_1.Top + rowRect1_1.Height
                End If
                ' Frames the rows from the end of the previous frame down to the current cursor.
                rect3 = New Rectangle(rect3.Left, rect3.Top + rect3.Height, e.MarginBounds.Width, Padding_Y1 - (rect3.Top + rect3.Height))
                e.Graphics.DrawRectangle(Pens.Gray, rect3)
            End If
            ' The tax summary prints only when Prop_Print_Tax_Summary is 1 and there are rows. Its
            ' columns cover 15+27+17+17+17 = 93% of the width.
            If Prop_Print_Tax_Summary = 1 Then
                If Dv_TaxSum.Count > 0 Then
                    Padding_Y1 = Padding_Y1 + Padding_Height1
                    Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                    ' The tax columns start at x 0. The order across the row is Tax%, Amt, Gst,
                    ' SGst and CGst.
                    rowRect1_1 = New Rectangle(0, Padding_Y1, e.MarginBounds.Width * 0.15, Padding_Height1)
                    rowRect1_4 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, Padding_Y1, e.MarginBounds.Width * 0.27, Padding_Height1)
                    rowRect1_2 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, Padding_Y1, e.MarginBounds.Width * 0.17, Padding_Height1)
                    Rect_Object_5 = New Rectangle(rowRect1_2.Left + rowRect1_2.Width, Padding_Y1, e.MarginBounds.Width * 0.17, Padding_Height1)
                    rowRect1_5 = New Rectangle(Rect_Object_5.Left + Rect_Object_5.Width, Padding_Y1, e.MarginBounds.Width * 0.17, Padding_Height1)
                    Ft_company_Font = New Font(FontName, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", Ft_company_Font, Brushes.Black, rowRect1_1, Format_Right)
                    e.Graphics.DrawString("Amt", Ft_company_Font, Brushes.Black, rowRect1_4, Format_Right)
                    e.Graphics.DrawString("Gst", Ft_company_Font, Brushes.Black, rowRect1_2, Format_Right)
                    e.Graphics.DrawString("SGst", Ft_company_Font, Brushes.Black, Rect_Object_5, Format_Right)
                    e.Graphics.DrawString("CGst", Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                    ' Only the header row gets an outline. The rate rows below have no frame.
                    e.Graphics.DrawRectangle(Pens.Gray, Rect_Object_1)
                    Ft_company_Font = New Font(FontName, 8, FontStyle.Bold)
                    Padding_Y1 = Padding_Y1 + Padding_Height1
                    For I = 0 To Dv_TaxSum.Count - 1
                        rowRect1_1 = New Rectangle(0, Padding_Y1, e.MarginBounds.Width * 0.15, Padding_Height1)
                        ' Rect_Object_1 is the full-width header rectangle here, so these widths
                        ' equal those taken from e.MarginBounds.
                        rowRect1_4 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, Padding_Y1, Rect_Object_1.Width * 0.27, Padding_Height1)
                        rowRect1_2 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, Padding_Y1, Rect_Object_1.Width * 0.17, Padding_Height1)
                        Rect_Object_5 = New Rectangle(rowRect1_2.Left + rowRect1_2.Width, Padding_Y1, e.MarginBounds.Width * 0.17, Padding_Height1)
                        rowRect1_5 = New Rectangle(Rect_Object_5.Left + Rect_Object_5.Width, Padding_Y1, e.MarginBounds.Width * 0.17, Padding_Height1)
                        ' The tax rate prints with two decimals, for example "18.00".
                        Tmp_String = Format(Val(Dv_TaxSum.Item(I)("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Right)
                        ' The taxable amount is the net amount less TCS, packing, freight, tax and
                        ' all three cesses. For example, net 1180 with tax 180 and nothing else
                        ' gives 1000.00.
                        Tmp_String = Format(Val(Dv_TaxSum.Item(I)("Bill_Net_Amt") & "") - Val(Dv_TaxSum.Item(I)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum.Item(I)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum.Item(I)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum.Item(I)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum.Item(I)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum.Item(I)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum.Item(I)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_4, Format_Right)

                        ' The Gst column shows the row's total Bill_Vat_Amt. SGst and CGst follow
                        ' from their own columns.
                        Tmp_String = Format(Val(Dv_TaxSum.Item(I)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_2, Format_Right)
                        Tmp_String = Format(Val(Dv_TaxSum.Item(I)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_5, Format_Right)
                        Tmp_String = Format(Val(Dv_TaxSum.Item(I)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                        Padding_Y1 = Padding_Y1 + Padding_Height1
                        ' A cess row appears only when the cess is non-zero. Additional cess is
                        ' shown only inside that row, but it is still taken out of the taxable
                        ' amount above.
                        If Val(Dv_TaxSum.Item(I)("Bill_Cess_Amt") & "") <> 0 Then
                            rowRect1_1 = New Rectangle(0, Padding_Y1, e.MarginBounds.Width * 0.15, Padding_Height1)
                            rowRect1_4 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, Padding_Y1, Rect_Object_1.Width * 0.27, Padding_Height1)

                            rowRect1_2 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, Padding_Y1, Rect_Object_1.Width * 0.17, Padding_Height1)

                            ' The cess row uses rowRect1_3 in the fourth column, where the rate
                            ' rows use Rect_Object_5.
                            rowRect1_3 = New Rectangle(rowRect1_2.Left + rowRect1_2.Width, Padding_Y1, e.MarginBounds.Width * 0.17, Padding_Height1)
                            rowRect1_5 = New Rectangle(rowRect1_3.Left + rowRect1_3.Width, Padding_Y1, e.MarginBounds.Width * 0.17, Padding_Height1)
                            Tmp_String = "+ Cess "
                            ' For example, a cess percentage of 1 prints "+ Cess 1.00",
                            ' right-aligned in the first column.
                            Tmp_String = Tmp_String & Format(Val(Dv_TaxSum.Item(I)("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Right)

                            Tmp_String = Format(Val(Dv_TaxSum.Item(I)("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_2, Format_Right)
                            If Val(Dv_TaxSum.Item(I)("Bill_AddlCess_Amt") & "") <> 0 Then
                                Tmp_String = "Addl Cess"
                                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_3, Format_Right)
                                Tmp_String = Format(Val(Dv_TaxSum.Item(I)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                            End If

                            Padding_Y1 = Padding_Y1 + Padding_Height1
                        End If

                    Next
                End If
            End If
            ' A switch value of 0 hides the savings box. Only a positive total is shown.
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then Total_Saved = 0
            ' The savings figure already includes the bill cash discounts, the MRP gaps, free
            ' goods and item discounts collected above.
            If Val(Total_Saved) > 0 Then
                Padding_Y1 = Padding_Y1 + Padding_Height1

                Tmp_String = "You have Saved "
                ' The label box is 40% of the width and framed. The amount fills the rest in 12 pt
                ' bold.
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, CInt(e.MarginBounds.Width * 0.4), Padding_Height1)

                Ft_company_Font = New Font(FontName, 9, FontStyle.Bold)

                e.Graphics.DrawRectangle(Pens.Gray, Rect_Object_1)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)

                Tmp_String = Format(Total_Saved, Format_AmtWithPaise)


                ' The savings value fills the width left over after the 40% label box.
                Rect_Object_1 = New Rectangle(Rect_Object_1.Left + Rect_Object_1.Width, Padding_Y1, e.MarginBounds.Width - Rect_Object_1.Width, Padding_Height1)
                Ft_company_Font = New Font(FontName, 12, FontStyle.Bold)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)

                e.Graphics.DrawRectangle(Pens.Gray, Rect_Object_1)
                Padding_Y1 = Padding_Y1 + Padding_Height1
            End If

            ' Arial 9 bold is set before the customer block. The block switches to 10 pt for the
            ' ID and name.
            Ft_company_Font = New Font(FontName, 9, FontStyle.Bold)

            ' The customer block uses only the first customer row. Each field after the ID takes a
            ' row only when it is not empty.
            If Dv_Cust.Count > 0 Then

                ' The customer block starts one 20 px row below the previous section.
                Padding_Y1 = Padding_Y1 + Padding_Height1

                Tmp_String = String.Empty
                ' The ID row advances the cursor even when the ID is empty, leaving a blank row.
                ' Mid cuts at as many characters as the margin width has pixels.
                If Dv_Cust.Item(0)("Cust_Id").ToString <> String.Empty Then Tmp_String = "Cust ID : " & Mid(Dv_Cust.Item(0)("Cust_Id").ToString, 1, e.MarginBounds.Width)
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)

                ' The ID and name are in 10 pt bold. The font drops to 9 pt only inside the first
                ' address block, so when that address is empty the later rows stay at 10 pt.
                Ft_company_Font = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)
                Padding_Y1 = Padding_Y1 + Padding_Height1
                If Dv_Cust.Item(0)("Cust_Name").ToString <> String.Empty Then
                    Tmp_String = Mid(Dv_Cust.Item(0)("Cust_Name").ToString, 1, e.MarginBounds.Width)
                    Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)
                    Padding_Y1 = Padding_Y1 + Padding_Height1
                End If
                If Dv_Cust.Item(0)("Cust_Address_1").ToString <> String.Empty Then
                    Tmp_String = Mid(Dv_Cust.Item(0)("Cust_Address_1").ToString, 1, e.MarginBounds.Width)
                    Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                    Ft_company_Font = New Font(FontName, 9, FontStyle.Bold)
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)
                    Padding_Y1 = Padding_Y1 + Padding_Height1
                End If
                If Dv_Cust.Item(0)("Cust_Address_2").ToString <> String.Empty Then
                    Tmp_String = Mid(Dv_Cust.Item(0)("Cust_Address_2").ToString, 1, e.MarginBounds.Width)
                    Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)
                    Padding_Y1 = Padding_Y1 + Padding_Height1
                End If
                If Dv_Cust.Item(0)("Cust_Address_3").ToString <> String.Empty Then
                    Tmp_String = Mid(Dv_Cust.Item(0)("Cust_Address_3").ToString, 1, e.MarginBounds.Width)
                    Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)
                    Padding_Y1 = Padding_Y1 + Padding_Height1
                End If

                If Dv_Cust.Item(0)("Cust_Place").ToString <> String.Empty Then
                    Tmp_String = Mid(Dv_Cust.Item(0)("Cust_Place").ToString, 1, e.MarginBounds.Width)
                    Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)
                    Padding_Y1 = Padding_Y1 + Padding_Height1
                End If
                If Dv_Cust.Item(0)("Cust_Mobile").ToString <> String.Empty Then
                    Tmp_String = Mid(Dv_Cust.Item(0)("Cust_Mobile").ToString, 1, e.MarginBounds.Width)
                    Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)
                    Padding_Y1 = Padding_Y1 + Padding_Height1
                End If
                ' Outstanding and due amounts each need their switch on and a non-zero amount.
                If Prop_Pending_Outstanding And Dv_CustOut_Pend.Count > 0 Then
                    ' Only the first outstanding row is read. A zero amount prints nothing.
                    If Val(Dv_CustOut_Pend.Item(0)("out_Amt").ToString & "") <> 0 Then
                        Tmp_String = "Outstanding : " & Format(Val(Dv_CustOut_Pend.Item(0)("out_Amt").ToString & ""), Format_AmtWithPaise)
                        Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                        ' The outstanding line is drawn with its own inline 10 pt bold font,
                        ' separate from Ft_company_Font.
                        e.Graphics.DrawString(Tmp_String, New Font(FontName, 10, FontStyle.Bold), Brushes.Black, Rect_Object_1, Format_Left)

                        Padding_Y1 = Padding_Y1 + Padding_Height1
                    End If
                End If

                If Prop_Pending_Due And Dv_CustDue_Pend.Count > 0 Then
                    ' The due amount follows the same rule: first row only, and only when
                    ' non-zero.
                    If Val(Dv_CustDue_Pend.Item(0)("due_Amt").ToString & "") <> 0 Then
                        Tmp_String = "Due Pending : " & Format(Val(Dv_CustDue_Pend.Item(0)("due_Amt").ToString & ""), Format_AmtWithPaise)
                        Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                        e.Graphics.DrawString(Tmp_String, New Font(FontName, 10, FontStyle.Bold), Brushes.Black, Rect_Object_1, Format_Left)

                        Padding_Y1 = Padding_Y1 + Padding_Height1
                    End If
                End If
                ' Loyalty points print when the switch is 1 and either points view has rows. With
                ' the opening switch on, the closing balance is the head points and the opening is
                ' head minus earned. For example, 250 and 30 give opening 220, earned 30 and
                ' closing 250. A zero value prints blank.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    ' The caption row is filled light gray before the two-row frame is drawn over
                    ' it.
                    Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                    Pen_Object_1.Color = Color.LightGray
                    e.Graphics.FillRectangle(Pen_Object_1.Brush, Rect_Object_1)
                    ' The frame is drawn two rows tall at once, covering the caption row and the
                    ' value row below it.
                    Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1 * 2)
                    Pen_Object_1.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)

                    ' Loyalty prints only inside the customer block, so a bill with no customer
                    ' row gets no points section.
                    rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.4, Padding_Height1)

                    ' With the opening switch on, the captions are Points Opening 40%, Earned 30%
                    ' and Closing 30%.
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Tmp_String = "Points Opening"
                        Pen_Object_1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen_Object_1, rowRect1_1)
                        ' The captions use whatever font the customer rows left, which is 9 or 10
                        ' pt bold.
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Center)

                        rowRect1_2 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.3, Padding_Height1)

                        Tmp_String = "Earned"
                        Pen_Object_1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen_Object_1, rowRect1_2)
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_2, Format_Center)

                        rowRect1_4 = New Rectangle(rowRect1_2.Left + rowRect1_2.Width, rowRect1_2.Top, e.MarginBounds.Width * 0.3, Padding_Height1)

                        Tmp_String = "Closing"

                    Else
                        ' With the opening switch off, one 40% cell labelled Total Points holds
                        ' the head points.
                        rowRect1_4 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.4, Padding_Height1)

                        Tmp_String = "Total Points"

                    End If

                    Pen_Object_1.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen_Object_1, rowRect1_4)
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_4, Format_Center)
                    ' The value row starts one row below the caption row.
                    Padding_Y1 = rowRect1_1.Top + rowRect1_1.Height

                    rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.4, Padding_Height1)

                    ' Point values are drawn in Arial 10 bold.
                    Ft_company_Font = New Font(FontName, 10, FontStyle.Bold)


                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Tmp_String = String.Empty
                        ' The head points are stored as text. A missing head row leaves the cell
                        ' blank.
                        If Dv_Loyprg_Head.Count > 0 Then Tmp_String = Val(Dv_Loyprg_Head.Item(0)("loyprg_points"))

                        ' The opening balance is worked out only when the head points are
                        ' non-zero. Otherwise the cell stays blank.
                        If Dv_Loyprg_Dtl.Count > 0 And Val(Tmp_String) <> 0 Then Tmp_String = Val(Tmp_String) - Val(Dv_Loyprg_Dtl.Item(0)("loyprg_points"))
                        If Val(Tmp_String) = 0 Then Tmp_String = String.Empty


                        Pen_Object_1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen_Object_1, rowRect1_1)
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Center)
                        rowRect1_2 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.3, Padding_Height1)

                        Tmp_String = String.Empty
                        ' Earned is the first detail row's points. Zero prints blank.
                        If Dv_Loyprg_Dtl.Count > 0 Then Tmp_String = Val(Dv_Loyprg_Dtl.Item(0)("loyprg_points"))

                        If Val(Tmp_String) = 0 Then Tmp_String = String.Empty


                        Pen_Object_1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen_Object_1, rowRect1_2)
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_2, Format_Center)
                        rowRect1_4 = New Rectangle(rowRect1_2.Left + rowRect1_2.Width, rowRect1_2.Top, e.MarginBounds.Width * 0.3, Padding_Height1)

                    Else
                        rowRect1_4 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.4, Padding_Height1)
                    End If

                    Tmp_String = String.Empty

                    ' The closing or total points are always the first head row's points.
                    If Dv_Loyprg_Head.Count > 0 Then Tmp_String = Val(Dv_Loyprg_Head.Item(0)("loyprg_points"))

                    If Val(Tmp_String) = 0 Then Tmp_String = String.Empty


                    Pen_Object_1.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen_Object_1, rowRect1_4)
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_4, Format_Center)

                    ' The font goes back to 8 bold. The cursor moves below the value row.
                    Ft_company_Font = New Font(FontName, 8, FontStyle.Bold)
                    Padding_Y1 = rowRect1_1.Top + rowRect1_1.Height
                End If
            End If
            If Offer_Print_String <> String.Empty Then
                ' Each later section leaves a 10 px gap above its heading.
                Padding_Y1 = Padding_Y1 + 10
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Pen_Object_1.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
                Ft_company_Font = New Font(FontName, 10, FontStyle.Bold)
                Tmp_String = "Customer Offers"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)
                Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Pen_Object_1.Color = Color.LightGray
                e.Graphics.FillRectangle(Pen_Object_1.Brush, Rect_Object_1)
                Pen_Object_1.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
                ' The offer table gives 40 px to the serial number and 70% of the remaining width
                ' to the offer name. The quantity takes the rest.
                rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, 40, Padding_Height1)
                ' At a width of 300, the offer name gets CInt(260 × 0.7) = 182 px and the quantity
                ' the remaining 78.
                rowRect1_4 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, CInt((e.MarginBounds.Width - 40) * 0.7), Padding_Height1)
                rowRect1_2 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, rowRect1_4.Top, e.MarginBounds.Width - rowRect1_1.Width - rowRect1_4.Width, Padding_Height1)
                Tmp_String = "Sno."
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)
                Tmp_String = "Customer Offer List"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_4, Format_Left)
                Tmp_String = "BillQty"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_2, Format_Left)


                ' Offer rows are drawn in Arial 8 regular.
                Ft_company_Font = New Font(FontName, 8, FontStyle.Regular)


                lArr = Split(Offer_Print_String, vbCrLf)
                For I = 0 To UBound(lArr)
                    Padding_Y1 = Padding_Y1 + Padding_Height1

                    DArr = Split(lArr(I), "-+-")
                    ' Fields are read back in the order they were built: serial, offer name and
                    ' quantity. They reuse the item variables as holders.
                    Item_Name = Trim(DArr(0))
                    Item_Tax_String = Trim(DArr(1))
                    Tmp_String = Trim(DArr(2))
                    rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, 40, Padding_Height1)
                    rowRect1_4 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, CInt((e.MarginBounds.Width - 40) * 0.7), Padding_Height1)
                    rowRect1_2 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, rowRect1_4.Top, e.MarginBounds.Width - rowRect1_1.Width - rowRect1_4.Width, Padding_Height1)

                    e.Graphics.DrawString(Item_Name, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)
                    e.Graphics.DrawString(Item_Tax_String, Ft_company_Font, Brushes.Black, rowRect1_4, Format_Left)
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_2, Format_Left)

                Next

                ' The frame runs from the top of the shaded header row to the bottom of the last
                ' offer row.
                Rect_Object_1 = New Rectangle(Padding_X1, Rect_Object_1.Top, e.MarginBounds.Width, rowRect1_4.Top + rowRect1_4.Height - Rect_Object_1.Top)
                e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
                Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height
            End If
            ' The delivery section appears only when there is a delivery row plus at least one of
            ' crates, delivered lines, a delivery person or remarks.
            If Dv_Deliv.Count > 0 Then
                If Dv_Crate.Count > 0 Or cust_unpaid_Name <> String.Empty Or Val(Dv_Deliv.Item(0)("Deliv_By").ToString) > 0 Or Dv_Deliv.Item(0)("deliv_remarks").ToString <> String.Empty Then
                    Padding_Y1 = Padding_Y1 + 10
                    Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                    Pen_Object_1.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
                    ' The delivery heading uses Arial 10 bold. The rows below drop back to 8
                    ' regular.
                    Ft_company_Font = New Font(FontName, 10, FontStyle.Bold)
                    Tmp_String = "Home Delivery Bill"
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)
                    Ft_company_Font = New Font(FontName, 8, FontStyle.Regular)
                    Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height

                    If cust_unpaid_Name <> String.Empty Then
                        Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                        Pen_Object_1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
                        Ft_company_Font = New Font(FontName, 10, FontStyle.Bold)
                        Tmp_String = "Delivered Product List"
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)
                        Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height
                        Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                        Pen_Object_1.Color = Color.LightGray

                        e.Graphics.FillRectangle(Pen_Object_1.Brush, Rect_Object_1)
                        Pen_Object_1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)

                        ' Delivered list columns: product 50%, rate 17% and quantity 13%. No
                        ' amount column is shown.
                        rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.5, Padding_Height1)
                        rowRect1_2 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.17, Padding_Height1)
                        rowRect1_4 = New Rectangle(rowRect1_2.Left + rowRect1_2.Width, rowRect1_2.Top, e.MarginBounds.Width * 0.13, Padding_Height1)

                        Tmp_String = "Product"
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)

                        Tmp_String = "Rate"
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_2, Format_Right)

                        Tmp_String = "Qty"
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_4, Format_Right)


                        Ft_company_Font = New Font(FontName, 8, FontStyle.Regular)

                        ' Each record was built with "-+-" between name, rate and quantity.
                        ' Splitting restores those three fields.
                        lArr = Split(cust_unpaid_Name, vbCrLf)
                        For I = 0 To UBound(lArr)
                            Padding_Y1 = Padding_Y1 + Padding_Height1

                            DArr = Split(lArr(I), "-+-")
                            Item_Name = Trim(DArr(0))
                            ' The rate text goes back into Item_Rate and is formatted again as an
                            ' amount below.
                            Item_Rate = Trim(DArr(1))
                            Item_Tax_String = Trim(DArr(2))
                            rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.5, Padding_Height1)
                            rowRect1_2 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.17, Padding_Height1)
                            rowRect1_4 = New Rectangle(rowRect1_2.Left + rowRect1_2.Width, rowRect1_2.Top, e.MarginBounds.Width * 0.13, Padding_Height1)

                            e.Graphics.DrawString(Item_Name, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)
                            e.Graphics.DrawString(Format(Val(Item_Rate), Format_AmtWithPaise), Ft_company_Font, Brushes.Black, rowRect1_2, Format_Right)
                            e.Graphics.DrawString(Item_Tax_String, Ft_company_Font, Brushes.Black, rowRect1_4, Format_Right)
                        Next

                        ' The frame covers the shaded header row and every delivered line.
                        Rect_Object_1 = New Rectangle(Padding_X1, Rect_Object_1.Top, e.MarginBounds.Width, rowRect1_4.Top + rowRect1_4.Height - Rect_Object_1.Top)
                        e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
                    End If
                    ' Each delivery sub-row starts directly below the last frame drawn in this
                    ' section.
                    If Val(Dv_Deliv.Item(0)("Deliv_By").ToString) > 0 Then
                        Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height
                        Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                        Pen_Object_1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
                        ' Delivery sub-rows use a 78 px label cell. The value takes the rest of
                        ' the width.
                        rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, 78, Padding_Height1)
                        rowRect1_2 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width - rowRect1_1.Width, Padding_Height1)
                        ' The delivery person is looked up by the numeric Deliv_By code.
                        ' Dv_DelivBoy's sort key is on that code.
                        RetIdx = Dv_DelivBoy.Find(Val(Dv_Deliv.Item(0)("Deliv_By").ToString))
                        Tmp_String = "Deliv Boy"
                        Ft_company_Font = New Font(FontName, 10, FontStyle.Bold)
                        Pen_Object_1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen_Object_1, rowRect1_1)
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)

                        ' LSet pads the name to 20 characters or cuts it to 20.
                        Tmp_String = LSet(Dv_DelivBoy.Item(RetIdx)("DelBoy_Name").ToString & "", 20)
                        Ft_company_Font = New Font(FontName, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_2, Format_Left)
                        Ft_company_Font = New Font(FontName, 8, FontStyle.Regular)
                    End If
                    If Dv_Deliv.Item(0)("deliv_remarks").ToString <> String.Empty Then
                        Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height
                        Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                        Pen_Object_1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
                        rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, 78, Padding_Height1)
                        rowRect1_2 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width - rowRect1_1.Width, Padding_Height1)
                        Tmp_String = "Deliv Rem"
                        Ft_company_Font = New Font(FontName, 10, FontStyle.Bold)
                        Pen_Object_1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen_Object_1, rowRect1_1)
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)

                        ' Remarks are cut to their first 20 characters and printed at 12 pt.
                        Tmp_String = LSet(Dv_Deliv.Item(0)("deliv_remarks").ToString, 20)
                        Ft_company_Font = New Font(FontName, 12, FontStyle.Bold)
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_2, Format_Left)
                        Ft_company_Font = New Font(FontName, 8, FontStyle.Regular)
                    End If
                    If Dv_Crate.Count > 0 Then
                        Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height
                        Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                        Pen_Object_1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
                        ' The crate row's label cell is 60 px, narrower than the 78 px used for
                        ' the delivery person and remarks.
                        rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, 60, Padding_Height1)
                        rowRect1_2 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width - rowRect1_1.Width, Padding_Height1)
                        Tmp_String = "Crate"
                        Ft_company_Font = New Font(FontName, 10, FontStyle.Bold)
                        Pen_Object_1.Color = Color.Gray
                        e.Graphics.DrawRectangle(Pen_Object_1, rowRect1_1)
                        e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)
                        Tmp_String = ""
                        ' Crate IDs are joined with commas on one row.
                        For I = 0 To Dv_Crate.Count - 1
                            If Tmp_String <> "" Then Tmp_String = Tmp_String & ","
                            ' Each Crate_Id is joined with commas with no spaces, for example
                            ' "C1,C2,C3", all on one row.
                            Tmp_String = Tmp_String & Dv_Crate.Item(I)("Crate_Id")
                        Next
                        Ft_company_Font = New Font(FontName, 8, FontStyle.Bold)
                        ' The crate list is drawn with an inline Arial 10 bold font, not the 8 pt
                        ' Ft_company_Font set just above.
                        e.Graphics.DrawString(Tmp_String, New Font(Ft_company_Font.Name, 10, FontStyle.Bold), Brushes.Black, rowRect1_2, Format_Left)

                        Ft_company_Font = New Font(FontName, 8, FontStyle.Regular)
                    End If
                    ' The cursor moves to the bottom of the last delivery frame, which depends on
                    ' which of these rows printed.
                    Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height
                End If
            End If

            If Dv_Note.Count > 0 Then

                ' Only the first note row is read, and an empty note prints nothing.
                If Dv_Note.Item(0)("Bill_Note").ToString <> String.Empty Then
                    Padding_Y1 = Padding_Y1 + 10

                    ' The note box is two rows tall, which is 40 px at the 20 px row height.
                    Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1 * 2)
                    Pen_Object_1.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
                    ' The Note label takes 78 px. The note text fills the rest of the box.
                    rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, 78, Padding_Height1 * 2)
                    rowRect1_2 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width - rowRect1_1.Width, Padding_Height1 * 2)
                    Tmp_String = "Note"

                    Ft_company_Font = New Font(FontName, 10, FontStyle.Bold)
                    Pen_Object_1.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen_Object_1, rowRect1_1)
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)

                    ' Only the first 20 characters of the note print, at 16 pt in a box two rows
                    ' tall.
                    Tmp_String = LSet(Dv_Note.Item(0)("Bill_Note").ToString, 20)
                    Ft_company_Font = New Font(FontName, 16, FontStyle.Bold)
                    e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_2, Format_Left)
                    Ft_company_Font = New Font(FontName, 8, FontStyle.Regular)
                    Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height
                End If
            End If

            ' The pass list ends with a row holding Count_Pass, the summed net amounts of the
            ' listed lines.
            If Pass_String_4 <> String.Empty Then
                Padding_Y1 = Padding_Y1 + 10
                ' The pass list heading is outlined and printed in Arial 10 bold. The shaded
                ' column header row follows it.
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Pen_Object_1.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
                Ft_company_Font = New Font(FontName, 10, FontStyle.Bold)
                Tmp_String = "Pass Item List"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Left)
                Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Pen_Object_1.Color = Color.LightGray
                e.Graphics.FillRectangle(Pen_Object_1.Brush, Rect_Object_1)
                Pen_Object_1.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
                ' Pass list columns: product 50%, quantity 13% and amount 20%.
                rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.5, Padding_Height1)
                rowRect1_4 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.13, Padding_Height1)
                rowRect1_5 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, rowRect1_4.Top, e.MarginBounds.Width * 0.2, Padding_Height1)
                Tmp_String = "Product"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)

                Tmp_String = "Qty"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_4, Format_Right)

                Tmp_String = "Amt"
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)

                Ft_company_Font = New Font(FontName, 8, FontStyle.Regular)

                lArr = Split(Pass_String_4, vbCrLf)
                For I = 0 To UBound(lArr)
                    Padding_Y1 = Padding_Y1 + Padding_Height1

                    DArr = Split(lArr(I), "-+-")
                    Item_Name = Trim(DArr(0))
                    Item_Tax_String = Trim(DArr(1))
                    ' The net amount text goes back into Item_Net_Amt and is formatted again as an
                    ' amount below.
                    Item_Net_Amt = Trim(DArr(2))
                    rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.5, Padding_Height1)
                    rowRect1_4 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.13, Padding_Height1)
                    rowRect1_5 = New Rectangle(rowRect1_4.Left + rowRect1_4.Width, rowRect1_4.Top, e.MarginBounds.Width * 0.2, Padding_Height1)

                    e.Graphics.DrawString(Item_Name, Ft_company_Font, Brushes.Black, rowRect1_1, Format_Left)
                    e.Graphics.DrawString(Format(Val(Item_Net_Amt), Format_AmtWithPaise), Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                    e.Graphics.DrawString(Item_Tax_String, Ft_company_Font, Brushes.Black, rowRect1_4, Format_Right)

                Next
                ' The frame covers the header row and every pass line.
                Rect_Object_1 = New Rectangle(Padding_X1, Rect_Object_1.Top, e.MarginBounds.Width, rowRect1_4.Top + rowRect1_4.Height - Rect_Object_1.Top)
                e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
                Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height

                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Pen_Object_1.Color = Color.Gray
                e.Graphics.DrawRectangle(Pen_Object_1, Rect_Object_1)
                rowRect1_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width * 0.5, Padding_Height1)
                rowRect1_5 = New Rectangle(rowRect1_1.Left + rowRect1_1.Width, rowRect1_1.Top, e.MarginBounds.Width * 0.33, Padding_Height1)
                ' The total is padded to 10 characters and right-aligned in the 33% cell after the
                ' 50% gap, in 10 pt bold.
                Tmp_String = RSet(Format(Count_Pass, Format_AmtWithPaise), 10)
                Ft_company_Font = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, rowRect1_5, Format_Right)
                Ft_company_Font = New Font(FontName, 8, FontStyle.Regular)
                Padding_Y1 = Rect_Object_1.Top + Rect_Object_1.Height
            End If

            ' Footer messages 1 to 8 always take a 15 px row even when empty. Messages 9 to 20
            ' take a row only when they have text.
            Ft_company_Font = New Font(FontName, 8, FontStyle.Bold)
            Padding_Height1 = 15
            ' The first message goes one row below the last section.
            Padding_Y1 = Padding_Y1 + Padding_Height1

            Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
            ' Each message is centred across the full width in Arial 8 bold.
            Tmp_String = Sales_Print_Ini.Message_1
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)

            Padding_Y1 = Padding_Y1 + Padding_Height1
            Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
            Tmp_String = Sales_Print_Ini.Message_2
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)

            Padding_Y1 = Padding_Y1 + Padding_Height1
            Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
            Tmp_String = Sales_Print_Ini.Message_3
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)


            Padding_Y1 = Padding_Y1 + Padding_Height1
            Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
            Tmp_String = Sales_Print_Ini.Message_4
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)

            Padding_Y1 = Padding_Y1 + Padding_Height1
            Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
            Tmp_String = Sales_Print_Ini.Message_5
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)


            Padding_Y1 = Padding_Y1 + Padding_Height1
            Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
            Tmp_String = Sales_Print_Ini.Message_6
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)

            Padding_Y1 = Padding_Y1 + Padding_Height1
            Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
            Tmp_String = Sales_Print_Ini.Message_7
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)

            Padding_Y1 = Padding_Y1 + Padding_Height1
            Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
            Tmp_String = Sales_Print_Ini.Message_8
            e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            ' From message 9 on, an empty message takes no space.
            If Sales_Print_Ini.Message_9 <> "" Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Tmp_String = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If
            If Sales_Print_Ini.Message_10 <> "" Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Tmp_String = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If
            If Sales_Print_Ini.Message_11 <> "" Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Tmp_String = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If
            If Sales_Print_Ini.Message_12 <> "" Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Tmp_String = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If
            If Sales_Print_Ini.Message_13 <> "" Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Tmp_String = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If
            If Sales_Print_Ini.Message_14 <> "" Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Tmp_String = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If
            If Sales_Print_Ini.Message_15 <> "" Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Tmp_String = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If
            If Sales_Print_Ini.Message_16 <> "" Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Tmp_String = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If

            If Sales_Print_Ini.Message_17 <> "" Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Tmp_String = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If
            If Sales_Print_Ini.Message_18 <> "" Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Tmp_String = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If

            If Sales_Print_Ini.Message_19 <> "" Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Tmp_String = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If
            If Sales_Print_Ini.Message_20 <> "" Then
                Padding_Y1 = Padding_Y1 + Padding_Height1
                Rect_Object_1 = New Rectangle(Padding_X1, Padding_Y1, e.MarginBounds.Width, Padding_Height1)
                Tmp_String = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If

            ' A barcode prints only for a positive height, and heights below 10 are raised to 10.
            ' The raised value is stored back in Prop_Print_Barcode_Height. The image is centred
            ' at half the width and encodes Bill_No, not the reference number shown at the top.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                Dim Barcode As C1.Win.C1BarCode.C1BarCode
                Padding_Y1 = Padding_Y1 + (Padding_Height1 * 2)
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                ' The barcode box starts at a quarter of the width and is half the width wide, so
                ' it is centred. Its height is the barcode height setting.
                Rect_Object_1 = New Rectangle(Padding_X1 + (e.MarginBounds.Width * 0.25), Padding_Y1, e.MarginBounds.Width * 0.5, Prop_Print_Barcode_Height)

                ' A new C1BarCode control is created for each print. It is disposed after its text
                ' has been read.
                Barcode = New C1.Win.C1BarCode.C1BarCode()
                With Barcode
                    .CodeType = C1.Win.C1BarCode.CodeTypeEnum.Ansi39x
                    ' AutoSize lets the control size its own image. DrawImage then stretches that
                    ' image into the fixed box.
                    .SizeMode = PictureBoxSizeMode.AutoSize
                    .Text = Trim(Dv_Head.Item(0)("Bill_No").ToString)
                    ' Using disposes the barcode image right after it is drawn.
                    Using objBarImage As Image = .Image
                        e.Graphics.DrawImage(objBarImage, Rect_Object_1)
                    End Using
                End With
                ' The caption row sits 5 px below the barcode and is the same width.
                Rect_Object_1 = New Rectangle(Rect_Object_1.Left, Rect_Object_1.Top + Rect_Object_1.Height + 5, Rect_Object_1.Width, Padding_Height1)
                ' Prints the encoded text under the barcode between asterisks, such as "* 1234 *".
                Tmp_String = "* " & Barcode.Text & " *"
                Barcode.Dispose()

                Ft_company_Font = New Font(FontName, 10, FontStyle.Bold)
                e.Graphics.DrawString(Tmp_String, Ft_company_Font, Brushes.Black, Rect_Object_1, Format_Center)
            End If

            ' The footer image is placed FooterImage_Top below the cursor. A width or height of 0
            ' falls back to the space up to the right edge and to 50 px.
            If Sales_Print_Ini.FooterImage <> String.Empty Then
                Padding_Y1 = Padding_Y1 + Sales_Print_Ini.FooterImage_Top
                ' FromFile throws if the footer image is missing, and that sends the page to the
                ' Catch block. Using disposes the image after it is drawn.
                Using Logo As System.Drawing.Image = System.Drawing.Image.FromFile(Sales_Print_Ini.FooterImage)
                    ' The left edge comes from FooterImage_Left. The top is the cursor, already
                    ' moved down by FooterImage_Top.
                    Rect_Object_1 = New Rectangle(Sales_Print_Ini.FooterImage_Left, Padding_Y1, IIf(Sales_Print_Ini.FooterImage_Width <> 0, Sales_Print_Ini.FooterImage_Width, Print_Width - Sales_Print_Ini.FooterImage_Left), IIf(Sales_Print_Ini.FooterImage_Height <> 0, Sales_Print_Ini.FooterImage_Height, 50))
                    e.Graphics.DrawImage(Logo, Rect_Object_1)
                End Using
            End If
            ' The loop runs Bottom_Skip + 1 times, so 0 still adds one 15 px row and 2 adds 45 px
            ' of blank space.
            For I = 0 To Sales_Print_Ini.Bottom_Skip
                Padding_Y1 = Padding_Y1 + Padding_Height1
            Next
            ' This draws an empty string at the final cursor, so nothing visible appears.
            e.Graphics.DrawString("", Ft_company_Font, Brushes.Black, Padding_X1, Padding_Y1)
            ' Records the drawn height as one row past the final cursor position.
            PC_Height = Padding_Y1 + Padding_Height1

        Catch ex As Exception
            ' The exception is passed to Mod_Message.ShowErrorMsg along with this handler's name,
            ' and the sub exits. PC_Height keeps its value from an earlier call, which is what the
            ' roll-sheet sizing in Sales_WinPrint_Job_27 would then use.
            Mod_Message.ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_27", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally

        End Try
    End Sub
#End Region

#End Region

End Class
