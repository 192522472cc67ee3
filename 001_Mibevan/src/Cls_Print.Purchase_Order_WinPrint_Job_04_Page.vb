' Draws one printed page of a purchase order with GDI+, as a PrintPage event handler in the shared
' Cls_Print class. The single method reads layout settings from PurchaseOrd_Print_Ini, company
' fields such as Prop_CompName, and the data views Dv_Cust, Dv_Head, Dv_Dtl and Dv_Item, which
' must already hold the order before printing starts. Drawing runs from top to bottom, and a
' running Paper_Top coordinate carries each block's position to the next: letterhead, title,
' supplier, order date and number, an item table, the quantity total, signature lines and up to
' six footer messages. The shared More_Page_CurRow gives the first detail row to print and is
' reset to 0 at the end, and PC_Height receives the bottom of the drawn content.
Option Explicit On
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D

Imports C1.C1Report

Partial Public Class Cls_Print

#Region "Print_Purchase_Order_WinPrint_Job_04"

    ''' <summary>
    ''' Handles one page of the print job. Each block takes its position from the rectangle or
    ''' Paper_Top left by the block above, so reordering blocks shifts everything below them. Detail
    ''' rows run from More_Page_CurRow to the last row of Dv_Dtl with no check against the page
    ''' height, so every remaining row lands on this page. Any exception is caught and reported,
    ''' which leaves the page partly drawn.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_Order_WinPrint_Job_04(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim Prop_Text As String
        Dim First_Str As String, Second_Str As String, Third_Str As String, Forth_Str As String
        Dim intI As Integer, intJ As Integer, Ret_Row As Integer
        Dim ItemDecimal As Integer
        Dim ChildPur_Ord_RmvWords As String, Item_Code As Long
        Dim PurOrd_Qty As Double, PurOrd_Cost As Double, Business_Price As Double, PurOrd_MRP As Double
        Dim PurOrd_Sch_Qty As Double, PurOrd_Free_Qty As Double
        Dim PurOrd_Disc_Amt As Double, PurOrd_Vat_Perc As Double, PurOrd_Vat_Amt As Double, PurOrd_Net_Amt As Double
        Dim Item_BusPrice As Double, Item_MRP As Double, Business_Cost As Double, Last_Cost As Double
        Dim PurOrd_PricePerQty As Double, PurOrd_BusPrice_Amt As Double, PurOrd_MRP_Amt As Double
        Dim PurOrd_Sch_Disc As Double, PurOrd_Cess_Amt As Double, PurOrd_Gross_Amt As Double, PurOrd_Round_Off As Double
        Dim Child_ItemName As String, Child_ItemID As String
        Dim Total_Qty As Double, Total_PricePerQty As Double, Total_Disc_Amt As Double, Total_Vat_Amt As Double, Total_NetAmt As Double
        Dim Total_BusPrice As Double, Total_MRP As Double, Total_Sch_Qty As Double
        Dim Paper_Height As Integer = CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height
        ' Width inside the page margins. Horizontal positions below start at X 0, so every
        ' full-width row spans from 0 to this width.
        Dim Paper_Width As Integer = CInt(e.MarginBounds.Width)
        Dim Paper_LeftMargin As Integer = 0
        Dim Paper_Top As Integer = 0
        Dim StartRow_LinePosition As Integer = 0
        Dim strFormat As New StringFormat()
        Dim strFormat_Cust_Left As New StringFormat()
        Dim strFormat_Cust_Right As New StringFormat()
        Dim printFont As System.Drawing.Font
        Dim PenGray As System.Drawing.Pen = New System.Drawing.Pen(Drawing.Color.Gray, 1)

        ' Header and footer rows use 15 units. The item rows switch to the configured
        ' LineItemHeight and then switch back.
        Dim LineHeight As Integer = 15


        Dim Rec1 As Rectangle = New Rectangle
        Dim Rec_LeftHead As Rectangle = New Rectangle
        Dim Rec_RIGHTHead As Rectangle = New Rectangle
        Dim Rec_MiddleHead As Rectangle = New Rectangle
        Dim Rec_LeftHead2 As Rectangle = New Rectangle
        Dim Rec_RIGHTHead2 As Rectangle = New Rectangle
        Dim Rec_MiddleHead2 As Rectangle = New Rectangle
        Dim Rec_LeftHead3 As Rectangle = New Rectangle
        Dim Rec_RIGHTHead3 As Rectangle = New Rectangle
        Dim Rec_MiddleHead3 As Rectangle = New Rectangle
        Dim Rec_LIneitem1 As Rectangle = New Rectangle
        Dim Rec_LIneitem2 As Rectangle = New Rectangle
        Dim Rec_LIneitem3 As Rectangle = New Rectangle
        Dim Rec_LIneitem4 As Rectangle = New Rectangle
        Dim Rec_LIneitem5 As Rectangle = New Rectangle
        Dim Rec_LIneitem6 As Rectangle = New Rectangle
        Dim Rec_LIneitem7 As Rectangle = New Rectangle
        Dim Rec_LIneitem8 As Rectangle = New Rectangle
        Dim Rec_LIneitem9 As Rectangle = New Rectangle
        Dim Rec_LIneitem10 As Rectangle = New Rectangle
        Dim Rec_Total As Rectangle = New Rectangle
        Dim Rec_Total2 As Rectangle = New Rectangle
        Dim Rec_Total3 As Rectangle = New Rectangle


        Dim Font_Name As String

        Font_Name = "Verdana"
        ' Three formats are used throughout. strFormat is left-aligned, strFormat_Cust_Right is
        ' right-aligned, and strFormat_Cust_Left is centred horizontally despite its name. All
        ' three centre the text vertically in its rectangle.
        strFormat.Alignment = StringAlignment.Near
        strFormat.LineAlignment = StringAlignment.Center

        strFormat_Cust_Right.Alignment = StringAlignment.Far
        strFormat_Cust_Right.LineAlignment = StringAlignment.Center

        strFormat_Cust_Left.Alignment = StringAlignment.Center
        strFormat_Cust_Left.LineAlignment = StringAlignment.Center


        Try

            ' Paints the page white before anything else is drawn, so this call must stay first.
            Call Fill_Printpage_White(sender, e)


            '=== Logo
            If PurchaseOrd_Print_Ini.Image <> String.Empty Then

                ' The logo file is loaded from the configured path on every page and disposed
                ' straight after drawing. A missing file throws, and the page then ends in the
                ' Catch block.
                Dim Logo_Image As System.Drawing.Image = System.Drawing.Image.FromFile(PurchaseOrd_Print_Ini.Image)


                ' A zero configured width stretches the logo from Image_Left to the margin width,
                ' and a zero height falls back to 50. For example, Image_Left 20 on a 700-wide
                ' area gives a box of 680 by 50.
                Rec1 = New Rectangle(PurchaseOrd_Print_Ini.Image_Left, PurchaseOrd_Print_Ini.Image_Top, CInt(IIf(PurchaseOrd_Print_Ini.Image_Width <> 0, PurchaseOrd_Print_Ini.Image_Width, Paper_Width - PurchaseOrd_Print_Ini.Image_Left)), CInt(IIf(PurchaseOrd_Print_Ini.Image_Height <> 0, PurchaseOrd_Print_Ini.Image_Height, 50)))
                e.Graphics.DrawImage(Logo_Image, Rec1)
                Logo_Image.Dispose()
            End If

            '=== Company Name 
            Prop_Text = ""
            Prop_Text = Prop_CompName

            ' A CompName_Top of -999 blanks the company name. The empty string is still drawn, so
            ' the rectangle is built but nothing shows.
            If PurchaseOrd_Print_Ini.CompName_Top = -999 Then Prop_Text = ""

            ' Bold is the default, and only a CompName_Font_Bold of exactly 0 switches to regular.
            ' Both address lines below use the same pattern.
            printFont = New System.Drawing.Font(PurchaseOrd_Print_Ini.CompName_Font_Name, PurchaseOrd_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If PurchaseOrd_Print_Ini.CompName_Font_Bold = 0 Then printFont = New System.Drawing.Font(PurchaseOrd_Print_Ini.CompName_Font_Name, PurchaseOrd_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is replaced by the space from the left offset to the margin width. The
            ' value is written back into PurchaseOrd_Print_Ini, so later pages reuse it instead of
            ' recalculating it.
            If PurchaseOrd_Print_Ini.CompName_Width = 0 Then PurchaseOrd_Print_Ini.CompName_Width = Paper_Width - PurchaseOrd_Print_Ini.CompName_Left
            Rec1 = New Rectangle(PurchaseOrd_Print_Ini.CompName_Left, PurchaseOrd_Print_Ini.CompName_Top, PurchaseOrd_Print_Ini.CompName_Width, PurchaseOrd_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment setting counts, and case is ignored. L draws
            ' left, R draws right, and anything else, including an empty value, is centred.
            If Mid(PurchaseOrd_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat)
            ElseIf Mid(PurchaseOrd_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat_Cust_Right)
            Else
                e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat_Cust_Left)
            End If

            '=== Company Address1 
            If PurchaseOrd_Print_Ini.CompName_Top = -999 Then Paper_Top = 0 Else Paper_Top = Rec1.Y
            Paper_Top = Paper_Top + LineHeight

            printFont = New System.Drawing.Font(PurchaseOrd_Print_Ini.CompAddr1_Font_Name, PurchaseOrd_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If PurchaseOrd_Print_Ini.CompAddr1_Font_Bold = 0 Then printFont = New System.Drawing.Font(PurchaseOrd_Print_Ini.CompAddr1_Font_Name, PurchaseOrd_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)

            Prop_Text = Prop_CompAddr
            If PurchaseOrd_Print_Ini.CompAddr1_Width = 0 Then PurchaseOrd_Print_Ini.CompAddr1_Width = Paper_Width - PurchaseOrd_Print_Ini.CompAddr1_Left
            Rec1 = New Rectangle(PurchaseOrd_Print_Ini.CompAddr1_Left, PurchaseOrd_Print_Ini.CompAddr1_Top, PurchaseOrd_Print_Ini.CompAddr1_Width, PurchaseOrd_Print_Ini.CompAddr1_Height)
            If Mid(PurchaseOrd_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat)
            ElseIf Mid(PurchaseOrd_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat_Cust_Right)
            Else
                e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat_Cust_Left)
            End If

            '=== Company Address2 
            printFont = New System.Drawing.Font(PurchaseOrd_Print_Ini.CompAddr2_Font_Name, PurchaseOrd_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If PurchaseOrd_Print_Ini.CompAddr2_Font_Bold = 0 Then printFont = New System.Drawing.Font(PurchaseOrd_Print_Ini.CompAddr2_Font_Name, PurchaseOrd_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)

            ' The second address line joins place and city with one space. If both are blank, the
            ' drawn text is a single space.
            Prop_Text = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim
            If PurchaseOrd_Print_Ini.CompAddr2_Width = 0 Then PurchaseOrd_Print_Ini.CompAddr2_Width = Paper_Width - PurchaseOrd_Print_Ini.CompAddr2_Left
            Rec1 = New Rectangle(PurchaseOrd_Print_Ini.CompAddr2_Left, PurchaseOrd_Print_Ini.CompAddr2_Top, PurchaseOrd_Print_Ini.CompAddr2_Width, PurchaseOrd_Print_Ini.CompAddr2_Height)
            If Mid(PurchaseOrd_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat)
            ElseIf Mid(PurchaseOrd_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat_Cust_Right)
            Else
                e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat_Cust_Left)
            End If
            StartRow_LinePosition = 0
            ' From here the layout follows the second address line. Paper_Top restarts 8 units
            ' below that rectangle's top, whatever value it held before.
            Paper_Top = Rec1.Y + 8

            printFont = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            Prop_Text = "GSTin : " & Prop_CompTin.Trim
            ' A blank GST number suppresses the whole label instead of printing "GSTin : " alone.
            ' The phone below follows the same rule.
            If Prop_CompTin.Trim = "" Then Prop_Text = ""

            Paper_Top = Paper_Top + LineHeight
            Rec1 = New Rectangle(StartRow_LinePosition, Paper_Top, Paper_Width, LineHeight)
            e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat)

            Prop_Text = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Prop_Text = ""
            ' The phone is drawn into the same rectangle as the GST number but right-aligned, so
            ' the two share one line at opposite edges.
            e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat_Cust_Right)

            ' CInt rounds halves to even. For example, a Paper_Top of 100 becomes CInt(122.5) =
            ' 122, not 123.
            Paper_Top = CInt(Paper_Top + LineHeight * 1.5)
            Prop_Text = "Purchase Order".ToUpper
            Rec1 = New Rectangle(StartRow_LinePosition, Paper_Top, Paper_Width, LineHeight)
            printFont = New System.Drawing.Font(Font_Name, 9, FontStyle.Bold Or FontStyle.Italic)
            e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat_Cust_Left)

            Paper_Top = CInt(Paper_Top + LineHeight * 1.2)
            e.Graphics.DrawLine(Pens.Gray, StartRow_LinePosition, Paper_Top, Paper_Width, Paper_Top)

            '=== Dist_Name, Dist_Phone_1
            Paper_Top = Paper_Top + 4
            Rec_LeftHead = New Rectangle(StartRow_LinePosition, Paper_Top, Paper_Width, LineHeight)

            Rec_RIGHTHead = New Rectangle(Rec_LeftHead.Left, Rec_LeftHead.Top, Paper_Width, Rec_LeftHead.Height)

            ' Reads the first row of Dv_Cust here and of Dv_Head below, so both views need at
            ' least one row when the page prints.
            Prop_Text = Dv_Cust(0).Item("Dist_Name").ToString
            printFont = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec_RIGHTHead, strFormat)

            ' The phone line moves one rectangle height below the name line.
            Rec_RIGHTHead = New Rectangle(Rec_RIGHTHead.Left, Rec_RIGHTHead.Top + Rec_RIGHTHead.Height, Rec_RIGHTHead.Width, Rec_RIGHTHead.Height)
            Prop_Text = Dv_Cust(0).Item("Dist_Phone_1").ToString
            printFont = New System.Drawing.Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec_RIGHTHead, strFormat)

            ' The date and number row starts 10 units below the phone line and is split
            ' 20/30/20/30 percent into label, date, label and reference number. On a 700-wide area
            ' that gives 140, 210, 140 and 210.
            Rec_LeftHead = New Rectangle(Rec_RIGHTHead.Left, Rec_RIGHTHead.Top + (Rec_RIGHTHead.Height + 10), Paper_Width, LineHeight)
            Rec_RIGHTHead = New Rectangle(Rec_LeftHead.Left, Rec_LeftHead.Top, CInt(Rec_LeftHead.Width * 0.2), Rec_LeftHead.Height)

            Prop_Text = "PO Date : "
            printFont = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec_RIGHTHead, strFormat)

            Rec_MiddleHead = New Rectangle(Rec_RIGHTHead.Left + Rec_RIGHTHead.Width, Rec_RIGHTHead.Top, CInt(Rec_LeftHead.Width * 0.3), Rec_RIGHTHead.Height)

            ' The order date is formatted as day/month/year regardless of the machine's regional
            ' settings.
            Prop_Text = Format(Dv_Head(0).Item("PurOrd_Date"), "dd/MM/yyyy")
            printFont = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec_MiddleHead, strFormat)

            Rec_RIGHTHead = New Rectangle(Rec_MiddleHead.Left + Rec_MiddleHead.Width, Rec_RIGHTHead.Top, Rec_RIGHTHead.Width, Rec_RIGHTHead.Height)

            Prop_Text = "Number : "
            printFont = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec_RIGHTHead, strFormat)

            Rec_MiddleHead = New Rectangle(Rec_RIGHTHead.Left + Rec_RIGHTHead.Width, Rec_RIGHTHead.Top, Rec_MiddleHead.Width, Rec_MiddleHead.Height)

            Prop_Text = Dv_Head(0).Item("PurOrd_Ref_no").ToString
            printFont = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec_MiddleHead, strFormat)

            '=== Code, Description, Qty, MRP
            Paper_Top = Rec_RIGHTHead.Top + Rec_RIGHTHead.Height
            Paper_Top = Paper_Top + 4
            e.Graphics.DrawLine(Pens.Gray, StartRow_LinePosition, Paper_Top, Paper_Width, Paper_Top)
            ' Column widths are 15, 60, 10 and 15 percent of the width for code, description,
            ' quantity and MRP, which add up to the full width. The item rows below reuse the same
            ' percentages so their values stay under the headings.
            Rec_LeftHead = New Rectangle(StartRow_LinePosition, Paper_Top + 2, CInt(Paper_Width * 0.15), LineHeight)

            Rec_RIGHTHead = New Rectangle(Rec_LeftHead.Left + Rec_LeftHead.Width, Rec_LeftHead.Top, CInt(Paper_Width * 0.6), LineHeight)

            Rec_MiddleHead = New Rectangle(Rec_RIGHTHead.Left + Rec_RIGHTHead.Width, Rec_RIGHTHead.Top, CInt(Paper_Width * 0.1), LineHeight)

            Rec_LIneitem10 = New Rectangle(Rec_MiddleHead.Left + Rec_MiddleHead.Width, Rec_MiddleHead.Top, CInt(Paper_Width * 0.15), LineHeight)

            printFont = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString("Code", printFont, System.Drawing.Brushes.Black, Rec_LeftHead, strFormat)

            e.Graphics.DrawString("Description", printFont, System.Drawing.Brushes.Black, Rec_RIGHTHead, strFormat)

            e.Graphics.DrawString("Qty", printFont, System.Drawing.Brushes.Black, Rec_MiddleHead, strFormat_Cust_Right)

            e.Graphics.DrawString("MRP", printFont, System.Drawing.Brushes.Black, Rec_LIneitem10, strFormat_Cust_Right)


            '== Print line divide
            Paper_Top = Paper_Top + (LineHeight + 5)
            e.Graphics.DrawLine(Pens.Gray, StartRow_LinePosition, Paper_Top, Paper_Width, Paper_Top)

            '=== Purchase Order Detail
            First_Str = (0)
            intI = 0
            printFont = New System.Drawing.Font(Font_Name, 8, FontStyle.Regular)

            ' Item rows take their height from the settings. The height is restored to 15 after
            ' the loop because the totals and footer spacing depend on that value.
            LineHeight = PurchaseOrd_Print_Ini.LineItemHeight
            For intJ = More_Page_CurRow To Dv_Dtl.Count - 1
                ' Val of the text plus "" turns a null or empty column into 0 instead of failing.
                ' Every numeric column read in the loop uses the same guard.
                Item_Code = Val(Dv_Dtl(intJ).Item("PurOrd_Item_Code").ToString & "")
                ' Dv_Item.Find locates the item by its code. The returned position is used
                ' directly as a row index for the name, id and decimal places.
                Ret_Row = Dv_Item.Find(Item_Code)
                Child_ItemName = Dv_Item(Ret_Row).Item("Item_Name").ToString & ""
                Child_ItemID = Dv_Item(Ret_Row).Item("Item_Id").ToString & ""

                Ret_Row = Dv_Item.Find(Item_Code)
                ItemDecimal = Val(Dv_Item(Ret_Row).Item("item_decimal").ToString & "")
                PurOrd_Qty = Val(Dv_Dtl(intJ).Item("PurOrd_Qty").ToString & "")
                PurOrd_Cost = Val(Dv_Dtl(intJ).Item("PurOrd_Cost").ToString & "")
                PurOrd_Vat_Perc = Val(Dv_Dtl(intJ).Item("PurOrd_Vat_Perc").ToString & "")

                PurOrd_Free_Qty = 0
                PurOrd_MRP = Val(Dv_Dtl(intJ).Item("PurOrd_MRP").ToString & "")
                PurOrd_Sch_Disc = 0
                Business_Price = 0
                PurOrd_Cess_Amt = 0
                Business_Cost = 0
                Last_Cost = 0
                PurOrd_Gross_Amt = 0
                PurOrd_Round_Off = 0

                ' The row's discount is the item discount plus the second cash discount.
                PurOrd_Disc_Amt = Val(Dv_Dtl(intJ).Item("PurOrd_Item_Disc_Amt").ToString & "") + Val(Dv_Dtl(intJ).Item("PurOrd_Cash_Disc2_Amt").ToString & "")
                PurOrd_Vat_Amt = Val(Dv_Dtl(intJ).Item("PurOrd_Vat_Amt").ToString & "")
                PurOrd_Net_Amt = Val(Dv_Dtl(intJ).Item("PurOrd_Net_Amt").ToString & "")

                PurOrd_PricePerQty = Val(Business_Price) * Val(PurOrd_Qty + PurOrd_Sch_Qty)

                First_Str = intJ + 1

                PurOrd_BusPrice_Amt = Val(Item_BusPrice) * Val(PurOrd_Qty + PurOrd_Sch_Qty)
                PurOrd_MRP_Amt = Val(Item_MRP) * Val(PurOrd_Qty + PurOrd_Sch_Qty)
                ChildPur_Ord_RmvWords = Trim(Dv_Dtl(intJ).Item("PurOrd_remarks").ToString & "")

                Ret_Row = Dv_Item.Find(Item_Code)
                ItemDecimal = Val(Dv_Item(Ret_Row).Item("item_decimal").ToString & "")

                '==== Qty
                Second_Str = Format(PurOrd_Qty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0"c, ItemDecimal)))

                '==== Free Qty
                Third_Str = Format(PurOrd_Free_Qty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0"c, ItemDecimal)))

                ' Each row is placed 4 units below the bottom of Rec_RIGHTHead. On the first pass
                ' that is the Description heading cell; afterwards it is the previous row's
                ' description cell or note line, and this chaining is what spaces the rows apart.
                Paper_Top = Rec_RIGHTHead.Top + Rec_RIGHTHead.Height + 4
                If Not (Val(Last_Cost) = 0) And Not (Val(Format(Last_Cost, Format_AmtWithPaise)) = Val(Format(Business_Cost, Format_AmtWithPaise))) Then First_Str = First_Str & " *"

                Rec_LeftHead = New Rectangle(StartRow_LinePosition, Paper_Top + 2, CInt(Paper_Width * 0.15), LineHeight)

                Rec_RIGHTHead = New Rectangle(Rec_LeftHead.Left + Rec_LeftHead.Width, Rec_LeftHead.Top, CInt(Paper_Width * 0.6), LineHeight)

                Rec_MiddleHead = New Rectangle(Rec_RIGHTHead.Left + Rec_RIGHTHead.Width, Rec_RIGHTHead.Top, CInt(Paper_Width * 0.1), LineHeight)

                Rec_LIneitem10 = New Rectangle(Rec_MiddleHead.Left + Rec_MiddleHead.Width, Rec_MiddleHead.Top, CInt(Paper_Width * 0.15), LineHeight)
                e.Graphics.DrawString(Child_ItemID, printFont, System.Drawing.Brushes.Black, Rec_LeftHead, strFormat)
                e.Graphics.DrawString(Child_ItemName, printFont, System.Drawing.Brushes.Black, Rec_RIGHTHead, strFormat)
                e.Graphics.DrawString(Second_Str, printFont, System.Drawing.Brushes.Black, Rec_MiddleHead, strFormat_Cust_Right)
                ' MRP is printed with CStr and no format string, so 25.5 appears as "25.5" and 30
                ' as "30".
                e.Graphics.DrawString(CStr(PurOrd_MRP), printFont, System.Drawing.Brushes.Black, Rec_LIneitem10, strFormat_Cust_Right)

                If ChildPur_Ord_RmvWords <> "" Then
                    Rec_RIGHTHead = New Rectangle(StartRow_LinePosition, Paper_Top + 15, Paper_Width, LineHeight)
                    e.Graphics.DrawString("Note: " & ChildPur_Ord_RmvWords, New Font("verdana", 7, FontStyle.Bold), Brushes.Black, Rec_RIGHTHead, strFormat)

                End If

                ' Total_Qty sums the raw row quantities. It starts at 0 as a local, so it covers
                ' only the rows printed in this call, from More_Page_CurRow onward.
                Total_Qty = Val(Total_Qty) + PurOrd_Qty
                Total_Sch_Qty = Val(Total_Sch_Qty) + PurOrd_Sch_Qty
                Total_Disc_Amt = Val(Total_Disc_Amt) + PurOrd_Disc_Amt
                Total_Vat_Amt = Val(Total_Vat_Amt) + PurOrd_Vat_Amt
                Total_NetAmt = Val(Total_NetAmt) + PurOrd_Net_Amt
                Total_PricePerQty = Val(Total_PricePerQty) + PurOrd_PricePerQty
                Total_BusPrice = Val(Total_BusPrice) + PurOrd_BusPrice_Amt
                Total_MRP = Val(Total_MRP) + PurOrd_MRP_Amt

            Next intJ
            LineHeight = 15
            ' When the For loop ends, intJ is one past the last index, or the start value if the
            ' loop never ran. The test below therefore holds in both cases: the row cursor returns
            ' to 0 for the next print, and the document ends after this page.
            More_Page_CurRow = intJ
            If intJ >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If
            ' The totals line sits at the bottom of the last row's description cell or note line.
            Paper_Top = Rec_RIGHTHead.Top + Rec_RIGHTHead.Height

            e.Graphics.DrawLine(Pens.Gray, StartRow_LinePosition, Paper_Top, Paper_Width, Paper_Top)

            printFont = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)
            Rec_MiddleHead = New Rectangle(StartRow_LinePosition, Paper_Top + 2, Paper_Width, LineHeight)

            ' The total is joined using the default Double-to-text conversion, without the item
            ' decimal format. For example, 12.5 plus 3 prints "Total Qty : 15.5".
            e.Graphics.DrawString("Total Qty : " & Total_Qty, printFont, System.Drawing.Brushes.Black, Rec_MiddleHead, strFormat_Cust_Right)

            Paper_Top = Rec_MiddleHead.Top + Rec_MiddleHead.Height
            e.Graphics.DrawLine(Pens.Gray, StartRow_LinePosition, Paper_Top, Paper_Width, Paper_Top)

            Paper_Top = Paper_Top + LineHeight * 3
            ' The signature labels are right-aligned inside 97 percent of the width, which leaves
            ' a small gap at the right edge (679 of 700 units, for example). Each label sits three
            ' lines, or 45 units, below the previous position.
            Rec_MiddleHead = New Rectangle(StartRow_LinePosition, Paper_Top + 2, CInt(Paper_Width * 0.97), LineHeight)

            e.Graphics.DrawString("Approved by", printFont, System.Drawing.Brushes.Black, Rec_MiddleHead, strFormat_Cust_Right)

            Paper_Top = Paper_Top + LineHeight * 3
            Rec_MiddleHead = New Rectangle(StartRow_LinePosition, Paper_Top + 2, CInt(Paper_Width * 0.97), LineHeight)

            e.Graphics.DrawString("Signature", printFont, System.Drawing.Brushes.Black, Rec_MiddleHead, strFormat_Cust_Right)

            Paper_Top = Paper_Top + LineHeight * 2
            e.Graphics.DrawLine(Pens.Gray, StartRow_LinePosition, Paper_Top, Paper_Width, Paper_Top)

            '=== Message
            printFont = New System.Drawing.Font(Font_Name, 8, FontStyle.Bold)

            LineHeight = 15
            ' Each non-empty message takes the next 15-unit line, centred. Empty messages take no
            ' space, so later ones move up.
            If PurchaseOrd_Print_Ini.Message_1 <> "" Then
                Paper_Top = Paper_Top + LineHeight
                Rec1 = New Rectangle(StartRow_LinePosition, Paper_Top, Paper_Width, LineHeight)
                Prop_Text = PurchaseOrd_Print_Ini.Message_1
                e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat_Cust_Left)
            End If

            If PurchaseOrd_Print_Ini.Message_2 <> "" Then
                Paper_Top = Paper_Top + LineHeight
                Rec1 = New Rectangle(StartRow_LinePosition, Paper_Top, Paper_Width, LineHeight)
                Prop_Text = PurchaseOrd_Print_Ini.Message_2
                e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat_Cust_Left)
            End If

            If PurchaseOrd_Print_Ini.Message_3 <> "" Then
                Paper_Top = Paper_Top + LineHeight
                Rec1 = New Rectangle(StartRow_LinePosition, Paper_Top, Paper_Width, LineHeight)
                Prop_Text = PurchaseOrd_Print_Ini.Message_3
                e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat_Cust_Left)
            End If
            If PurchaseOrd_Print_Ini.Message_4 <> "" Then
                Paper_Top = Paper_Top + LineHeight
                Rec1 = New Rectangle(StartRow_LinePosition, Paper_Top, Paper_Width, LineHeight)
                Prop_Text = PurchaseOrd_Print_Ini.Message_4
                e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat_Cust_Left)
            End If
            If PurchaseOrd_Print_Ini.Message_5 <> "" Then
                Paper_Top = Paper_Top + LineHeight
                Rec1 = New Rectangle(StartRow_LinePosition, Paper_Top, Paper_Width, LineHeight)
                Prop_Text = PurchaseOrd_Print_Ini.Message_5
                e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat_Cust_Left)
            End If
            If PurchaseOrd_Print_Ini.Message_6 <> "" Then
                Paper_Top = Paper_Top + LineHeight
                Rec1 = New Rectangle(StartRow_LinePosition, Paper_Top, Paper_Width, LineHeight)
                Prop_Text = PurchaseOrd_Print_Ini.Message_6
                e.Graphics.DrawString(Prop_Text, printFont, System.Drawing.Brushes.Black, Rec1, strFormat_Cust_Left)
            End If

            ' Stores the bottom of the drawn content plus one line in the shared PC_Height.
            PC_Height = Paper_Top + LineHeight

        Catch ex As Exception
            ' Errors are shown to the user through ShowErrorMsg under the "Printing" heading
            ' instead of being rethrown to the print system.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Purchase_Order_WinPrint_Job_02", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub
#End Region
End Class
