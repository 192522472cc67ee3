' Draws one page of a tax invoice for a sale as the PrintPage handler of a PrintDocument, using
' System.Drawing. Each call paints the company heading, the customer and invoice details and the
' column headings, then the item rows from the class-level More_Page_CurRow on, numbering them
' from More_Page_Sno. When the next row or the bill note would reach the footer area kept free
' above Page_Ht, the page ends with Continue ..., HasMorePages is set and both fields are stored
' so the next call resumes there; the tax summary, totals, messages and signatory print only on
' the page where everything fits, after which More_Page_CurRow returns to 0. Data comes from
' class-level DataViews headed by Dv_Head and Dv_Dtl, and layout from Sales_Print_Ini and the
' Prop_ settings, all of which must be loaded before printing begins. Option Strict Off allows the
' implicit Object, Double and String conversions the code relies on.
Option Strict Off
Option Explicit On
Imports System.Globalization.CultureInfo
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop
Imports System.Math


Imports RawPrint
Imports Mibevan.Mod_WebService
Imports Mibevan.ModReportReceipt
Imports Mibevan.ModLoyalty_Pos
Imports Mibevan.Cls_Lucentis
Imports Mibevan.ModPrintV2


Partial Public Class Cls_Print

    ''' <summary>
    ''' Handles PrintPage for one sheet. The sender is cast to PrintDocument only to read
    ''' DefaultPageSettings. The argument e supplies the Graphics to draw on, the margin bounds used
    ''' for the width, and HasMorePages, which this handler sets to ask for another call. The whole
    ''' body runs inside one Try, so a failure anywhere on a page ends up in the Catch at the
    ''' bottom.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_45(sender As Object, e As PrintPageEventArgs)
        Dim PrintObject As PrintDocument
        PrintObject = CType(sender, PrintDocument)
        Dim PType As Boolean
        ' PType is the landscape flag of the document's default settings. Together with
        ' Prop_Print_A4Cut_Sheet it picks the page size and the column split used further down.
        PType = PrintObject.DefaultPageSettings.Landscape

        Dim Int_Line As Integer
        Dim Type As String
        Dim PS1 As String
        PS1 = ""
        Dim PS2 As String
        Dim Att As String
        Dim FmtStr_Left As String, FmtStr_Right As String, FmtStr_Center As String
        Dim Rate As Double
        Dim Item As String, It_Code As String
        Dim Item_Uom As Integer
        Dim prn_TotalAmt As String
        Dim prn_time As String = ""
        Dim It_Desc As String
        Dim f As String, Fs As String
        Dim PrnStr As String
        Dim A As Integer
        Dim Cnt As Integer
        Dim It_MRP As String
        Dim ItSno As String
        Dim M_Sno As Integer
        Dim Qty As Double, Free As Double, FFQty As String
        Dim Disc As Double, Amt As String
        Dim Max_Dec_F As Integer = 0
        Dim Page_Len As Integer
        Dim It_Mrp1 As String
        Dim ColN_SP As Integer
        Dim Bln As Boolean, Deci_Pt As Integer, DecStr As String, Decimal_Prec As Integer
        Dim Deci_Str As String
        Dim Bcode As Integer
        Dim Uid As String
        Dim Batch_Str As String
        Dim Bcode_MRP As Double
        Dim R_Space As Integer
        Dim Item_Size As String
        Dim DispName As String
        Dim Batch_No As String, Batch_Exp As String
        Dim Bcde As Long
        Dim Batch_SpecLine As Integer
        Dim Qty_Left As Integer
        Dim Srl_No As String, Golden_Str As String
        Dim Flag_BasicAmt As Boolean
        Dim It_MRP_Amt As String
        Dim It_Batch_Exp As String = ""
        Dim It_Batch_No As String = ""
        Dim It_Var_ID As String = ""
        Dim It_Design_Name As String = ""
        Dim It_Var_Design_No As String = ""
        Dim It_Size_Name As String = ""
        Dim It_Colour_Name As String = ""
        Dim Ind_Net_Amt As Double
        Dim Itm_Basic_Amt As Double, Itm_Bill_Amt As Double, Itm_Disc_Amt As Double, Itm_Disc2_Amt As Double, Itm_Exchg_Amt As Double
        Dim Itm_Vat_Per As Double, Itm_Vat_Amt As Double, Itm_Cess_Amt As Double, Itm_Cess_Rate As Double
        Dim Rec_Count As Integer = 0
        Dim Indx As Integer
        Dim Uom_Indx As Integer
        Dim Recs_Printed As Integer
        Dim Find_Row() As DataRow
        Dim RepCode As String, Find_Repcode() As DataRow
        Dim OpQty As Double
        Dim Batch_MRP As Double
        Dim Ind_Qty As Double
        Dim VarId As String, Find_Var() As DataRow
        Dim hsn_Code As String, Find_hsn() As DataRow
        Dim Case_Amt As String = ""
        Dim Batch_Det As String = ""
        Dim Case_code As String = ""
        Dim Case_Name As String
        Dim Item_Decimal As Integer
        Dim Indv_Det As String = ""
        Dim Indv_StlId As String = ""
        Dim Indv_DsgId As String = ""
        Dim Indv_SizeId As String = ""
        Dim Indv_ColourId As String = ""
        Dim Ind_Add_Cess_Amt As Double
        Dim Item_Short_Name As String = ""
        Dim Note_Str As String
        Dim Note_Cnt As Integer
        Dim Bsno As Integer
        Dim Find_Serial() As DataRow
        Dim Ser_ImeiNo As String = ""
        Dim Ser_BatteryNo As String = ""
        Dim Ser_ChargerNo As String = ""
        Dim Ser_SerialNo As String = ""
        Dim Ind_Cess_Per As Double
        Dim Tot_Qty As Double

        Dim Ind_Basic_Amt As Double
        Dim Ind_Vat_Amt As Double
        Dim Ind_Cess_Amt As Double
        Dim Ind_NetMemo_Disc As Double
        Dim Ind_OfferDisc_Amt As Double
        Dim Ind_NetMemo_Disc_Per As Double
        Dim Ind_CashDisc_Amt As Double
        Dim Ind_Exchg_Amt As Double
        Dim Ind_SrvChrg_Amt As Double
        Dim Ind_Add_Cess1 As Double
        Dim Ind_CashDisc2_Amt As Double
        Dim Ind_PaymSrvChrg_Amt As Double
        Dim Ind_TCS_Amt As Double
        Dim Ind_Packing_Amt As Double
        Dim Ind_Freight_Amt As Double
        Dim Ind_LoyDisc_Amt As Double
        Dim Ind_Roundoff As Double
        Dim Ind_RdmDisc_Amt As Double
        Dim Tot_Cash_Tender_Amt As Double
        Dim Tot_Cash_Return_Amt As Double

        Dim Note_Count As Integer
        Dim Note_RowCnt As Integer

        ' Page_Wd starts as the margin width, and every column width below is a fraction of it. X1
        ' stays 0, so drawing starts at the Graphics origin rather than at the left margin. Row_Ht
        ' is the height of one text line and the unit in which the footer space is counted.
        Dim Tit_Ht As Integer = 0, Page_Wd As Integer = e.MarginBounds.Width
        Dim X1 As Integer = 0, Y1 As Integer = 0
        Dim LnNote_Ht As Integer = 0
        Dim Footer_Y As Integer = 0
        Dim Row_Ht As Integer = 15

        ' These three StringFormat objects are shared by every DrawString call. Their
        ' LineAlignment is set to Center below, so text is centred vertically inside each
        ' rectangle and the rectangle's height, not the font, decides where a line sits.
        Dim sHead_Center_Fmt As New StringFormat
        Dim sHead_Left_Fmt As New StringFormat
        Dim sHead_Right_Fmt As New StringFormat

        ' The rectangles declared here start empty and are rebuilt before each use. Several are
        ' reused for unrelated jobs. Rect_Head_Date and Rect_Head_Date_Value carry the label and
        ' value cells of the customer, invoice and loyalty rows, and later a tax summary column.
        ' Rect_Head_Amount serves both the Amount column and a tax summary column.
        Dim Rect_Print As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Pen_Line As Pen = New Pen(Color.Gray, 1)
        Dim Rect_Print_Cname As Rectangle = New Rectangle(0, 0, 0, 0)

        Dim Rect_Head_Date As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rect_Head_Date_Value As Rectangle = New Rectangle(0, 0, 0, 0)

        Dim Rect_Cust_Name As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rect_Cust_Name_Value As Rectangle = New Rectangle(0, 0, 0, 0)

        Dim Rect_Head_Amt_Value As Rectangle = New Rectangle(0, 0, 0, 0)

        Dim Rect_Sno As Rectangle = New Rectangle(0, 0, 0, 0)

        Dim Rect_Head_Sno As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rec_Print_Name As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rect_Head_Qty As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rect_Head_Rate As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rect_Head_Disc As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rect_Head_OfrDisc As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rect_Head_DisAmt As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rect_Head_Basic As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rect_Head_Vat As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rect_Head_VatAmt As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rect_Head_Amount As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rect_TaxDesc As Rectangle = New Rectangle(0, 0, 0, 0)

        Dim Rect_Note As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rec_Note_Name As Rectangle = New Rectangle(0, 0, 0, 0)

        Dim Rect_Foot_Line As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rect_Foot_Desc As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rect_Foot_Value As Rectangle = New Rectangle(0, 0, 0, 0)
        Dim Rect_Amount_Word As Rectangle = New Rectangle(0, 0, 0, 0)

        Dim Cls_Amt2Word As Cls_Amount_2_Words

        Dim Rct_Sline As Rectangle = New Rectangle(0, 0, 0, 0)

        ' rint_Latter and Rint_Latter are the same variable because Visual Basic names are not
        ' case-sensitive. It ends up as the number of non-empty footer messages and keeps one row
        ' free for each at the bottom of the page.
        Dim rint_Latter As Integer = 0
        ' Flag_basic_Amt stays True unless a row qualifies for the basic-amount display. The
        ' footer Total row reads it to decide whether to reduce the head basic amount.
        Dim Flag_basic_Amt As Boolean = True
        Dim Page_Ht As Integer = 0
        ' Perc_Pht scales the page. It is 1 for a full sheet and 0.5 when Prop_Print_A4Cut_Sheet
        ' is set, so the invoice is laid out in half the paper.
        Dim Perc_Pht As Double = 1

        If Prop_Print_A4Cut_Sheet Then
            Perc_Pht = 0.5
        End If

        ' PaperSize.Height is in hundredths of an inch and includes the margins. The product is
        ' stored as an Integer with banker's rounding because Option Strict is off: a sheet 1169
        ' high in cut-sheet mode gives 584.5, stored as 584. Every footer position is measured
        ' upward from this value.
        Page_Ht = PrintObject.DefaultPageSettings.PaperSize.Height * Perc_Pht

        ' In landscape the half-size scale moves to the width instead. Page_Wd becomes half the
        ' margin width and Page_Ht is the full margin height. Example: a margin width of 1069
        ' gives 534.5, rounded to 534. A portrait cut sheet keeps the full width but uses half the
        ' height.
        If PType = True Then ' Landscape
            Page_Wd = e.MarginBounds.Width * Perc_Pht
            Page_Ht = e.MarginBounds.Height
        End If


        ' Verdana at size 8 is the base font for nearly every line. Head_Font_Name, Cur_Font_Size
        ' and Cur_Font_Style are changed only by the bill number font options further down.
        Dim Cur_Font_Name As String = "Verdana"
        Dim Head_Font_Name As String = Cur_Font_Name
        Dim Cur_Font_Size As Integer = 8
        Dim Cur_Font_Style As Boolean = False
        sHead_Left_Fmt.Alignment = StringAlignment.Near
        sHead_Left_Fmt.LineAlignment = StringAlignment.Center

        sHead_Right_Fmt.Alignment = StringAlignment.Far
        sHead_Right_Fmt.LineAlignment = StringAlignment.Center

        sHead_Center_Fmt.Alignment = StringAlignment.Center
        sHead_Center_Fmt.LineAlignment = StringAlignment.Center

        Dim Display_Font As Font
        Dim Display_Font2 As Font
        ' Everything from here on is guarded. Any exception, such as reading Dv_Head(0) when the
        ' head view is empty, goes to ShowErrorMsg, and the handler exits without drawing the rest
        ' of the page.
        Try
            ' These ten checks count the messages whose trimmed text is not empty. The same
            ' trimmed test guards each message in the footer, so the count matches the rows
            ' printed there. Example: messages 1, 2 and 5 filled give 3, which keeps 45 units free
            ' at Row_Ht 15.
            If Sales_Print_Ini.Message_1.Trim <> "" Then
                Rint_Latter = Rint_Latter + 1
            End If

            If Sales_Print_Ini.Message_2.Trim <> "" Then
                Rint_Latter = Rint_Latter + 1
            End If

            If Sales_Print_Ini.Message_3.Trim <> "" Then
                Rint_Latter = Rint_Latter + 1
            End If

            If Sales_Print_Ini.Message_4.Trim <> "" Then
                Rint_Latter = Rint_Latter + 1
            End If

            If Sales_Print_Ini.Message_5.Trim <> "" Then
                Rint_Latter = Rint_Latter + 1
            End If

            If Sales_Print_Ini.Message_6.Trim <> "" Then
                Rint_Latter = Rint_Latter + 1
            End If

            If Sales_Print_Ini.Message_7.Trim <> "" Then
                Rint_Latter = Rint_Latter + 1
            End If

            If Sales_Print_Ini.Message_8.Trim <> "" Then
                Rint_Latter = Rint_Latter + 1
            End If

            If Sales_Print_Ini.Message_9.Trim <> "" Then
                Rint_Latter = Rint_Latter + 1
            End If


            If Sales_Print_Ini.Message_10.Trim <> "" Then
                Rint_Latter = Rint_Latter + 1
            End If


            ' Fill_Printpage_White is called before anything else is drawn, so all later drawing
            ' lands on top of whatever it puts on the page.
            Fill_Printpage_White(sender, e)

            'Start ImageLogo
            Dim Logo_Img As System.Drawing.Image
            ' The logo file is loaded and disposed on every page. A stored width of 0 stretches
            ' the image from Image_Left to the right edge of Page_Wd, and a stored height of 0
            ' means 50. Example: Page_Wd 827 and Image_Left 20 with width 0 give a rectangle 807
            ' wide, and DrawImage scales the picture to fill it.
            If Sales_Print_Ini.Image <> String.Empty Then
                Logo_Img = System.Drawing.Image.FromFile(Sales_Print_Ini.Image)
                Rect_Print = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, CInt(IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Page_Wd - Sales_Print_Ini.Image_Left)), CInt(IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50)))
                e.Graphics.DrawImage(Logo_Img, Rect_Print)
                Logo_Img.Dispose()
            End If
            'End ImageLogo

            'Start CName 
            Fs = ""
            ' A CompName_Top of -999 hides the company name by blanking the text. The rectangle is
            ' still built at that top, and the address lines keep their own positions.
            Fs = Prop_CompName
            If Sales_Print_Ini.CompName_Top = -999 Then
                Fs = ""
            End If


            ' Each heading font is bold unless its Font_Bold setting is exactly 0. In that case a
            ' regular font of the same name and size is created instead.
            Display_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then
                Display_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            End If

            ' A width of 0 means the rest of the page from CompName_Left. The computed width is
            ' written back into Sales_Print_Ini, so from the next page on the stored value is no
            ' longer 0 and is used as it stands.
            If Sales_Print_Ini.CompName_Width = 0 Then
                Sales_Print_Ini.CompName_Width = Page_Wd - Sales_Print_Ini.CompName_Left
            End If
            Rect_Print_Cname = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)

            ' Only the first character of the alignment setting counts, compared in upper case. L
            ' aligns left, R aligns right, and anything else, including an empty setting, centres
            ' the text.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Left_Fmt)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Right_Fmt)
            Else
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Center_Fmt)
            End If

            Display_Font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then
                Display_Font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            End If

            'Start LineAddr1
            Fs = Prop_CompAddr
            If Sales_Print_Ini.CompAddr1_Width = 0 Then
                Sales_Print_Ini.CompAddr1_Width = Page_Wd - Sales_Print_Ini.CompAddr1_Left
            End If
            Rect_Print_Cname = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Left_Fmt)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Right_Fmt)
            Else
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Center_Fmt)
            End If

            ' The second address line is place, city and pin code, each trimmed, joined by single
            ' spaces. An empty part still leaves its separating space.
            Display_Font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then
                Display_Font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            End If
            'Start LineAddr2
            Fs = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim

            If Sales_Print_Ini.CompAddr2_Width = 0 Then
                Sales_Print_Ini.CompAddr2_Width = Page_Wd - Sales_Print_Ini.CompAddr2_Left
            End If
            Rect_Print_Cname = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Left_Fmt)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Right_Fmt)
            Else
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Center_Fmt)
            End If

            ' The email line, when present, goes directly under the second address line, one
            ' rectangle height lower. It always spans the full width, centred, whatever the
            ' CompAddr2 alignment says. Because it overwrites Rect_Print_Cname, the rows below
            ' start from the email line instead of the address.
            If Prop_CompEmail.Trim <> "" Then
                Fs = Prop_CompEmail.Trim
                Rect_Print_Cname = New Rectangle(X1, Rect_Print_Cname.Top + Rect_Print_Cname.Height, Page_Wd, Rect_Print_Cname.Height)
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Center_Fmt)
            End If
            'Start Company Information part

            X1 = 0
            ' Y1 takes the top, not the bottom, of the last company rectangle, and the TIN row is
            ' placed one Row_Ht lower. Example: a last rectangle with top 100 puts the TIN and
            ' phone row at 115.
            Y1 = Rect_Print_Cname.Y


            Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)

            'Start LineGstTIN
            Fs = "Tin : " & Prop_CompTin.Trim
            ' The TIN text is blanked when the company has no TIN or when VAT details are switched
            ' off. The row still takes its height, so the phone number and later rows do not move.
            If Prop_CompTin.Trim = "" Then Fs = ""
            If Not Prop_Print_Vat_Details Then Fs = "" 'TIN No

            Y1 = Y1 + Row_Ht
            Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
            e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Left_Fmt)

            'Start LinePhone
            Fs = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Fs = ""
            ' The phone number reuses the TIN row's rectangle with right alignment, so both share
            ' one line at opposite edges.
            e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Right_Fmt)
            'End Phone

            Y1 = Y1 + Row_Ht
            'Start Tax Invoice 
            Fs = "Tax Invoice"
            ' The duplicate marker needs both Prop_Duplicate and a Prop_Print_A4_Duplicate setting
            ' whose numeric value is 1. Val turns a non-numeric setting into 0, which leaves the
            ' plain title.
            If Prop_Duplicate And Val(Prop_Print_A4_Duplicate) = 1 Then Fs = Fs & " (Duplicate)"
            Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
            e.Graphics.DrawString(Fs, New Font(Cur_Font_Name, 10, FontStyle.Bold), Brushes.Black, Rect_Print_Cname, sHead_Center_Fmt)
            'End Tax Invoice

            Y1 = Y1 + Row_Ht

            ' For customers whose Cust_Sales_Type reads as 6 or 7, a three-line notice is printed
            ' under the title, and Y1 moves down after each of the first two lines. The move after
            ' the third line comes from the common step below, which gives other bills one blank
            ' row in that place instead.
            If Dv_Cust.Count > 0 Then
                If Val(Dv_Cust(0)!Cust_Sales_Type.ToString) = 6 Or Val(Dv_Cust(0)!Cust_Sales_Type.ToString) = 7 Then
                    'Start Export Line
                    Fs = "(SUPPLY MEANT FOR EXPORT/SUPPLY TO SEZ UNIT OR SEZ DEVELOPER FOR"
                    Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
                    e.Graphics.DrawString(Fs, New Font(Cur_Font_Name, 10, FontStyle.Regular), Brushes.Black, Rect_Print_Cname, sHead_Center_Fmt)
                    Y1 = Y1 + Row_Ht
                    Fs = "AUTHORISED OPERATIONS UNDER BOND OR LETTER OF UNDERTAKING"
                    Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
                    e.Graphics.DrawString(Fs, New Font(Cur_Font_Name, 10, FontStyle.Regular), Brushes.Black, Rect_Print_Cname, sHead_Center_Fmt)
                    Y1 = Y1 + Row_Ht
                    Fs = "WITHOUT PAYMENT OF IGST)"
                    Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
                    e.Graphics.DrawString(Fs, New Font(Cur_Font_Name, 10, FontStyle.Regular), Brushes.Black, Rect_Print_Cname, sHead_Center_Fmt)
                    'End Export Line
                End If
            End If
            Y1 = Y1 + Row_Ht

            ' A grey rule marks the top of the customer area. The left 60 percent of the next row
            ' is then filled black and labelled in white. The fill uses Pen_Line.Brush, so the
            ' pen's colour is set to black first.
            e.Graphics.DrawLine(Pens.Gray, X1, Y1, Page_Wd, Y1)
            Rct_Sline = New Rectangle(X1, Y1, Page_Wd * 0.6, Row_Ht)
            Pen_Line.DashStyle = Drawing2D.DashStyle.Solid
            Pen_Line.Color = Color.Black
            e.Graphics.FillRectangle(Pen_Line.Brush, Rct_Sline)
            Fs = "Customer Details"
            e.Graphics.DrawString(Fs, Display_Font, Brushes.White, Rct_Sline, sHead_Left_Fmt)

            Y1 = Y1 + Row_Ht + 3
            ' The customer block is the left 60 percent of the page, split into a 20 percent label
            ' column and an 80 percent value column. Widths are rounded to Integer: with Page_Wd
            ' 827 the block is 496 wide, the label 99 and the value 397.
            Rect_Cust_Name = New Rectangle(X1, Y1, Page_Wd * 0.6, Row_Ht)

            ' Rect_Head_Date walks down the label column and Rect_Cust_Name_Value walks down the
            ' value column, each moved by its own height per row. They must move in step: every
            ' label row drawn has a matching value row, otherwise labels and values drift apart.
            Rect_Head_Date = New Rectangle(Rect_Cust_Name.Left, Rect_Cust_Name.Top, Rect_Cust_Name.Width * 0.2, Rect_Cust_Name.Height)
            Fs = "Name"
            Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)
            ' Rect_Cust_Name_Value gets a real position only here, when a customer row exists.
            ' Without one it stays an empty rectangle, and later value rows are built from that.
            If Dv_Cust.Count > 0 Then

                Rect_Cust_Name_Value = New Rectangle(Rect_Head_Date.Left + Rect_Head_Date.Width, _
                                                    Rect_Head_Date.Top, Rect_Cust_Name.Width * 0.8, Rect_Head_Date.Height)

                Fs = Dv_Cust(0)!Cust_Name.ToString
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
            End If

            Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
            Fs = "Address"
            Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)

            ' The delivery address comes from Dv_Ship_Adress when ChkOffline returns False and
            ' that view has a row. In every other case the customer master address in Dv_Cust is
            ' used. Both branches print the same labels: Address, an optional second and third
            ' line, Place, City and Phone.
            If Not ChkOffline() And Dv_Ship_Adress.Count > 0 Then
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                                                        Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                    Fs = Dv_Ship_Adress(0)!CustShip_Address_1.ToString
                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
                End If

                If Dv_Ship_Adress.Count > 0 Then
                    If Dv_Ship_Adress(0)!CustShip_Address_2.ToString <> String.Empty Then

                        ' An empty label is drawn only to move Rect_Head_Date down one row. This
                        ' keeps the label column level with the extra address line in the value
                        ' column.
                        Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                        Fs = ""
                        Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)


                        Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                        Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                        Fs = Dv_Ship_Adress(0)!CustShip_Address_2.ToString
                        Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
                    End If

                    If Dv_Ship_Adress(0)!CustShip_Address_3.ToString <> String.Empty Then
                        Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                        Fs = ""
                        Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)

                        Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                        Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                        Fs = Dv_Ship_Adress(0)!CustShip_Address_3.ToString
                        Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
                    End If
                End If

                Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                Fs = "Place"
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                    Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                    Fs = Dv_Ship_Adress(0)!CustShip_Place.ToString
                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
                End If

                Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                Fs = "City"
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)
                If Dv_Ship_Adress.Count > 0 Then


                    Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                    Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                    Fs = Dv_Ship_Adress(0)!CustShip_City.ToString
                    ' The pin code is added after a comma only when it is present. Example: city X
                    ' and pin 123 print as X, 123; with no pin, just X.
                    If Dv_Ship_Adress(0)!CustShip_PinCode.ToString <> String.Empty Then
                        Fs = Fs & ", " & Dv_Ship_Adress(0)!CustShip_PinCode.ToString
                    End If

                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
                End If

                Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                Fs = "Phone"
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                    Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                    Fs = Dv_Ship_Adress(0)!CustShip_Mobile.ToString
                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
                End If
            Else
                If Dv_Cust.Count > 0 Then

                    Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                                                        Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                    Fs = Dv_Cust(0)!Cust_Address_1.ToString
                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
                End If

                If Dv_Cust.Count > 0 Then
                    If Dv_Cust(0)!Cust_Address_2.ToString <> String.Empty Then

                        Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                        Fs = ""
                        Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)


                        Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                        Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                        Fs = Dv_Cust(0)!Cust_Address_2.ToString
                        Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
                    End If

                    If Dv_Cust(0)!Cust_Address_3.ToString <> String.Empty Then
                        Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                        Fs = ""
                        Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)

                        Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                        Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                        Fs = Dv_Cust(0)!Cust_Address_3.ToString
                        Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
                    End If
                End If

                Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                Fs = "Place"
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)
                If Dv_Cust.Count > 0 Then
                    Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                    Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                    Fs = Dv_Cust(0)!Cust_Place.ToString
                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
                End If

                Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                Fs = "City"
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)
                If Dv_Cust.Count > 0 Then


                    Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                    Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                    Fs = Dv_Cust(0)!Cust_City.ToString
                    If Dv_Cust(0)!Cust_PinCode.ToString <> String.Empty Then
                        Fs = Fs & ", " & Dv_Cust(0)!Cust_PinCode.ToString
                    End If

                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
                End If

                Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                Fs = "Phone"
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)
                If Dv_Cust.Count > 0 Then
                    Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                    Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                    Fs = Dv_Cust(0)!Cust_Mobile.ToString
                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
                End If
            End If

            ' The TIN, bond, outstanding and due rows are added below the address rows only when
            ' their data is present. The customer block therefore grows or shrinks, and the item
            ' table starts below whichever rows were drawn.
            If Dv_Cust.Count > 0 Then
                If Dv_Cust(0)!Cust_Tin_Number.ToString <> String.Empty Then
                    Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                    Fs = "Tin"
                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)


                    Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                    Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                    Fs = Dv_Cust(0)!Cust_Tin_Number.ToString
                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
                End If

                ' The bond number and its validity period are shown only for sales type 6 or 7
                ' with a non-blank Cust_Bond_No. The number is drawn in a larger size 10 bold
                ' font. The period is Cust_Bond_From and Cust_Bond_To, each as dd/MM/yy, joined by
                ' a dash.
                If Trim(Dv_Cust(0)!Cust_Bond_No.ToString) <> "" And (Val(Dv_Cust(0)!Cust_Sales_Type.ToString) = 6 Or Val(Dv_Cust(0)!Cust_Sales_Type.ToString) = 7) Then
                    Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                    Fs = "LUT/Bond No "
                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)


                    Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                    Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                    Fs = Dv_Cust(0)!Cust_Bond_No.ToString
                    Display_Font = New Font(Cur_Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)



                    Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                    Fs = "Period "
                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)


                    Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                    Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                    Fs = Format(Dv_Cust(0)!Cust_Bond_From, "dd/MM/yy") & " - " & Format(Dv_Cust(0)!Cust_Bond_To, "dd/MM/yy")
                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
                End If

                ' Outstanding is shown only when the option is on, Dv_CustOut_Pend has a row and
                ' its out_Amt reads as non-zero. A zero amount prints no row at all rather than
                ' 0.00. The Due Pending row below follows the same rule with its own option and
                ' view.
                If Prop_Pending_Outstanding And Dv_CustOut_Pend.Count > 0 Then
                    If Val(Dv_CustOut_Pend(0)!out_Amt.ToString) <> 0 Then
                        Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                        Fs = "Outstanding "
                        Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)


                        Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                        Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                        Fs = Format(Val(Dv_CustOut_Pend(0)!out_Amt.ToString), Format_AmtWithPaise)
                        Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
                    End If
                End If


                If Prop_Pending_Due And Dv_CustDue_Pend.Count > 0 Then
                    If Val(Dv_CustDue_Pend(0)!due_Amt.ToString) <> 0 Then
                        Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                        Fs = "Due Pending "
                        Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Left_Fmt)


                        Rect_Cust_Name_Value = New Rectangle(Rect_Cust_Name_Value.Left, Rect_Cust_Name_Value.Top + Rect_Cust_Name_Value.Height, _
                        Rect_Cust_Name_Value.Width, Rect_Cust_Name_Value.Height)

                        Fs = Format(Val(Dv_CustDue_Pend(0)!due_Amt.ToString), Format_AmtWithPaise)
                        Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Cust_Name_Value, sHead_Left_Fmt)
                    End If
                End If
            End If

            ' The item table begins 3 units below the last label row of the customer block. The
            ' invoice block on the right is drawn in the same band but does not move Y1, so the
            ' customer block decides where the table starts.
            Y1 = Rect_Head_Date.Top + Rect_Head_Date.Height + 3

            ' The black Invoice Details band fills the rest of the row to the right of the
            ' customer band, at the same top, with its caption right-aligned in white.
            Rect_Print_Cname = New Rectangle(Rct_Sline.Left + Rct_Sline.Width, Rct_Sline.Top, Page_Wd - Rct_Sline.Width, Rct_Sline.Height)
            Pen_Line.DashStyle = Drawing2D.DashStyle.Solid
            Pen_Line.Color = Color.Black
            e.Graphics.FillRectangle(Pen_Line.Brush, Rect_Print_Cname)

            Fs = "Invoice Details"
            Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)

            e.Graphics.DrawString(Fs, Display_Font, Brushes.White, Rect_Print_Cname, sHead_Right_Fmt)

            'Start Invoice No and Date
            Rect_Cust_Name = New Rectangle(Rect_Cust_Name.Left + Rect_Cust_Name.Width, Rect_Cust_Name.Top, _
                                            Page_Wd - Rect_Cust_Name.Width, Rect_Cust_Name.Height)

            ' Rect_Cust_Name now spans the right 40 percent of the page; with Page_Wd 827 its left
            ' edge is 496 and its width 331. Inside it the label cell takes 55 percent and the
            ' value cell 45 percent, swapped to 45 and 55 in landscape cut-sheet mode. Both are
            ' right-aligned, so each label ends just left of its value.
            Rect_Head_Date = New Rectangle(Rect_Cust_Name.Left, Rect_Cust_Name.Top, Rect_Cust_Name.Width * 0.55, Rect_Cust_Name.Height)
            If PType And Prop_Print_A4Cut_Sheet Then
                Rect_Head_Date = New Rectangle(Rect_Cust_Name.Left, Rect_Cust_Name.Top, Rect_Cust_Name.Width * 0.45, Rect_Cust_Name.Height)
            End If
            Fs = "Date" : Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Right_Fmt)

            Rect_Head_Date_Value = New Rectangle(Rect_Head_Date.Left + Rect_Head_Date.Width, Rect_Head_Date.Top, Rect_Cust_Name.Width * 0.45, Rect_Head_Date.Height)
            If PType And Prop_Print_A4Cut_Sheet Then
                Rect_Head_Date_Value = New Rectangle(Rect_Head_Date.Left + Rect_Head_Date.Width, Rect_Head_Date.Top, Rect_Cust_Name.Width * 0.55, Rect_Head_Date.Height)
            End If
            ' Dv_Head must hold the bill's head row at index 0. The bill date is printed as
            ' dd/MM/yyyy.
            Fs = Format(Dv_Head(0)!Bill_Date, "dd/MM/yyyy") : Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date_Value, sHead_Right_Fmt)

            Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
            Fs = "Number" : Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Right_Fmt)

            Rect_Head_Date_Value = New Rectangle(Rect_Head_Date_Value.Left, Rect_Head_Date_Value.Top + Rect_Head_Date_Value.Height, Rect_Head_Date_Value.Width, Rect_Head_Date_Value.Height)
            ' The bill number defaults to Bill_Ref_No in bold size 8. The options below may
            ' replace its font or its text before it is drawn with Display_Font2.
            Fs = Dv_Head(0)!Bill_Ref_No.ToString : Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)

            'Print Option Font Size Change
            With Sales_Print_Ini
                Display_Font2 = Display_Font
                ' Each Print_Head_ entry is indexed by the Print, FontName, FontSize and FontBold
                ' members of Sales_Print_Ini. When the print flag is 1, its font replaces the
                ' default. An empty name falls back to Verdana, a size of 0 or less falls back to
                ' 8, and any non-zero bold value gives bold.
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    Head_Font_Name = .Print_Head_BillNo(.FontName)
                    If Head_Font_Name = String.Empty Then Head_Font_Name = Cur_Font_Name
                    Cur_Font_Size = Val(.Print_Head_BillNo(.FontSize))
                    If Cur_Font_Size <= 0 Then Cur_Font_Size = 8
                    Cur_Font_Style = Val(.Print_Head_BillNo(.FontBold)) <> 0
                    Dim Fnt_Style As FontStyle = FontStyle.Regular
                    If Cur_Font_Style Then Fnt_Style = FontStyle.Bold
                    Display_Font2 = New Font(Head_Font_Name, Cur_Font_Size, Fnt_Style)
                End If

                ' The counter option runs second, so when both options are on, its text and font
                ' win. It prints Ctr_Code and Bill_Ref_No, each trimmed, joined by a slash.
                ' Example: counter C1 and number 105 print as C1/105.
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    Fs = Trim(Dv_Head(0)!Ctr_Code.ToString) & "/" & Trim(Dv_Head(0)!Bill_Ref_No.ToString)
                    Head_Font_Name = .Print_Head_CtrBillNo(.FontName)
                    If Head_Font_Name = String.Empty Then Head_Font_Name = Cur_Font_Name
                    Cur_Font_Size = Val(.Print_Head_CtrBillNo(.FontSize))
                    If Cur_Font_Size <= 0 Then Cur_Font_Size = 8
                    Cur_Font_Style = Val(.Print_Head_CtrBillNo(.FontBold)) <> 0
                    Dim Fnt_Style As FontStyle = FontStyle.Regular
                    If Cur_Font_Style Then Fnt_Style = FontStyle.Bold
                    Display_Font2 = New Font(Head_Font_Name, Cur_Font_Size, Fnt_Style)
                End If

            End With
            'End Print Option Font Size Change

            Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
            ' Only this line uses Display_Font2. Display_Font was reset to regular size 8 just
            ' before, for the labels that follow.
            e.Graphics.DrawString(Fs, Display_Font2, Brushes.Black, Rect_Head_Date_Value, sHead_Right_Fmt)


            Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Rect_Head_Date.Top + Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
            Fs = "Amount" : Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Right_Fmt)

            Rect_Head_Date_Value = New Rectangle(Rect_Head_Date_Value.Left, Rect_Head_Date_Value.Top + Rect_Head_Date_Value.Height, Rect_Head_Date_Value.Width, Rect_Head_Date_Value.Height)
            ' The Amount row shows the head Bill_Net_Amt through Format_AmtWithPaise. It is the
            ' same figure printed as Net Amount and in words in the footer.
            Fs = Format(Val(Dv_Head(0)!Bill_Net_Amt.ToString), Format_AmtWithPaise) : Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date_Value, sHead_Right_Fmt)

            'Start Loyalty Points
            Dim Int_SaveRow As Integer = Y1
            Dim Int_Width As Integer = 0
            ' Loyalty figures appear when Prop_Print_A4_Loyalty is 1 and either loyalty view has a
            ' row. The label cell moves to the row whose bottom is Int_SaveRow.
            If Val(Prop_Print_A4_Loyalty) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Int_SaveRow - Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then

                    ' With the opening-value option, the row holds three label and value pairs
                    ' laid out right to left: Closing, Earned and Loy Open. Each cell is ((Page_Wd
                    ' * 0.8) - 80) / 6 wide. Example: Page_Wd 827 gives 581.6 / 6 = 96.9, stored
                    ' as 97, so the Closing label starts at 827 - 194 = 633 and its value at 730.
                    Int_Width = ((Page_Wd * 0.8) - 80) / 6
                    Rect_Head_Date = New Rectangle(Page_Wd - (Int_Width * 2), Int_SaveRow - Rect_Head_Date.Height, Int_Width, Rect_Head_Date.Height)

                    Fs = "Closing"
                Else
                    Fs = "Loy Points"
                End If
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Right_Fmt)


                Rect_Head_Date_Value = New Rectangle(Rect_Head_Date_Value.Left, Rect_Head_Date.Top, Rect_Head_Date_Value.Width, Rect_Head_Date_Value.Height)

                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    Rect_Head_Date_Value = New Rectangle(Rect_Head_Date.Left + Rect_Head_Date.Width, Rect_Head_Date.Top, Rect_Head_Date.Width, Rect_Head_Date_Value.Height)
                End If
                ' The head row is read only when Dv_Loyprg_Head holds a row; otherwise the value
                ' prints blank.
                Fs = String.Empty
                ' The head row's loyprg_points is the figure shown under Closing or Loy Points.
                ' Val returns a Double that is stored in the String Fs, which Option Strict Off
                ' allows. A value of 0 prints as blank.
                If Dv_Loyprg_Head.Count > 0 Then Fs = Val(Dv_Loyprg_Head(0)!loyprg_points)
                If Val(Fs) = 0 Then Fs = String.Empty
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date_Value, sHead_Right_Fmt)

                If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                    ' Moving left by two cell widths places each new label just before the
                    ' previous pair. Continuing the example, Earned starts at 439 with its value
                    ' at 536, and Loy Open starts at 245 with its value at 342.
                    Rect_Head_Date = New Rectangle(Rect_Head_Date.Left - (Rect_Head_Date.Width * 2), Rect_Head_Date.Top, Rect_Head_Date.Width, Rect_Head_Date.Height)
                    Fs = "Earned"
                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Right_Fmt)

                    Rect_Head_Date_Value = New Rectangle(Rect_Head_Date.Left + Rect_Head_Date.Width, Rect_Head_Date.Top, Rect_Head_Date.Width, Rect_Head_Date_Value.Height)
                    Fs = String.Empty
                    ' Earned comes from the first detail loyalty row. With no detail row it prints
                    ' blank.
                    If Dv_Loyprg_Dtl.Count > 0 Then
                        Fs = Val(Dv_Loyprg_Dtl(0)!loyprg_points)
                    End If
                    If Val(Fs) = 0 Then Fs = String.Empty
                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date_Value, sHead_Right_Fmt)

                    Rect_Head_Date = New Rectangle(Rect_Head_Date.Left - (Rect_Head_Date.Width * 2), Rect_Head_Date.Top, Rect_Head_Date.Width, Rect_Head_Date.Height)
                    Fs = "Loy Open"
                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Right_Fmt)

                    Rect_Head_Date_Value = New Rectangle(Rect_Head_Date.Left + Rect_Head_Date.Width, Rect_Head_Date.Top, Rect_Head_Date_Value.Width, Rect_Head_Date_Value.Height)

                    Fs = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then
                        Fs = Val(Dv_Loyprg_Head(0)!loyprg_points)
                    End If


                    ' The opening balance is worked out as head points minus detail points, and
                    ' only when the head value is non-zero and a detail row exists. Example:
                    ' closing 250 and earned 40 print an opening of 210. With no detail row the
                    ' opening equals the closing value.
                    If Dv_Loyprg_Dtl.Count > 0 And Not Val(Fs) = 0 Then
                        Fs = Val(Fs) - Val(Dv_Loyprg_Dtl(0)!loyprg_points)
                    End If

                    If Val(Fs) = 0 Then Fs = String.Empty
                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date_Value, sHead_Right_Fmt)

                    ' After the three-pair layout, the label and value cells go back to the
                    ' invoice block's 55/45 columns (45/55 in landscape cut-sheet mode) at the
                    ' loyalty row's top. The salesman row above then lines up with Date, Number
                    ' and Amount.
                    Rect_Head_Date = New Rectangle(Rect_Cust_Name.Left, Rect_Head_Date.Top, Rect_Cust_Name.Width * 0.55, Rect_Cust_Name.Height)
                    Rect_Head_Date_Value = New Rectangle(Rect_Head_Date.Left + Rect_Head_Date.Width, Rect_Head_Date.Top, CInt(Rect_Cust_Name.Width * 0.45), Rect_Head_Date.Height)
                    Rect_Head_Date = New Rectangle(Rect_Cust_Name.Left, Rect_Head_Date.Top, Rect_Cust_Name.Width * 0.55, Rect_Cust_Name.Height)
                    If PType And Prop_Print_A4Cut_Sheet Then
                        Rect_Head_Date = New Rectangle(Rect_Cust_Name.Left, Rect_Head_Date.Top, CInt(Rect_Cust_Name.Width * 0.45), Rect_Cust_Name.Height)
                    End If
                    Rect_Head_Date_Value = New Rectangle(Rect_Head_Date.Left + Rect_Head_Date.Width, Rect_Head_Date.Top, CInt(Rect_Cust_Name.Width * 0.45), Rect_Head_Date.Height)
                    If PType And Prop_Print_A4Cut_Sheet Then
                        Rect_Head_Date_Value = New Rectangle(Rect_Head_Date.Left + Rect_Head_Date.Width, Rect_Head_Date.Top, CInt(Rect_Cust_Name.Width * 0.55), Rect_Head_Date.Height)
                    End If
                End If
                ' Int_SaveRow moves up to the loyalty row, so a salesman row goes one row higher.
                ' Example: a table top of 300 with Row_Ht 15 puts loyalty at 285 and salesman at
                ' 270.
                Int_SaveRow = Rect_Head_Date.Top
            End If
            'End Loyalty Points

            If Val(Prop_Print_A4_SalesMan) = 1 And Dv_SalesMan_Head.Count > 0 Then
                Rect_Head_Date = New Rectangle(Rect_Head_Date.Left, Int_SaveRow - Rect_Head_Date.Height, Rect_Head_Date.Width, Rect_Head_Date.Height)
                Fs = "Salesman"
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date, sHead_Right_Fmt)

                Rect_Head_Date_Value = New Rectangle(Rect_Head_Date_Value.Left, Rect_Head_Date.Top, _
                Rect_Head_Date_Value.Width, Rect_Head_Date_Value.Height)

                Fs = ""
                ' The salesman code from the head view is looked up in Dv_SalesMan_Mast.
                ' DataView.Find searches the view's sort key and returns -1 when nothing matches,
                ' in which case the value is left blank. SalesMan_Id is what gets printed.
                Indx = Dv_SalesMan_Mast.Find(Val(Dv_SalesMan_Head(0)("SalesMan_Code").ToString))
                If Not Indx < 0 Then
                    Fs = Dv_SalesMan_Mast(Indx)("SalesMan_Id").ToString
                End If
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date_Value, sHead_Right_Fmt)
                Int_SaveRow = Rect_Head_Date.Top
            End If
            'End SalesMan Name

            'Start  Columns and top line
            Dim ColN_Sno As Double = 0, ColN_Rate As Double = 0, ColN_Qty As Double = 0, ColN_MRP As Double = 0
            Dim ColN_BasicAmt As Double = 0, ColN_CesAmt As Double = 0, ColN_Amount As Double = 0
            ' These fractions of Page_Wd size the columns, but the names do not match the headings
            ' they feed. ColN_Sno sizes Description, ColN_MRP the Rate column, ColN_Rate the MRP
            ' column, ColN_Qty the DisAmt column, ColN_Amount Basic Amt, ColN_CesAmt Vat% and
            ' ColN_BasicAmt Amount. Sno, Code, Qty and Vat Amt use fixed fractions.
            ColN_Sno = 0.12 : ColN_MRP = 0.09 : ColN_Rate = 0.07 : ColN_Qty = 0.07 : ColN_Amount = 0.09 : ColN_CesAmt = 0.07 : ColN_BasicAmt = 0.11

            If PType And Prop_Print_A4Cut_Sheet Then
                ColN_Sno = 0.07 : ColN_MRP = 0.1 : ColN_Rate = 0.1 : ColN_Qty = 0.09 : ColN_Amount = 0.09 : ColN_CesAmt = 0.09 : ColN_BasicAmt = 0.14
            End If

            ' Description gets the ColN_Qty share on top of its own. In portrait that gives 0.12 +
            ' 0.07 = 0.19, and all eleven columns add up to 0.98 of the width.
            ColN_Sno = ColN_Sno + ColN_Qty

            ' A column that is switched off hands its share to Description and drops to zero
            ' width, so the row width stays the same. Example: with no item discount on the bill,
            ' Description becomes 0.26 and DisAmt 0. If MRP printing is also off, Description
            ' becomes 0.33.
            If Val(Dv_Head(0)!Bill_Item_Disc_Amt.ToString) = 0 Then
                ColN_Sno = ColN_Sno + ColN_Qty : ColN_Qty = 0
            End If
            If Val(Config_Var_Print_MRP_Bill_Value) = 0 Then
                ColN_Sno = ColN_Sno + ColN_Rate : ColN_Rate = 0
            End If

            ' The header row is a chain of rectangles, each starting at the previous one's right
            ' edge. Rect_Head_OfrDisc always has zero width and only passes the position on to
            ' DisAmt.
            e.Graphics.DrawLine(Pens.Gray, X1, Y1, Page_Wd, Y1)
            Rect_Sno = New Rectangle(X1, Y1 + 2, Page_Wd * 0.05, Row_Ht)
            Rect_Head_Sno = New Rectangle(Rect_Sno.Left + Rect_Sno.Width, Rect_Sno.Top, Page_Wd * 0.08, Row_Ht)
            Rec_Print_Name = New Rectangle(Rect_Head_Sno.Left + Rect_Head_Sno.Width, Rect_Head_Sno.Top, Page_Wd * ColN_Sno, Row_Ht)
            Rect_Head_Qty = New Rectangle(Rec_Print_Name.Left + Rec_Print_Name.Width, Rec_Print_Name.Top, Page_Wd * 0.08, Row_Ht)
            Rect_Head_Rate = New Rectangle(Rect_Head_Qty.Left + Rect_Head_Qty.Width, Rect_Head_Qty.Top, Page_Wd * ColN_MRP, Row_Ht)
            Rect_Head_Disc = New Rectangle(Rect_Head_Rate.Left + Rect_Head_Rate.Width, Rect_Head_Rate.Top, Page_Wd * ColN_Rate, Row_Ht)
            Rect_Head_OfrDisc = New Rectangle(Rect_Head_Disc.Left + Rect_Head_Disc.Width, Rect_Head_Disc.Top, Page_Wd * 0, Row_Ht)
            Rect_Head_DisAmt = New Rectangle(Rect_Head_OfrDisc.Left + Rect_Head_OfrDisc.Width, Rect_Head_OfrDisc.Top, Page_Wd * ColN_Qty, Row_Ht)
            Rect_Head_Basic = New Rectangle(Rect_Head_DisAmt.Left + Rect_Head_DisAmt.Width, Rect_Head_DisAmt.Top, Page_Wd * ColN_Amount, Row_Ht)
            Rect_Head_Vat = New Rectangle(Rect_Head_Basic.Left + Rect_Head_Basic.Width, Rect_Head_Basic.Top, Page_Wd * ColN_CesAmt, Row_Ht)
            Rect_Head_VatAmt = New Rectangle(Rect_Head_Vat.Left + Rect_Head_Vat.Width, Rect_Head_Vat.Top, Page_Wd * 0.08, Row_Ht)
            Rect_Head_Amount = New Rectangle(Rect_Head_VatAmt.Left + Rect_Head_VatAmt.Width, Rect_Head_VatAmt.Top, Page_Wd * ColN_BasicAmt, Row_Ht)


            Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", Display_Font, Brushes.Black, Rect_Sno, sHead_Left_Fmt)
            e.Graphics.DrawString("Code", Display_Font, Brushes.Black, Rect_Head_Sno, sHead_Left_Fmt)
            e.Graphics.DrawString("Description", Display_Font, Brushes.Black, Rec_Print_Name, sHead_Left_Fmt)
            e.Graphics.DrawString("Qty", Display_Font, Brushes.Black, Rect_Head_Qty, sHead_Center_Fmt)
            e.Graphics.DrawString("Rate", Display_Font, Brushes.Black, Rect_Head_Rate, sHead_Right_Fmt)
            ' The Rate, Basic Amt, Vat%, Vat Amt and Amount headings always print. MRP and DisAmt
            ' print only when the same tests that gave their columns width switch them on.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", Display_Font, Brushes.Black, Rect_Head_Disc, sHead_Right_Fmt)
            End If
            If Val(Dv_Head(0)!Bill_Item_Disc_Amt.ToString) <> 0 Then
                e.Graphics.DrawString("DisAmt", Display_Font, Brushes.Black, Rect_Head_DisAmt, sHead_Right_Fmt)
            End If
            e.Graphics.DrawString("Basic Amt", Display_Font, Brushes.Black, Rect_Head_Basic, sHead_Right_Fmt)
            e.Graphics.DrawString("Vat%", Display_Font, Brushes.Black, Rect_Head_Vat, sHead_Right_Fmt)
            e.Graphics.DrawString("Vat Amt", Display_Font, Brushes.Black, Rect_Head_VatAmt, sHead_Right_Fmt)
            e.Graphics.DrawString("Amount", Display_Font, Brushes.Black, Rect_Head_Amount, sHead_Right_Fmt)
            'End Columns

            'Start Top Line
            Y1 = Y1 + (Row_Ht + 2)
            e.Graphics.DrawLine(Pens.Gray, X1, Y1, Page_Wd, Y1)
            'End Top line

            Bsno = More_Page_Sno

            ' Bill totals are read once from the head row. Some names differ from their sources:
            ' Ind_NetMemo_Disc holds Bill_Net_Amt, Ind_SrvChrg_Amt holds Bill_Item_Disc2_Amt, and
            ' Ind_Cess_Per holds Bill_OthCess_Amt, which the tax summary only tests for zero.
            Ind_Basic_Amt = Val(Dv_Head(0)!Bill_Basic_Amt.ToString)
            Ind_NetMemo_Disc = Val(Dv_Head(0)!Bill_Net_Amt.ToString)
            Ind_Vat_Amt = Val(Dv_Head(0)!Bill_Vat_Amt.ToString)
            Ind_OfferDisc_Amt = Val(Dv_Head(0)!Bill_Item_Disc_Amt.ToString)
            Ind_NetMemo_Disc_Per = Val(Dv_Head(0)!Bill_Cash_Disc1_Perc.ToString)
            Ind_CashDisc_Amt = Val(Dv_Head(0)!Bill_Cash_Disc1_Amt.ToString)
            Ind_SrvChrg_Amt = Val(Dv_Head(0)!Bill_Item_Disc2_Amt.ToString)
            Ind_Add_Cess1 = Val(Dv_Head(0)!Bill_Cash_Disc2_Perc.ToString)
            Ind_CashDisc2_Amt = Val(Dv_Head(0)!Bill_Cash_Disc2_Amt.ToString)
            Ind_Exchg_Amt = Val(Dv_Head(0)!Bill_Exchange_amt.ToString)
            Ind_PaymSrvChrg_Amt = Val(Dv_Head(0)!Bill_Paym_SrvChrg_Amt.ToString)
            Ind_TCS_Amt = Val(Dv_Head(0)!Bill_TCS_Amt.ToString)
            Ind_Packing_Amt = Val(Dv_Head(0)!Bill_Packing_Amt.ToString)
            Ind_Freight_Amt = Val(Dv_Head(0)!Bill_Freight_Amt.ToString)
            Ind_Cess_Amt = Val(Dv_Head(0)!Bill_Cess_Amt.ToString)
            Ind_Add_Cess_Amt = Val(Dv_Head(0)!Bill_AddlCess_Amt.ToString)
            Ind_Cess_Per = Val(Dv_Head(0)!Bill_OthCess_Amt.ToString)
            Ind_Roundoff = Val(Dv_Head(0)!Bill_Round_Off_Amt.ToString)
            Ind_LoyDisc_Amt = Val(Dv_Head(0)!Bill_Redeem_Dis_amt.ToString)
            Tot_Cash_Tender_Amt = Val(Dv_Head(0)!Bill_Paym_Cash_Tender.ToString)
            Tot_Cash_Return_Amt = Val(Dv_Head(0)!Bill_Paym_Cash_Return.ToString)
            Tot_Qty = Val(Dv_Head(0)!Bill_Total_Qty.ToString)
            Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)

            ' Row_Ht is set to 15 again before the rows. The page-break arithmetic below assumes
            ' the same value as the header.
            Row_Ht = 15

            Flag_basic_Amt = True
            ' Det_Font is a bold copy of the row font, used for the variant, note, serial and
            ' batch sub-lines. It is disposed on both ways out of the loop: at a page break and
            ' after the last row.
            Dim Det_Font As New Font(Display_Font.Name, Display_Font.Size, FontStyle.Bold)
            ' Bsno starts from More_Page_Sno, so numbering runs on across pages. The loop starts
            ' at More_Page_CurRow. Both are class-level and carry state between calls of this
            ' handler.
            ' ColN_SP first takes the rows printed on earlier pages, so the footer total quantity
            ' keeps their decimals.
            ColN_SP = Math.Max(ColN_SP, Bill_Item_Decimals(More_Page_CurRow))
            For Cnt = More_Page_CurRow To Dv_Dtl.Count - 1

                ' Rows with a non-zero Bill_Void_Qty are skipped entirely. They take no serial
                ' number and no space, and they do not count toward the page break.
                If Not Val(Dv_Dtl(Cnt)!Bill_Void_Qty.ToString) <> 0 Then
                    Bcde = Val(Dv_Dtl(Cnt)!Bill_Item_Code.ToString)
                    Qty = Val(Dv_Dtl(Cnt)!Bill_Qty.ToString)
                    Free = Val(Dv_Dtl(Cnt)!Bill_Free_Qty.ToString)
                    Rate = Val(Dv_Dtl(Cnt)!Bill_Selling.ToString)

                    Itm_Basic_Amt = Val(Dv_Dtl(Cnt)!Bill_Basic_Amt.ToString)
                    Itm_Bill_Amt = Val(Dv_Dtl(Cnt)!Bill_Net_Amt.ToString)
                    Disc = Val(Dv_Dtl(Cnt)!Bill_Item_Disc_Perc.ToString)
                    Itm_Disc_Amt = Val(Dv_Dtl(Cnt)!Bill_Item_Disc_Amt.ToString)
                    Itm_Disc2_Amt = Val(Dv_Dtl(Cnt)!Bill_Item_Disc2_Amt.ToString)
                    Itm_Exchg_Amt = Val(Dv_Dtl(Cnt)!Bill_Exchange_amt.ToString)
                    Itm_Vat_Per = Val(Dv_Dtl(Cnt)!Bill_Vat_Perc.ToString)
                    Itm_Vat_Amt = Val(Dv_Dtl(Cnt)!Bill_Vat_Amt.ToString)
                    Itm_Cess_Amt = Val(Dv_Dtl(Cnt)!Bill_Cess_Amt.ToString)
                    Itm_Cess_Rate = Val(Dv_Dtl(Cnt)!Bill_Cess_Rate.ToString)
                    ' Ind_Net_Amt is the row's net amount less its VAT, and it is what the Basic
                    ' Amt column shows. Example: net 118 and VAT 18 print 100.
                    Ind_Net_Amt = Val(Dv_Dtl(Cnt)!Bill_Net_Amt.ToString) - Val(Dv_Dtl(Cnt)!Bill_Vat_Amt.ToString)

                    Indx = Dv_Item.Find(Bcde)

                    ' An item missing from Dv_Item (Find returns -1) takes unit code 0; the lookup at
                    ' the item name below allows for it too.
                    Item_Uom = If(Indx < 0, 0, CInt(Val(Dv_Item(Indx)("item_uom").ToString)))
                    ' The unit's uom_Id, trimmed and cut to three characters, is printed beside
                    ' the quantity. When the unit is not found the text stays empty and nothing is
                    ' drawn there.
                    Uom_Indx = Dv_Uom.Find(Item_Uom)
                    It_MRP_Amt = ""
                    If Uom_Indx >= 0 Then
                        It_MRP_Amt = Mid(Trim(Dv_Uom(Uom_Indx)!uom_Id.ToString), 1, 3)
                    End If

                    ' Indx now refers to Dv_Batch, found by the row's batch code. The MRP column
                    ' uses the row's own Bill_MRP, not a batch value.
                    Indx = Dv_Batch.Find(Val(Dv_Dtl(Cnt)!Bill_Batch_Code.ToString))
                    Bcode_MRP = Val(Dv_Dtl(Cnt)!Bill_MRP.ToString)

                    ' Only rows whose Bill_Formula_Id is not 13 switch to showing the basic
                    ' amount. Clearing Flag_basic_Amt makes the footer Total apply the same
                    ' subtraction to the bill totals. The flag is reset on every call; the footer
                    ' clears it again from all rows of the bill.
                    If Prop_Print_A4_BasicAmt = 1 And Not Val(Dv_Dtl(Cnt)!Bill_Formula_Id.ToString) = 13 Then
                        Flag_basic_Amt = False
                        ' The adjusted amount takes both item discounts, VAT, cess and the
                        ' cess-rate figure off the basic amount. Example: basic 120, discount 10,
                        ' second discount 0, VAT 15, cess 2 and cess rate 1 give 92.
                        Itm_Basic_Amt = Itm_Basic_Amt - Itm_Disc_Amt - Itm_Disc2_Amt - Itm_Vat_Amt - Itm_Cess_Amt - Itm_Cess_Rate
                    End If

                    ' All batch and variant texts are cleared for every row, so a row without a
                    ' batch or variant never shows the previous row's details.
                    It_Batch_No = ""
                    It_Batch_Exp = ""
                    It_Var_ID = ""
                    Indv_Det = ""
                    It_Design_Name = ""
                    It_Var_Design_No = ""
                    It_Size_Name = ""
                    It_Colour_Name = ""

                    If Not Indx < 0 Then
                        It_Batch_No = Trim(Dv_Batch(Indx)!Batch_Batch_No.ToString & "")
                        ' An expiry is kept only when its year is after 2000. It_Batch_Exp is
                        ' overwritten with the item id whenever the item is found further down. So
                        ' the Code column shows the item id, and the expiry appears there only for
                        ' items missing from Dv_Item.
                        If Year(Dv_Batch(Indx)!Batch_Exp_Dt) > 2000 Then
                            It_Batch_Exp = Format(Dv_Batch(Indx)!Batch_Exp_Dt, "MM/yyyy")
                        End If
                        ' Indx is reused for the variant lookup, by the batch's variant code, so
                        ' the item has to be found again afterwards.
                        Indx = Dv_Variant.Find(Val(Dv_Batch(Indx)!Batch_Variant_Code.ToString))
                        It_Var_ID = ""
                        Indv_Det = ""
                        It_Design_Name = ""
                        It_Var_Design_No = ""
                        It_Size_Name = ""
                        It_Colour_Name = ""
                        If Not Indx < 0 Then
                            It_Var_ID = Dv_Variant(Indx)!Var_ID.ToString & ""
                            It_Design_Name = Dv_Variant(Indx)!Style_Name.ToString & ""
                            It_Var_Design_No = Dv_Variant(Indx)!Var_Design_Code.ToString & ""
                            It_Size_Name = Dv_Variant(Indx)!Size_Name.ToString & ""
                            It_Colour_Name = Dv_Variant(Indx)!Colour_Name.ToString & ""
                            ' The variant line joins design name, design code, size and colour
                            ' with commas, skipping empty parts. Example: style A, no design code,
                            ' size M and colour Red give A,M,Red.
                            If It_Design_Name <> "" Then
                                If Indv_Det <> "" Then Indv_Det = Indv_Det & ","
                                Indv_Det = Indv_Det & It_Design_Name
                            End If

                            If It_Var_Design_No <> "" Then
                                If Indv_Det <> "" Then Indv_Det = Indv_Det & ","
                                Indv_Det = Indv_Det & It_Var_Design_No
                            End If
                            If It_Size_Name <> "" Then
                                If Indv_Det <> "" Then Indv_Det = Indv_Det & ","
                                Indv_Det = Indv_Det & It_Size_Name
                            End If
                            If It_Colour_Name <> "" Then
                                If Indv_Det <> "" Then Indv_Det = Indv_Det & ","
                                Indv_Det = Indv_Det & It_Colour_Name
                            End If
                        End If
                    End If
                    Indx = Dv_Item.Find(Bcde)
                    ' The bill row's item name, upper-cased, is the fallback. When the item is in
                    ' Dv_Item, its master name replaces it.
                    DispName = Trim(Dv_Dtl(Cnt)!Bill_Item_Name.ToString).ToUpper

                    It_Code = ""
                    Item_Decimal = 0
                    Item_Short_Name = String.Empty
                    If Not Indx < 0 Then
                        DispName = Trim(Dv_Item(Indx)!item_name.ToString).ToUpper
                        It_Batch_Exp = Trim(Dv_Item(Indx)!item_id.ToString).ToUpper
                        It_Code = Trim(Dv_Item(Indx)!Item_Gst_HSN.ToString).ToUpper
                        Item_Decimal = Val(Dv_Item(Indx)!item_decimal.ToString & "")
                        ' The regional short name is used instead of the English name only when
                        ' the item id is not "0", a regional language is configured and the short
                        ' name is not blank. Prop_Regional_Langauge serves as the font family name
                        ' when the short name is drawn.
                        If Trim(Dv_Item(Indx)!Item_ID.ToString) <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(Indx)!item_lngShort_Name.ToString) <> "" Then
                            Item_Short_Name = Trim(Dv_Item(Indx)!item_lngShort_Name.ToString)
                        End If
                    End If

                    ' Serial details are matched by the row's Bill_Sno. Each of the four texts
                    ' becomes its own sub-line when it is not empty.
                    Indx = Dv_Serial.Find(Val(Dv_Dtl(Cnt)!Bill_Sno.ToString))
                    Ser_ImeiNo = "" : Ser_BatteryNo = "" : Ser_ChargerNo = "" : Ser_SerialNo = ""
                    If Not Indx < 0 Then
                        Ser_ImeiNo = Dv_Serial(Indx)!Ser_Imei_No.ToString & ""
                        Ser_BatteryNo = Dv_Serial(Indx)!Ser_Battery_No.ToString & ""
                        Ser_ChargerNo = Dv_Serial(Indx)!Ser_Charger_No.ToString & ""
                        Ser_SerialNo = Dv_Serial(Indx)!Ser_Serial_No.ToString & ""
                    End If

                    ' A variant id, when present, is put in front of the display name with a
                    ' space.
                    If It_Var_ID <> "" Then DispName = It_Var_ID & " " & DispName

                    Indx = Dv_Dtl_Note.Find(Val(Dv_Dtl(Cnt)!Bill_Sno.ToString))
                    Note_Str = ""
                    Note_Count = 0
                    If Not Indx < 0 Then
                        Note_Str = Trim(Dv_Dtl_Note(Indx)!Bill_Note.ToString & "")
                        ' The note's extra height is (lines - 1) * Row_Ht. The note is trimmed
                        ' first, so a trailing line break adds nothing. Example: three lines give
                        ' 2 * 15 = 30 on top of the note's own row.
                        Note_Count = Split(Note_Str, vbNewLine, -1, CompareMethod.Binary).Count
                        Note_Count = Note_Count - 1
                        If Note_Count < 0 Then Note_Count = 0
                        Note_Count = Note_Count * Row_Ht
                    End If
                    ' Bsno is raised before the page check. On a break, More_Page_Sno is stored as
                    ' Bsno - 1, so the same row gets the same number when it prints on the next
                    ' page.
                    Bsno += 1

                    ' The quantity format has as many fixed decimals as the item's item_decimal.
                    ' Example: 2.5 with 3 decimals prints 2.500.
                    PS1 = Format(Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0"c, Item_Decimal)))

                    ' A row with zero quantity but some free quantity shows the free quantity
                    ' instead, and later prints FREE in the Rate column.
                    If Val(Qty) = 0 And Not Val(Free) = 0 Then
                        PS1 = Format(Free, IIf(Item_Decimal = 0, "#0", "#0." & New String("0"c, Item_Decimal)))
                    End If

                    ' ColN_SP keeps the largest item decimal seen, so the footer total quantity
                    ' uses the widest precision.
                    If Item_Decimal > ColN_SP Then
                        ColN_SP = Item_Decimal
                    End If


                    ' The next row starts 2 units below Rec_Print_Name. By now that is the last
                    ' sub-line of the previous row, or the header cell for the first row, so rows
                    ' stack under however many sub-lines came before.
                    Y1 = Rec_Print_Name.Top + Rec_Print_Name.Height + 2
                    Dim Extra_Rows As Integer = Count_Filled(Indv_Det, Note_Str, Ser_ImeiNo, Ser_BatteryNo, Ser_ChargerNo, Ser_SerialNo, It_Batch_No)

                    ' Page-break test. The item area ends 12 + Rint_Latter rows above Page_Ht,
                    ' leaving room for the footer line, the totals block and one row per non-empty
                    ' message. Example: Page_Ht 1169, Row_Ht 15, three messages: 1169 - 15*15 =
                    ' 944, so a row starting at 944 or lower moves to the next page. The item's
                    ' first row, its variant, note, IMEI, battery, charger, serial and batch
                    ' sub-lines (Extra_Rows) and the note's extra height are added to Y1.
                    If Not (Y1 + Note_Count + (Extra_Rows * Row_Ht)) < (Page_Ht - (Row_Ht * (12 + Rint_Latter))) Then

                        ' At a break the footer separator is still drawn where the totals would
                        ' start. Continue ... is right-aligned two rows above the page bottom.
                        ' Example: Page_Ht 1169 with three messages puts the line at 1169 - 15 *
                        ' 14 = 959 and the text row at 1139.
                        e.Graphics.DrawLine(Pens.Gray, X1, Page_Ht - (Row_Ht * (11 + Rint_Latter)), Page_Wd, Page_Ht - (Row_Ht * (11 + Rint_Latter)))
                        Y1 = Page_Ht - (Row_Ht * 2)
                        Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
                        Fs = "Continue ..."
                        e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Right_Fmt)

                        e.HasMorePages = True
                        ' More_Page_CurRow points at the row that did not fit, so the next call
                        ' redraws the header and begins with that row.
                        More_Page_CurRow = Cnt
                        More_Page_Sno = Bsno - 1
                        Det_Font.Dispose()
                        ' Returning here skips the bill note, the tax summary and the totals.
                        ' Those print only on the page where the last row fits.
                        Return
                    End If



                    ' The cell chain is rebuilt at this row's Y1 with the same widths as the
                    ' header, so each value stays under its heading.
                    Rect_Sno = New Rectangle(X1, Y1 + 2, Page_Wd * 0.05, Row_Ht)
                    Rect_Head_Sno = New Rectangle(Rect_Sno.Left + Rect_Sno.Width, Rect_Sno.Top, Page_Wd * 0.08, Row_Ht)
                    Rec_Print_Name = New Rectangle(Rect_Head_Sno.Left + Rect_Head_Sno.Width, Rect_Head_Sno.Top, Page_Wd * ColN_Sno, Row_Ht)
                    Rect_Head_Qty = New Rectangle(Rec_Print_Name.Left + Rec_Print_Name.Width, Rec_Print_Name.Top, Page_Wd * 0.08, Row_Ht)
                    Rect_Head_Rate = New Rectangle(Rect_Head_Qty.Left + Rect_Head_Qty.Width, Rect_Head_Qty.Top, Page_Wd * ColN_MRP, Row_Ht)
                    Rect_Head_Disc = New Rectangle(Rect_Head_Rate.Left + Rect_Head_Rate.Width, Rect_Head_Rate.Top, Page_Wd * ColN_Rate, Row_Ht)
                    Rect_Head_OfrDisc = New Rectangle(Rect_Head_Disc.Left + Rect_Head_Disc.Width, Rect_Head_Disc.Top, Page_Wd * 0, Row_Ht)
                    Rect_Head_DisAmt = New Rectangle(Rect_Head_OfrDisc.Left + Rect_Head_OfrDisc.Width, Rect_Head_OfrDisc.Top, Page_Wd * ColN_Qty, Row_Ht)
                    Rect_Head_Basic = New Rectangle(Rect_Head_DisAmt.Left + Rect_Head_DisAmt.Width, Rect_Head_DisAmt.Top, Page_Wd * ColN_Amount, Row_Ht)
                    Rect_Head_Vat = New Rectangle(Rect_Head_Basic.Left + Rect_Head_Basic.Width, Rect_Head_Basic.Top, Page_Wd * ColN_CesAmt, Row_Ht)
                    Rect_Head_VatAmt = New Rectangle(Rect_Head_Vat.Left + Rect_Head_Vat.Width, Rect_Head_Vat.Top, Page_Wd * 0.08, Row_Ht)
                    Rect_Head_Amount = New Rectangle(Rect_Head_VatAmt.Left + Rect_Head_VatAmt.Width, Rect_Head_VatAmt.Top, Page_Wd * ColN_BasicAmt, Row_Ht)

                    e.Graphics.DrawString(CStr(Bsno), Display_Font, Brushes.Black, Rect_Sno, sHead_Left_Fmt)

                    If It_Batch_Exp <> "" Then
                        e.Graphics.DrawString(It_Batch_Exp, Display_Font, Brushes.Black, Rect_Head_Sno, sHead_Left_Fmt)
                    End If

                    If Item_Short_Name <> "" Then
                        ' The regional font uses Prop_Regional_Langauge as its family,
                        ' Language_Font_Size from the settings and the row font's style.
                        Draw_With_Temp_Font(e.Graphics, Item_Short_Name, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Display_Font.Style), Brushes.Black, Rec_Print_Name, sHead_Left_Fmt)
                    Else
                        e.Graphics.DrawString(DispName, Display_Font, Brushes.Black, Rec_Print_Name, sHead_Left_Fmt)
                    End If

                    e.Graphics.DrawString(PS1, Display_Font, Brushes.Black, Rect_Head_Qty, sHead_Center_Fmt)

                    ' The unit cell starts a third of the Qty cell's width left of its right edge
                    ' and is half that width, so it reaches into the Rate column. Example: a Qty
                    ' cell 66 wide ending at 400 gives a cell from 378 to 411.
                    Rect_TaxDesc = New Rectangle(CInt(Rect_Head_Qty.Right - (Rect_Head_Qty.Width / 3)), Rect_Head_Qty.Top, CInt(Rect_Head_Qty.Width / 2), Row_Ht)
                    If It_MRP_Amt <> "" Then
                        e.Graphics.DrawString(" " & It_MRP_Amt, Display_Font, Brushes.Black, Rect_TaxDesc, sHead_Right_Fmt)
                    End If

                    ' The MRP value goes into Rect_Head_Disc, the cell headed MRP. With the option
                    ' off, that cell has zero width and nothing is drawn.
                    If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                        e.Graphics.DrawString(Format(Bcode_MRP, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Head_Disc, sHead_Right_Fmt)
                    End If


                    ' Free-only rows print FREE and skip every amount column, so their discount,
                    ' VAT, basic and amount cells stay empty.
                    If Val(Qty) = 0 And Not Val(Free) = 0 Then
                        e.Graphics.DrawString("FREE", Display_Font, Brushes.Black, Rect_Head_Rate, sHead_Right_Fmt)
                    Else
                        e.Graphics.DrawString(Format(Rate, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Head_Rate, sHead_Right_Fmt)

                        ' The DisAmt cell is filled only when the row has a first-discount amount.
                        ' It shows both item discounts plus the exchange amount. Example: 5 + 2 +
                        ' 3 prints 10 in the amount format.
                        If Not Val(Itm_Disc_Amt) = 0 Then
                            e.Graphics.DrawString(Format(Itm_Disc_Amt + Itm_Disc2_Amt + Itm_Exchg_Amt, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Head_DisAmt, sHead_Right_Fmt)
                        End If

                        e.Graphics.DrawString(Format(Itm_Vat_Per, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Head_Vat, sHead_Right_Fmt)
                        e.Graphics.DrawString(Format(Itm_Vat_Amt, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Head_VatAmt, sHead_Right_Fmt)
                        e.Graphics.DrawString(Format(Ind_Net_Amt, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Head_Basic, sHead_Right_Fmt)

                        ' The Amount column repeats the basic-amount test used earlier. Qualifying
                        ' rows show the reduced Itm_Basic_Amt, and other rows show the row's net
                        ' amount.
                        If Prop_Print_A4_BasicAmt = 1 And Not Val(Dv_Dtl(Cnt)!Bill_Formula_Id.ToString) = 13 Then
                            e.Graphics.DrawString(Format(Itm_Basic_Amt, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Head_Amount, sHead_Right_Fmt)
                        Else
                            e.Graphics.DrawString(Format(Itm_Bill_Amt, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Head_Amount, sHead_Right_Fmt)
                        End If
                    End If

                    'Start Variant Details
                    If Indv_Det <> "" Then
                        ' Each sub-line moves Rec_Print_Name down one row under the description
                        ' and uses the bold Det_Font. The order is variant, note, IMEI, battery,
                        ' charger, serial and then batch. Extra_Rows counted the same set of texts
                        ' for the page check.
                        Rec_Print_Name = New Rectangle(Rec_Print_Name.Left, Rec_Print_Name.Top + Rec_Print_Name.Height, Rec_Print_Name.Width, Row_Ht)
                        e.Graphics.DrawString(Indv_Det, Det_Font, Brushes.Black, Rec_Print_Name, sHead_Left_Fmt)
                    End If

                    If Note_Str <> "" Then
                        ' The note cell is taller by Note_Count, so all its lines fit in one
                        ' DrawString. The vertical centring spreads them over that height.
                        Rec_Print_Name = New Rectangle(Rec_Print_Name.Left, Rec_Print_Name.Top + Rec_Print_Name.Height, Rec_Print_Name.Width, Row_Ht + Note_Count)
                        e.Graphics.DrawString("Note : " & Note_Str, Det_Font, Brushes.Black, Rec_Print_Name, sHead_Left_Fmt)
                    End If

                    'Start Imei No details
                    If Ser_ImeiNo <> "" Then
                        Rec_Print_Name = New Rectangle(Rec_Print_Name.Left, Rec_Print_Name.Top + Rec_Print_Name.Height, Rec_Print_Name.Width, Row_Ht)
                        e.Graphics.DrawString("Imei # " & Ser_ImeiNo, Det_Font, Brushes.Black, Rec_Print_Name, sHead_Left_Fmt)
                    End If

                    'Start Battery No details
                    If Ser_BatteryNo <> "" Then
                        Rec_Print_Name = New Rectangle(Rec_Print_Name.Left, Rec_Print_Name.Top + Rec_Print_Name.Height, Rec_Print_Name.Width, Row_Ht)
                        e.Graphics.DrawString("Battery # " & Ser_BatteryNo, Det_Font, Brushes.Black, Rec_Print_Name, sHead_Left_Fmt)
                    End If

                    'Start Charger No details
                    If Ser_ChargerNo <> "" Then
                        Rec_Print_Name = New Rectangle(Rec_Print_Name.Left, Rec_Print_Name.Top + Rec_Print_Name.Height, Rec_Print_Name.Width, Row_Ht)
                        e.Graphics.DrawString("Charger # " & Ser_ChargerNo, Det_Font, Brushes.Black, Rec_Print_Name, sHead_Left_Fmt)
                    End If

                    'Start Serial No details
                    If Ser_SerialNo <> "" Then
                        Rec_Print_Name = New Rectangle(Rec_Print_Name.Left, Rec_Print_Name.Top + Rec_Print_Name.Height, Rec_Print_Name.Width, Row_Ht)
                        e.Graphics.DrawString("Serial # " & Ser_SerialNo, Det_Font, Brushes.Black, Rec_Print_Name, sHead_Left_Fmt)
                    End If

                    If It_Batch_No <> "" Then
                        Fs = ""
                        If It_Batch_No <> "" Then Fs = Fs & "Batch # " & It_Batch_No
                        Rec_Print_Name = New Rectangle(Rec_Print_Name.Left, Rec_Print_Name.Top + Rec_Print_Name.Height, Rec_Print_Name.Width, Row_Ht)
                        e.Graphics.DrawString(Fs, Det_Font, Brushes.Black, Rec_Print_Name, sHead_Left_Fmt)
                    End If
                End If
            Next
            Det_Font.Dispose()

            ' The bill note needs two free rows above the footer limit. If they are not free, a
            ' new page is requested. Cnt is now Dv_Dtl.Count, so the next call's loop runs no rows
            ' and goes straight to the note and footer. Example: ten rows set More_Page_CurRow to
            ' 10, and 10 To 9 runs no iteration.
            If Dv_Note.Count > 0 Then
                If (Y1 + (Row_Ht * 2)) >= (Page_Ht - (Row_Ht * (12 + Rint_Latter))) Then

                    e.Graphics.DrawLine(Pens.Gray, X1, Page_Ht - (Row_Ht * (11 + Rint_Latter)), Page_Wd, Page_Ht - (Row_Ht * (11 + Rint_Latter)))
                    Y1 = Page_Ht - (Row_Ht * 2)
                    Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
                    Fs = "Continue ..."
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Right_Fmt)

                    e.HasMorePages = True
                    More_Page_CurRow = Cnt
                    More_Page_Sno = Bsno - 1
                    Return
                End If

                If Dv_Note(0)!Bill_Note.ToString <> String.Empty Then

                    ' The note is drawn near the page bottom, two rows above Page_Ht, not under
                    ' the last item row. A blank cell 20 units wide at its left indents the text.
                    Y1 = Page_Ht - (Row_Ht * 2)


                    Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht * 2)
                    Pen_Line.Color = Color.Gray
                    Rec_Note_Name = New Rectangle(X1, Y1, 20, Row_Ht * 2)
                    Rect_Note = New Rectangle(Rec_Note_Name.Left + Rec_Note_Name.Width, Rec_Note_Name.Top, Page_Wd - Rec_Note_Name.Width, Row_Ht * 2)

                    Fs = ""
                    Display_Font = New Font(Cur_Font_Name, 8.5, FontStyle.Bold)
                    Pen_Line.Color = Color.Gray
                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rec_Note_Name, sHead_Left_Fmt)

                    Fs = Dv_Note(0)!Bill_Note.ToString
                    Display_Font = New Font(Cur_Font_Name, 8.5, FontStyle.Bold)

                    e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Note, sHead_Left_Fmt)
                    Display_Font = New Font(Cur_Font_Name, 8.5, FontStyle.Regular)

                    Y1 = Rect_Print_Cname.Top + Rect_Print_Cname.Height
                End If
            End If


            ' After the For loop, Cnt is Dv_Dtl.Count, one past the last index, so this test
            ' always holds here. More_Page_CurRow goes back to 0 for the next print, and
            ' HasMorePages is cleared to end the job. An empty Dv_Dtl gives Cnt 0 against -1 and
            ' ends the same way. This must run before the tax summary loop reuses Cnt.
            More_Page_CurRow = Cnt
            If Cnt >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If

            ' The footer begins at Page_Ht minus (11 + Rint_Latter) rows. It is the same line that
            ' is drawn at a page break.
            e.Graphics.DrawLine(Pens.Gray, X1, Page_Ht - (Row_Ht * (11 + Rint_Latter)), Page_Wd, Page_Ht - (Row_Ht * (11 + Rint_Latter)))

            If Prop_Print_Tax_Summary = 1 Then


                If Dv_TaxSum.Count > 0 Then
                    ' The tax summary starts one row below that line, in the left 70 percent of
                    ' the page. With Page_Wd 827 the block is 579 wide, giving Tax% 87, Amt 156
                    ' and Gst 87. Two columns of 124, measured on the full width, follow and end
                    ' at 578, just left of the totals block.
                    Rect_Print_Cname = New Rectangle(X1, Page_Ht - (Row_Ht * (10 + Rint_Latter)), Page_Wd * 0.7, Row_Ht)
                    Y1 = Rect_Print_Cname.Top

                    Rect_Foot_Desc = New Rectangle(Rect_Print_Cname.Left, Y1, Rect_Print_Cname.Width * 0.15, Row_Ht)
                    Rect_Foot_Value = New Rectangle(Rect_Foot_Desc.Left + Rect_Foot_Desc.Width, Y1, Rect_Print_Cname.Width * 0.27, Row_Ht)
                    Rect_Head_Date_Value = New Rectangle(Rect_Foot_Value.Left + Rect_Foot_Value.Width, Y1, Rect_Print_Cname.Width * 0.15, Row_Ht)
                    Rect_Head_Amount = New Rectangle(Rect_Head_Date_Value.Left + Rect_Head_Date_Value.Width, Y1, (Page_Wd * 0.15), Row_Ht)
                    Rect_Head_Amt_Value = New Rectangle(Rect_Head_Amount.Left + Rect_Head_Amount.Width, Y1, Page_Wd * 0.15, Row_Ht)


                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", Display_Font, Brushes.Black, Rect_Foot_Desc, sHead_Right_Fmt)
                    e.Graphics.DrawString("Amt", Display_Font, Brushes.Black, Rect_Foot_Value, sHead_Right_Fmt)
                    ' When the bill's other-cess total is 0, the third column is headed Gst and
                    ' shows VAT. Otherwise it is headed Cess and shows the other-cess amount, and
                    ' each Tax% cell adds the other-cess rate after a dash, such as 18.00-1.00.
                    If Val(Ind_Cess_Per) = 0 Then
                        e.Graphics.DrawString("Gst", Display_Font, Brushes.Black, Rect_Head_Date_Value, sHead_Right_Fmt)
                    Else
                        e.Graphics.DrawString("Cess", Display_Font, Brushes.Black, Rect_Head_Date_Value, sHead_Right_Fmt)
                    End If
                    ' Bill_Type values 2, 5, 6 and 7 get one IGst column holding the VAT amount.
                    ' Any other type splits into SGst and CGst, taken from bill_sgst_amt and
                    ' bill_cgst_amt.
                    If Val(Dv_Head(0)!Bill_Type & "") = 2 Or Val(Dv_Head(0)!Bill_Type & "") = 5 Or Val(Dv_Head(0)!Bill_Type & "") = 6 Or Val(Dv_Head(0)!Bill_Type & "") = 7 Then
                        e.Graphics.DrawString("IGst", Display_Font, Brushes.Black, Rect_Head_Amount, sHead_Right_Fmt)
                    Else
                        e.Graphics.DrawString("SGst", Display_Font, Brushes.Black, Rect_Head_Amount, sHead_Right_Fmt)
                        e.Graphics.DrawString("CGst", Display_Font, Brushes.Black, Rect_Head_Amt_Value, sHead_Right_Fmt)
                    End If

                    Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)

                    Y1 = Y1 + Row_Ht
                    ' Cnt is reused for the tax rows. This works only because More_Page_CurRow was
                    ' already stored from it.
                    For Cnt = 0 To Dv_TaxSum.Count - 1

                        Rect_Foot_Desc = New Rectangle(Rect_Print_Cname.Left, Y1, Rect_Print_Cname.Width * 0.15, Row_Ht)
                        Rect_Foot_Value = New Rectangle(Rect_Foot_Desc.Left + Rect_Foot_Desc.Width, Y1, Rect_Print_Cname.Width * 0.27, Row_Ht)

                        Rect_Head_Date_Value = New Rectangle(Rect_Foot_Value.Left + Rect_Foot_Value.Width, Y1, Rect_Print_Cname.Width * 0.15, Row_Ht)
                        Rect_Head_Amount = New Rectangle(Rect_Head_Date_Value.Left + Rect_Head_Date_Value.Width, Y1, (Page_Wd * 0.15), Row_Ht)
                        Rect_Head_Amt_Value = New Rectangle(Rect_Head_Amount.Left + Rect_Head_Amount.Width, Y1, Page_Wd * 0.15, Row_Ht)

                        Fs = Format(Val(Dv_TaxSum(Cnt)!Bill_Vat_Perc.ToString & ""), "#0.00")
                        If Not Val(Ind_Cess_Per) = 0 Then
                            Fs = Fs & "-" & Format(Val(Dv_TaxSum(Cnt)!Bill_OthCess_Perc.ToString & ""), "#0.00")
                        End If
                        e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Foot_Desc, sHead_Right_Fmt)


                        ' The Amt column is the taxable value: the net amount less TCS, packing,
                        ' freight, VAT, cess, additional cess and other cess. Example: net 1230
                        ' with packing 50 and VAT 180, all others 0, gives 1000.00.
                        Fs = Format((Val(Dv_TaxSum(Cnt)!Bill_Net_Amt.ToString & "") - Val(Dv_TaxSum(Cnt)!Bill_TCS_Amt.ToString & "") - Val(Dv_TaxSum(Cnt)!Bill_Packing_Amt.ToString & "") - Val(Dv_TaxSum(Cnt)!Bill_Freight_Amt.ToString & "") - Val(Dv_TaxSum(Cnt)!Bill_Vat_Amt.ToString & "") - Val(Dv_TaxSum(Cnt)!Bill_Cess_Amt.ToString & "") - Val(Dv_TaxSum(Cnt)!Bill_AddlCess_Amt.ToString & "") - Val(Dv_TaxSum(Cnt)!Bill_OthCess_Amt.ToString & "")), Format_AmtWithPaise)
                        e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Foot_Value, sHead_Right_Fmt)

                        If Val(Ind_Cess_Per) = 0 Then
                            Fs = Format(Val(Dv_TaxSum(Cnt)!Bill_Vat_Amt.ToString & ""), Format_AmtWithPaise)
                        Else
                            Fs = Format(Val(Dv_TaxSum(Cnt)!Bill_OthCess_Amt.ToString & ""), Format_AmtWithPaise)
                        End If
                        e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date_Value, sHead_Right_Fmt)

                        If Val(Dv_Head(0)!Bill_Type & "") = 2 Or Val(Dv_Head(0)!Bill_Type & "") = 5 Or Val(Dv_Head(0)!Bill_Type & "") = 6 Or Val(Dv_Head(0)!Bill_Type & "") = 7 Then
                            Fs = Format(Val(Dv_TaxSum(Cnt)!Bill_Vat_Amt.ToString & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Amount, sHead_Right_Fmt)
                        Else
                            Fs = Format(Val(Dv_TaxSum(Cnt)!bill_sgst_amt.ToString & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Amount, sHead_Right_Fmt)
                            Fs = Format(Val(Dv_TaxSum(Cnt)!bill_cgst_amt.ToString & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Amt_Value, sHead_Right_Fmt)
                        End If


                        Y1 = Y1 + Row_Ht
                        ' A tax rate with cess gets an extra line: the cess rate, prefixed with +
                        ' Cess, in the Tax% column and the cess amount in the third column. Any
                        ' additional cess shares that line in the last two columns.
                        If Not Val(Dv_TaxSum(Cnt)!Bill_Cess_Amt.ToString & "") = 0 Then
                            Rect_Foot_Desc = New Rectangle(Rect_Print_Cname.Left, Y1, Rect_Print_Cname.Width * 0.15, Row_Ht)
                            Rect_Foot_Value = New Rectangle(Rect_Foot_Desc.Left + Rect_Foot_Desc.Width, Y1, Rect_Print_Cname.Width * 0.27, Row_Ht)

                            Rect_Head_Date_Value = New Rectangle(Rect_Foot_Value.Left + Rect_Foot_Value.Width, Y1, Rect_Print_Cname.Width * 0.15, Row_Ht)
                            Rect_Head_Amount = New Rectangle(Rect_Head_Date_Value.Left + Rect_Head_Date_Value.Width, Y1, (Page_Wd * 0.15), Row_Ht)
                            Rect_Head_Amt_Value = New Rectangle(Rect_Head_Amount.Left + Rect_Head_Amount.Width, Y1, Page_Wd * 0.15, Row_Ht)

                            Fs = "+ Cess "
                            Fs = Fs & Format(Val(Dv_TaxSum(Cnt)!Bill_Cess_Perc.ToString & ""), "#0.00")
                            e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Foot_Desc, sHead_Right_Fmt)
                            Fs = Format(Val(Dv_TaxSum(Cnt)!Bill_Cess_Amt.ToString & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Date_Value, sHead_Right_Fmt)
                            If Not Val(Dv_TaxSum(Cnt)!Bill_AddlCess_Amt.ToString & "") = 0 Then
                                Fs = "Addl Cess"
                                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Amount, sHead_Right_Fmt)
                                Fs = Format(Val(Dv_TaxSum(Cnt)!Bill_AddlCess_Amt.ToString & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Head_Amt_Value, sHead_Right_Fmt)
                            End If
                            Y1 = Y1 + Row_Ht
                        End If
                    Next
                End If
            End If

            Footer_Y = Page_Ht - (Row_Ht * (11 + Rint_Latter))

            Rect_Sno = New Rectangle(X1, Footer_Y, Page_Wd * 0.05, Row_Ht)
            Rect_Head_Sno = New Rectangle(Rect_Sno.Left + Rect_Sno.Width, Rect_Sno.Top, Page_Wd * 0.08, Row_Ht)
            Rec_Print_Name = New Rectangle(Rect_Head_Sno.Left + Rect_Head_Sno.Width, Rect_Head_Sno.Top, Page_Wd * ColN_Sno, Row_Ht)

            ' The total quantity cell spans Description plus the Qty width and is right-aligned.
            ' The figure therefore ends at the Qty column's right edge instead of being centred
            ' like the row quantities.
            Rect_Head_Qty = New Rectangle(Rec_Print_Name.Left, Rec_Print_Name.Top, CInt(Rec_Print_Name.Width + (Page_Wd * 0.08)), Row_Ht)
            Rect_Head_Rate = New Rectangle(Rect_Head_Qty.Left + Rect_Head_Qty.Width, Rect_Head_Qty.Top, Page_Wd * ColN_MRP, Row_Ht)
            Rect_Head_Disc = New Rectangle(Rect_Head_Rate.Left + Rect_Head_Rate.Width, Rect_Head_Rate.Top, Page_Wd * ColN_Rate, Row_Ht)
            Rect_Head_OfrDisc = New Rectangle(Rect_Head_Disc.Left + Rect_Head_Disc.Width, Rect_Head_Disc.Top, Page_Wd * 0, Row_Ht)
            Rect_Head_DisAmt = New Rectangle(Rect_Head_OfrDisc.Left + Rect_Head_OfrDisc.Width, Rect_Head_OfrDisc.Top, Page_Wd * ColN_Qty, Row_Ht)


            Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
            ' The footer quantity is the head's Bill_Total_Qty, not a sum of the printed rows. It
            ' is formatted with the widest item precision of the bill's rows.
            e.Graphics.DrawString(Format(Tot_Qty, IIf(ColN_SP = 0, "#0", "#0." & New String("0"c, ColN_SP))), Display_Font, Brushes.Black, Rect_Head_Qty, sHead_Right_Fmt)
            ' The discount total is the head's first and second item discount amounts, placed
            ' under DisAmt. When that column is off, its width is 0.
            e.Graphics.DrawString(Format(Ind_OfferDisc_Amt + Ind_SrvChrg_Amt, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Head_DisAmt, sHead_Right_Fmt)
            Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)

            ' The totals block is the right 30 percent of the page, split into equal label and
            ' value halves. With Page_Wd 827 it starts at 579 and is 248 wide, 124 per half. Each
            ' optional row below moves Rect_Foot_Line down one row.
            Rect_Foot_Line = New Rectangle(Page_Wd * 0.7, Page_Ht - (Row_Ht * (11 + Rint_Latter)), Page_Wd * 0.3, Row_Ht)
            Rect_Foot_Desc = New Rectangle(Rect_Foot_Line.Left, Rect_Foot_Line.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)
            Rect_Foot_Value = New Rectangle(Rect_Foot_Desc.Left + Rect_Foot_Desc.Width, Rect_Foot_Desc.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)

            e.Graphics.DrawString("Total :", Display_Font, Brushes.Black, Rect_Foot_Desc, sHead_Right_Fmt)
            Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
            ' Every non-void row of the bill is checked, not only those on this page, so the Total
            ' row is the same whichever page it lands on. When any row qualifies, the head basic
            ' amount is reduced. Example: basic 1000, offer discount 50 and VAT 171, the rest 0,
            ' print 779.00.
            For Bs_Row As Integer = 0 To Dv_Dtl.Count - 1
                If Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl(Bs_Row)!Bill_Void_Qty.ToString) = 0 And Not Val(Dv_Dtl(Bs_Row)!Bill_Formula_Id.ToString) = 13 Then Flag_basic_Amt = False
            Next
            If Not Flag_basic_Amt Then
                Ind_Basic_Amt = Ind_Basic_Amt - Ind_OfferDisc_Amt - Ind_SrvChrg_Amt - Ind_Vat_Amt - Ind_Cess_Amt - Ind_Add_Cess_Amt
            End If
            e.Graphics.DrawString(Format(Ind_Basic_Amt, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Foot_Value, sHead_Right_Fmt)
            Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
            ' Counter counts the optional rows actually printed: TCS, packing, freight, cash
            ' discount, offer discount, loyalty discount and cess. Later it lowers the separator
            ' above the messages by the same number of rows.
            Dim Counter As Integer = 0
            If Not Val(Ind_TCS_Amt) = 0 Then
                Counter = Counter + 1
                Rect_Foot_Line = New Rectangle(Page_Wd * 0.7, Rect_Foot_Line.Top + Rect_Foot_Line.Height, Page_Wd * 0.3, Row_Ht)
                Rect_Foot_Desc = New Rectangle(Rect_Foot_Line.Left, Rect_Foot_Line.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)
                Rect_Foot_Value = New Rectangle(Rect_Foot_Desc.Left + Rect_Foot_Desc.Width, Rect_Foot_Desc.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)

                e.Graphics.DrawString("(+) TCS :", Display_Font, Brushes.Black, Rect_Foot_Desc, sHead_Right_Fmt)
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Ind_TCS_Amt, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Foot_Value, sHead_Right_Fmt)
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
            End If

            If Not Val(Ind_Packing_Amt) = 0 Then
                Counter = Counter + 1
                Rect_Foot_Line = New Rectangle(Page_Wd * 0.7, Rect_Foot_Line.Top + Rect_Foot_Line.Height, Page_Wd * 0.3, Row_Ht)
                Rect_Foot_Desc = New Rectangle(Rect_Foot_Line.Left, Rect_Foot_Line.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)
                Rect_Foot_Value = New Rectangle(Rect_Foot_Desc.Left + Rect_Foot_Desc.Width, Rect_Foot_Desc.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)

                e.Graphics.DrawString("(+) Packing  :", Display_Font, Brushes.Black, Rect_Foot_Desc, sHead_Right_Fmt)
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Ind_Packing_Amt, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Foot_Value, sHead_Right_Fmt)
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
            End If

            If Not Val(Ind_Freight_Amt) = 0 Then
                Counter = Counter + 1
                Rect_Foot_Line = New Rectangle(Page_Wd * 0.7, Rect_Foot_Line.Top + Rect_Foot_Line.Height, Page_Wd * 0.3, Row_Ht)
                Rect_Foot_Desc = New Rectangle(Rect_Foot_Line.Left, Rect_Foot_Line.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)
                Rect_Foot_Value = New Rectangle(Rect_Foot_Desc.Left + Rect_Foot_Desc.Width, Rect_Foot_Desc.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)

                e.Graphics.DrawString("(+) Freight  :", Display_Font, Brushes.Black, Rect_Foot_Desc, sHead_Right_Fmt)
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Ind_Freight_Amt, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Foot_Value, sHead_Right_Fmt)
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
            End If

            If Not Val(Ind_CashDisc_Amt) = 0 Then
                Counter = Counter + 1
                Rect_Foot_Line = New Rectangle(Page_Wd * 0.7, Rect_Foot_Line.Top + Rect_Foot_Line.Height, Page_Wd * 0.3, Row_Ht)
                Rect_Foot_Desc = New Rectangle(Rect_Foot_Line.Left, Rect_Foot_Line.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)
                Rect_Foot_Value = New Rectangle(Rect_Foot_Desc.Left + Rect_Foot_Desc.Width, Rect_Foot_Desc.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)

                e.Graphics.DrawString("(-) Cash Dis :", Display_Font, Brushes.Black, Rect_Foot_Desc, sHead_Right_Fmt)
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Ind_CashDisc_Amt, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Foot_Value, sHead_Right_Fmt)
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
            End If


            If Not Val(Ind_CashDisc2_Amt) = 0 Then
                Counter = Counter + 1
                Rect_Foot_Line = New Rectangle(Page_Wd * 0.7, Rect_Foot_Line.Top + Rect_Foot_Line.Height, Page_Wd * 0.3, Row_Ht)
                Rect_Foot_Desc = New Rectangle(Rect_Foot_Line.Left, Rect_Foot_Line.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)
                Rect_Foot_Value = New Rectangle(Rect_Foot_Desc.Left + Rect_Foot_Desc.Width, Rect_Foot_Desc.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)

                ' The second cash discount is labelled as an offer discount.
                e.Graphics.DrawString("(-) Offr Dis :", Display_Font, Brushes.Black, Rect_Foot_Desc, sHead_Right_Fmt)
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Ind_CashDisc2_Amt, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Foot_Value, sHead_Right_Fmt)
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
            End If

            If Not Val(Ind_LoyDisc_Amt) = 0 Then
                Counter = Counter + 1
                Rect_Foot_Line = New Rectangle(Page_Wd * 0.7, Rect_Foot_Line.Top + Rect_Foot_Line.Height, Page_Wd * 0.3, Row_Ht)
                Rect_Foot_Desc = New Rectangle(Rect_Foot_Line.Left, Rect_Foot_Line.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)
                Rect_Foot_Value = New Rectangle(Rect_Foot_Desc.Left + Rect_Foot_Desc.Width, Rect_Foot_Desc.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)

                e.Graphics.DrawString("(-) Loya Dis :", Display_Font, Brushes.Black, Rect_Foot_Desc, sHead_Right_Fmt)
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Ind_LoyDisc_Amt, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Foot_Value, sHead_Right_Fmt)
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
            End If

            Rect_Foot_Line = New Rectangle(Page_Wd * 0.7, Rect_Foot_Line.Top + Rect_Foot_Line.Height, Page_Wd * 0.3, Row_Ht)
            Rect_Foot_Desc = New Rectangle(Rect_Foot_Line.Left, Rect_Foot_Line.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)
            Rect_Foot_Value = New Rectangle(Rect_Foot_Desc.Left + Rect_Foot_Desc.Width, Rect_Foot_Desc.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)

            Dim S_Cap As String = ""
            If Val(Dv_Head(0)!Bill_Type & "") = 2 Or Val(Dv_Head(0)!Bill_Type & "") = 5 Or Val(Dv_Head(0)!Bill_Type & "") = 6 Or Val(Dv_Head(0)!Bill_Type & "") = 7 Then
                S_Cap = "IGST :"
            Else
                S_Cap = "Vat :"
            End If
            ' Both the VAT and cess captions read (+) when the basic-amount option is 1 or the
            ' first detail row's formula id is 13, and Incl otherwise. Dv_Dtl(0) must exist for
            ' this test. The VAT row itself always prints, even at 0.
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)!Bill_Formula_Id.ToString) = 13 Then
                S_Cap = "(+) " & S_Cap
            Else
                S_Cap = "Incl " & S_Cap
            End If
            e.Graphics.DrawString(S_Cap, Display_Font, Brushes.Black, Rect_Foot_Desc, sHead_Right_Fmt)


            Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Ind_Vat_Amt, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Foot_Value, sHead_Right_Fmt)
            Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)

            If Not Val(Ind_Cess_Amt) = 0 Or Not Val(Ind_Add_Cess_Amt) = 0 Then
                Counter = Counter + 1
                Rect_Foot_Line = New Rectangle(Page_Wd * 0.7, Rect_Foot_Line.Top + Rect_Foot_Line.Height, Page_Wd * 0.3, Row_Ht)
                Rect_Foot_Desc = New Rectangle(Rect_Foot_Line.Left, Rect_Foot_Line.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)
                Rect_Foot_Value = New Rectangle(Rect_Foot_Desc.Left + Rect_Foot_Desc.Width, Rect_Foot_Desc.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)

                S_Cap = "Cess :"
                If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0)!Bill_Formula_Id.ToString) = 13 Then
                    S_Cap = "(+) " & S_Cap
                Else
                    S_Cap = "Incl " & S_Cap
                End If
                e.Graphics.DrawString(S_Cap, Display_Font, Brushes.Black, Rect_Foot_Desc, sHead_Right_Fmt)

                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Ind_Cess_Amt + Ind_Add_Cess_Amt, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Foot_Value, sHead_Right_Fmt)
                Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)
            End If

            Rect_Foot_Line = New Rectangle(Page_Wd * 0.7, Rect_Foot_Line.Top + Rect_Foot_Line.Height, Page_Wd * 0.3, Row_Ht)
            Rect_Foot_Desc = New Rectangle(Rect_Foot_Line.Left, Rect_Foot_Line.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)
            Rect_Foot_Value = New Rectangle(Rect_Foot_Desc.Left + Rect_Foot_Desc.Width, Rect_Foot_Desc.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)

            ' Round Off always prints, even when it is 0.
            e.Graphics.DrawString("Round Off :", Display_Font, Brushes.Black, Rect_Foot_Desc, sHead_Right_Fmt)
            Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Ind_Roundoff, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Foot_Value, sHead_Right_Fmt)
            Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)


            Cls_Amt2Word = New Cls_Amount_2_Words

            ' The amount in words starts on the Round Off row, in the left 70 percent, two rows
            ' tall. With the tax summary on, it moves down to Y1 when the summary ended lower, so
            ' it does not overlap the tax rows.
            Rect_Amount_Word = New Rectangle(X1, Rect_Foot_Line.Top, Page_Wd * 0.7, Row_Ht * 2)
            If Prop_Print_Tax_Summary = 1 Then
                If Y1 < Rect_Foot_Line.Top Then Y1 = Rect_Foot_Line.Top
                Rect_Amount_Word = New Rectangle(X1, Y1, Page_Wd * 0.7, Row_Ht * 2)
            End If
            ' It spells out the net amount, the same figure as the header Amount and the Net
            ' Amount row.
            e.Graphics.DrawString(Cls_Amt2Word.ConvertNumberToWords(Ind_NetMemo_Disc, False), Display_Font, Brushes.Black, Rect_Amount_Word, sHead_Left_Fmt)

            Rect_Foot_Line = New Rectangle(Page_Wd * 0.7, Rect_Foot_Line.Top + Rect_Foot_Line.Height, Page_Wd * 0.3, Row_Ht)
            Rect_Foot_Desc = New Rectangle(Rect_Foot_Line.Left, Rect_Foot_Line.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)
            Rect_Foot_Value = New Rectangle(Rect_Foot_Desc.Left + Rect_Foot_Desc.Width, Rect_Foot_Desc.Top, Rect_Foot_Line.Width * 0.5, Row_Ht)

            e.Graphics.DrawString("Net Amount :", Display_Font, Brushes.Black, Rect_Foot_Desc, sHead_Right_Fmt)
            Display_Font = New Font(Cur_Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawString(Format(Ind_NetMemo_Disc, Format_AmtWithPaise), Display_Font, Brushes.Black, Rect_Foot_Value, sHead_Right_Fmt)
            Display_Font = New Font(Cur_Font_Name, 8, FontStyle.Regular)

            If Prop_Print_Tax_Summary = 0 Then
                ' This is measured from Page_Ht, the same base as the item-area limit, also in
                ' landscape. Example: 1169 - 15 * (7 - 2 + 3) = 1049.
                Y1 = Page_Ht - (Row_Ht * (7 - Counter + Rint_Latter))
            Else
                Y1 = Y1 + (Row_Ht * 2)

                ' With the tax summary, the separator goes two rows below the start of the amount
                ' in words. It never goes higher than the fixed position used without the summary.
                If Y1 < Page_Ht - (Row_Ht * (7 - Counter + Rint_Latter)) Then
                    Y1 = Page_Ht - (Row_Ht * (7 - Counter + Rint_Latter))
                End If
            End If
            ' The separator is drawn at Y1. Each message below moves down one row from it,
            ' matching the rows counted into Rint_Latter.
            e.Graphics.DrawLine(Pens.Gray, X1, Y1, Page_Wd, Y1)


            ' Messages keep their untrimmed text; only the emptiness test trims.
            If Not Sales_Print_Ini.Message_1.Trim = "" Then
                Y1 = Y1 + Row_Ht
                Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
                Fs = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Left_Fmt)

            End If

            If Not Sales_Print_Ini.Message_2.Trim = "" Then
                Y1 = Y1 + Row_Ht
                Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
                Fs = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Left_Fmt)
            End If

            If Not Sales_Print_Ini.Message_3.Trim = "" Then
                Y1 = Y1 + Row_Ht
                Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
                Fs = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Left_Fmt)
            End If

            If Not Sales_Print_Ini.Message_4.Trim = "" Then
                Y1 = Y1 + Row_Ht
                Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
                Fs = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Left_Fmt)
            End If

            If Not Sales_Print_Ini.Message_5.Trim = "" Then
                Y1 = Y1 + Row_Ht
                Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
                Fs = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Left_Fmt)
            End If

            If Not Sales_Print_Ini.Message_6.Trim = "" Then
                Y1 = Y1 + Row_Ht
                Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
                Fs = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Left_Fmt)
            End If

            If Not Sales_Print_Ini.Message_7.Trim = "" Then
                Y1 = Y1 + Row_Ht
                Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
                Fs = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Left_Fmt)
            End If

            If Not Sales_Print_Ini.Message_8.Trim = "" Then
                Y1 = Y1 + Row_Ht
                Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
                Fs = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Left_Fmt)
            End If

            If Not Sales_Print_Ini.Message_9.Trim = "" Then
                Y1 = Y1 + Row_Ht
                Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
                Fs = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Left_Fmt)
            End If

            If Not Sales_Print_Ini.Message_10.Trim = "" Then
                Y1 = Y1 + Row_Ht
                Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
                Fs = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Left_Fmt)
            End If

            ' The signatory text is right-aligned on the last message's row, so it shares that
            ' row, or on the separator row when there are no messages.
            Rect_Print_Cname = New Rectangle(X1, Y1, Page_Wd, Row_Ht)
            Fs = "Authorised Signatory"
            e.Graphics.DrawString(Fs, Display_Font, Brushes.Black, Rect_Print_Cname, sHead_Right_Fmt)


            ' The loop runs Bottom_Skip + 1 times and adds that many blank rows. Example:
            ' Bottom_Skip 2 adds 45 units, and a negative value adds none.
            For BS As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                Y1 = Y1 + Row_Ht
            Next
            ' An empty string is drawn at the final position, which leaves no visible mark.
            e.Graphics.DrawString("", Display_Font, Brushes.Black, X1, Y1)

            ' PC_Height records one row past the last position used. This class-level value is set
            ' only when the footer is reached.
            PC_Height = Y1 + Row_Ht
        Catch ex As Exception
            ' The error is reported with a Printing caption and the exception. The sub then exits
            ' without changing HasMorePages, so no further page is requested from here.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_42", ex, "", MsgBoxStyle.Critical)
            Exit Sub

        Finally
        End Try

    End Sub


End Class
