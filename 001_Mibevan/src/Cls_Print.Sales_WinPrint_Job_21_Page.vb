' Draws one page of a sales invoice in response to a PrintPage event, using only GDI+ calls on
' e.Graphics. The data comes from shared data views: Dv_Head for the bill totals, Dv_Dtl for the
' item rows, Dv_Item for item names and HSN codes, Dv_Ship_Adress or Dv_Cust for the customer
' block, and Dv_TaxSum and Dv_Note for the closing sections; Sales_Print_Ini supplies the margins,
' logo and footer messages. Every page repeats the customer and invoice block and then prints item
' rows until the page fills. The class fields More_Page_CurRow and More_Page_Sno carry the next
' row and the last serial number from one call to the next, and e.HasMorePages asks for another
' call. Only the call that gets through every remaining row prints the tax summary, the totals,
' the amount in words, the note and the footer, and it puts More_Page_CurRow back to 0.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Math
Imports RawPrint.RawPrinterHelper
Imports C1.C1Report
Imports Microsoft.Office.Interop

Partial Public Class Cls_Print
    Private Sub Print_PrintPage_Sales_WinPrint_Job_21(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Orientation is read from the sender document's DefaultPageSettings rather than from
        ' e.PageSettings, so the width and height rules below follow the document's defaults on
        ' every page.
        Dim Landscape = CType(sender, PrintDocument).DefaultPageSettings.Landscape

        Dim Str_Msg As String
        Dim Str_Item_Code As String
        Dim Str_Decimal_F As String
        Dim Item_Position As Integer, Item_Name_Length As Integer, Total_Lines As Integer
        Dim Str_Description As String
        Dim Remaining_Length As Integer
        Dim ind As Integer, Inde As Integer
        Dim Loop_Count As Integer
        Dim Item_Name As String
        Dim Item_Decimal As Integer
        Dim Max_Item_Decimal As Integer = 0
        Dim Item_Pos As Integer

        Dim Str_Item_Sel As String
        Dim Str_Gst_HSN As String

        Dim Str_Set1 As String = String.Empty

        Dim Str_Item_Name As String, Item_Qty As String
        Dim Str_Pack_Name As String
        Dim I_Item_Code As Long

        Dim Ro_Bil_Gst_Amt_Str As String, Ro_Bil_Tcs_Amt_Str As String

        Dim Bil_Basic_Amt As Double
        Dim Sel_Perc As Double
        Dim Bil_Item_Disc_Perc As Double
        Dim Str_Str As String
        Dim Strd_List1X As String, Strd_List2 As String
        Dim Strd_List1 As String

        Dim Item_Qty_Str As String

        Dim Bil_Qty As Double
        Dim Bil_MRP As Double
        Dim Bil_Basic_Amt_Ro As Double
        Dim Bil_Tax_Amt As Double
        Dim Bil_Tax_Perc As Double
        Dim Bil_Item_Disc_Amt As Double
        Dim Bil_Net_Amt As Double
        Dim Bil_Excise_Amt As Double
        Dim Bil_Exchange_Perc As Double
        Dim Bil_Exchange_Amt As Double
        Dim Bil_Paym_Srv_Chrg_Perc As Double
        Dim Bil_Paym_Srv_Chrg_Amt As Double
        Dim Bil_Free_Qty As Double
        Dim Bil_Paym_Cash_Tender As Double
        Dim Bil_Paym_Cash_Return As Double
        Dim Bil_Cess_Amt As Double
        Dim Bil_TCS_Amt As Double
        Dim Bil_Round_Off_Amt As Double
        Dim Bil_Fin_Charge_Amt As Double
        Dim Bil_Packing_Amt As Double
        Dim Bil_Freight_Amt As Double

        Dim Itm_Net_Amt As Double
        Dim Itm_Tax_Amt As Double
        Dim Itm_Disc_Amt As Double
        Dim Itm_Disc2_Amt As Double
        Dim Itm_Exchange_Amt As Double
        Dim Itm_Freight_Amt As Double
        Dim Itm_Packing_Amt As Double

        Dim Mrp_Less_Amt As Double

        Dim Bil_Item_Disc2_Amt As Double
        Dim Bil_Cash_Dis_Perc As Double
        Dim Bil_Cash_Dis_Amt As Double
        Dim Bil_Redeem_Dis_amt As Double
        Dim Bil_Loya_Card_No As Double
        Dim Bil_Road_Per_amt As Double
        Dim Total_Qty As Double
        Dim Bil_Cash_Disc2_Perc As Double
        Dim Bil_Cash_Disc2_Amt As Double
        Dim Bil_Coup_Disc_Perc As Double
        Dim Bil_Coup_Disc_Amt As Double
        Dim Bil_Loyalty_Disc_Perc As Double
        Dim Bil_Loyalty_Disc_Amt As Double

        Dim Tot_Bill_Disc As Double
        Dim Item_Pack As String
        Dim Itm_Decimal As String

        ' Page_Width starts as the margin width. Every horizontal position below is a fraction of
        ' it measured from C_Lef = 0, so changing this value rescales all columns together.
        Dim Page_Width As Integer = e.MarginBounds.Width
        Dim C_Lef As Integer = 0
        Dim C_Top As Integer = 0
        ' Col is the height of one row in page units. All vertical steps, the page-break threshold
        ' and the footer positions are multiples of it, so changing it moves the whole lower part
        ' of the page.
        Dim Col = 15
        Dim arr As Array

        Dim Str_Format_Centre As New StringFormat
        Dim Sfa1 As New StringFormat
        Dim Sfa2 As New StringFormat

        Dim rec As Rectangle = New Rectangle
        Dim pen As New Pen(Color.Gray, 1.0F)

        Dim Rect_Item_SNo As New Rectangle
        Dim Rect_Item_HSN As New Rectangle
        Dim Rect_Item_Name As New Rectangle
        Dim Rect_Item_Qty As New Rectangle
        Dim Rect_Item_MRP As New Rectangle
        Dim Rect_Net_Amt As New Rectangle
        Dim Rect_GST As New Rectangle
        Dim RectQty_Rate As New Rectangle
        Dim Rect_Tax_Perc As New Rectangle
        Dim Rect_Item_Qty_Col As New Rectangle
        Dim Rect_Item_Rate_Col As New Rectangle
        Dim Rect_Tax_Perc_Col As New Rectangle
        Dim Rec_data_Center As New Rectangle
        Dim Font_Path As String = "Verdana"

        Dim Font As Font

        Dim POS_FACT As Double = 1.0 ' Reduce the size of the print area, 0.5 = 50%

        ' When Prop_Print_A4Cut_Sheet is True the factor becomes 0.5. In portrait this halves the
        ' usable height and in landscape it halves the width, so the invoice fits on half a sheet.
        If Prop_Print_A4Cut_Sheet = True Then
            POS_FACT = 0.5
        End If


        Dim Page_Height_Int As Integer
        ' In portrait the height is the paper height (PaperSize is measured in hundredths of an
        ' inch) times the factor, while the width stays the unscaled margin width. For example, a
        ' height of 1100 with factor 0.5 gives 550.
        Page_Height_Int = CInt(CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * POS_FACT)
        ' In landscape the roles swap: the margin width is scaled by the factor and the height
        ' becomes the unscaled margin height.
        If Landscape Then
            Page_Width = CInt(e.MarginBounds.Width * POS_FACT)
            Page_Height_Int = e.MarginBounds.Height
        End If

        ' Str_Format_Centre, whatever its name, places text at the near (left) edge and centres it
        ' vertically. Sfa1 right-aligns and is used for amounts and the right-hand column. Sfa2
        ' centres both ways.
        Str_Format_Centre.Alignment = StringAlignment.Near
        Str_Format_Centre.LineAlignment = StringAlignment.Center
        Sfa1.Alignment = StringAlignment.Far
        Sfa1.LineAlignment = StringAlignment.Center
        Sfa2.Alignment = StringAlignment.Center
        Sfa2.LineAlignment = StringAlignment.Center

        Try
            ' This call comes before any other drawing, so anything it paints lies beneath all
            ' later output on the page.
            Fill_Printpage_White((sender), e)
            Dim Ie As Integer
            Dim obj As Cls_Amount_2_Words

            Dim Img As Image
            ' The logo is drawn only when an image path is configured.
            If Not Sales_Print_Ini.Image = String.Empty Then
                Img = Image.FromFile(Sales_Print_Ini.Image)
                ' A zero configured width stretches the logo from Image_Left to the right edge,
                ' e.g. Page_Width 700 with left 20 gives 680. A zero height falls back to 50.
                rec = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, CType(IIf(Not Sales_Print_Ini.Image_Width = 0, Sales_Print_Ini.Image_Width, Page_Width - Sales_Print_Ini.Image_Left), Integer), CType(IIf(Not Sales_Print_Ini.Image_Height = 0, Sales_Print_Ini.Image_Height, 50), Integer))
                e.Graphics.DrawImage(Img, rec)
                ' The image is disposed as soon as it is drawn, so the file is not held open
                ' between pages.
                Img.Dispose()
            End If
            Str_Msg = ""
            C_Lef = 0
            ' The top block starts at the configured top margin, C_Top, on every page, including
            ' continued pages.
            C_Top = Sales_Print_Ini.Margin_Top

            Font = New Font(Font_Path, 8, FontStyle.Regular)

            rec = New Rectangle(C_Lef, C_Top, CInt(Page_Width * 0.5), Col)
            pen.DashStyle = Drawing2D.DashStyle.Solid
            pen.Color = Color.Black
            e.Graphics.FillRectangle(pen.Brush, rec)
            Str_Msg = "Customer Details"
            e.Graphics.DrawString(Str_Msg, Font, Brushes.White, rec, Str_Format_Centre)


            ' This leaves a gap of 3 units between the banner and the first customer row.
            C_Top = C_Top + Col + 3

            Rect_Item_SNo = New Rectangle(C_Lef, C_Top, CInt(Page_Width * 0.5), Col)
            Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, Rect_Item_SNo.Top, CInt(Rect_Item_SNo.Width * 0.2), Rect_Item_SNo.Height)
            ' The shipping address is printed when ChkOffline() returns False and Dv_Ship_Adress
            ' has a row; otherwise the customer master row in Dv_Cust is used. In both branches
            ' each new row shifts the label cell and the value cell down by their own height, so
            ' the order of these blocks is the print order.
            If Not ChkOffline() And Dv_Ship_Adress.Count > 0 Then
                '-----------------
                Str_Msg = "Name"
                Font = New Font(Font_Path, 8, FontStyle.Regular)
                ' The label is drawn in regular weight and the value beside it in bold; every row
                ' in both branches follows this pattern.
                e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Rect_Item_SNo.Width * 0.8), Rect_Item_HSN.Height)
                    Str_Msg = Dv_Ship_Adress(0).Item("CustShip_Name").ToString
                    Font = New Font(Font_Path, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                End If
                '-----------------
                Rect_Item_HSN = New Rectangle(Rect_Item_HSN.Left, Rect_Item_HSN.Top + Rect_Item_HSN.Height, Rect_Item_HSN.Width, Rect_Item_HSN.Height)
                Str_Msg = "Address"
                Font = New Font(Font_Path, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Item_Name = New Rectangle(Rect_Item_Name.Left, Rect_Item_Name.Top + Rect_Item_Name.Height, Rect_Item_Name.Width, Rect_Item_Name.Height)
                    Str_Msg = Dv_Ship_Adress(0).Item("CustShip_Address_1").ToString
                    Font = New Font(Font_Path, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                End If


                If Dv_Ship_Adress.Count > 0 Then
                    ' The second and third address lines add a row only when they are non-empty.
                    ' An empty string is drawn in their label cell, so they read as continuations
                    ' of Address and blank lines leave no gaps.
                    If Not Dv_Ship_Adress(0).Item("CustShip_Address_2").ToString = String.Empty Then
                        Rect_Item_HSN = New Rectangle(Rect_Item_HSN.Left, Rect_Item_HSN.Top + Rect_Item_HSN.Height, Rect_Item_HSN.Width, Rect_Item_HSN.Height)
                        Str_Msg = ""
                        Font = New Font(Font_Path, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                        Rect_Item_Name = New Rectangle(Rect_Item_Name.Left, Rect_Item_Name.Top + Rect_Item_Name.Height, Rect_Item_Name.Width, Rect_Item_Name.Height)
                        Str_Msg = Dv_Ship_Adress(0).Item("CustShip_Address_2").ToString
                        Font = New Font(Font_Path, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                    End If
                    If Not Dv_Ship_Adress(0).Item("CustShip_Address_3").ToString = String.Empty Then
                        Rect_Item_HSN = New Rectangle(Rect_Item_HSN.Left, Rect_Item_HSN.Top + Rect_Item_HSN.Height, Rect_Item_HSN.Width, Rect_Item_HSN.Height)
                        Str_Msg = ""
                        Font = New Font(Font_Path, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                        Rect_Item_Name = New Rectangle(Rect_Item_Name.Left, Rect_Item_Name.Top + Rect_Item_Name.Height, Rect_Item_Name.Width, Rect_Item_Name.Height)
                        Str_Msg = Dv_Ship_Adress(0).Item("CustShip_Address_3").ToString
                        Font = New Font(Font_Path, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                    End If
                End If
                '-----------------
                Rect_Item_HSN = New Rectangle(Rect_Item_HSN.Left, Rect_Item_HSN.Top + Rect_Item_HSN.Height, Rect_Item_HSN.Width, Rect_Item_HSN.Height)
                Str_Msg = "Place"
                Font = New Font(Font_Path, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Item_Name = New Rectangle(Rect_Item_Name.Left, Rect_Item_Name.Top + Rect_Item_Name.Height, Rect_Item_Name.Width, Rect_Item_Name.Height)
                    Str_Msg = Dv_Ship_Adress(0).Item("CustShip_Place").ToString
                    Font = New Font(Font_Path, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                End If
                '-----------------
                Rect_Item_HSN = New Rectangle(Rect_Item_HSN.Left, Rect_Item_HSN.Top + Rect_Item_HSN.Height, Rect_Item_HSN.Width, Rect_Item_HSN.Height)
                Str_Msg = "City"
                Font = New Font(Font_Path, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                If Dv_Ship_Adress.Count > 0 Then
                    Rect_Item_Name = New Rectangle(Rect_Item_Name.Left, Rect_Item_Name.Top + Rect_Item_Name.Height, Rect_Item_Name.Width, Rect_Item_Name.Height)
                    Str_Msg = Dv_Ship_Adress(0).Item("CustShip_City").ToString
                    ' The pin code is appended after a comma only when it is present, e.g. "Town"
                    ' and "123456" print as "Town, 123456".
                    If Not Dv_Ship_Adress(0).Item("CustShip_PinCode").ToString = String.Empty Then
                        Str_Msg = Str_Msg & ", " & Dv_Ship_Adress(0).Item("CustShip_PinCode").ToString
                    End If
                    Font = New Font(Font_Path, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                End If
                '-----------------
                Rect_Item_HSN = New Rectangle(Rect_Item_HSN.Left, Rect_Item_HSN.Top + Rect_Item_HSN.Height, Rect_Item_HSN.Width, Rect_Item_HSN.Height)
                Str_Msg = "Phone"
                Font = New Font(Font_Path, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                ' Here the value cell moves down before the mobile check, so the Phone row keeps
                ' its space even when the number is blank and any later GST row stays aligned with
                ' its label.
                Rect_Item_Name = New Rectangle(Rect_Item_Name.Left, Rect_Item_Name.Top + Rect_Item_Name.Height, Rect_Item_Name.Width, Rect_Item_Name.Height)
                If Not Dv_Ship_Adress(0).Item("CustShip_Mobile").ToString = String.Empty Then
                    Str_Msg = Dv_Ship_Adress(0).Item("CustShip_Mobile").ToString
                    Font = New Font(Font_Path, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                End If
                '-----------------
                If Dv_Cust.Count > 0 Then
                    If Not Dv_Cust(0).Item("Cust_Gst_Number").ToString = String.Empty Then
                        Rect_Item_HSN = New Rectangle(Rect_Item_HSN.Left, Rect_Item_HSN.Top + Rect_Item_HSN.Height, Rect_Item_HSN.Width, Rect_Item_HSN.Height)
                        Str_Msg = "Gst"
                        Font = New Font(Font_Path, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                        Rect_Item_Name = New Rectangle(Rect_Item_Name.Left, Rect_Item_Name.Top + Rect_Item_Name.Height, Rect_Item_Name.Width, Rect_Item_Name.Height)
                        Str_Msg = Dv_Cust(0).Item("Cust_Gst_Number").ToString
                        Font = New Font(Font_Path, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                    End If
                End If
            Else
                '-----------------
                Str_Msg = "Name"
                Font = New Font(Font_Path, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                If Dv_Cust.Count > 0 Then
                    Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Rect_Item_SNo.Width * 0.8), Rect_Item_HSN.Height)
                    Str_Msg = Dv_Cust(0).Item("Cust_Name").ToString
                    Font = New Font(Font_Path, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                End If
                '-----------------
                Rect_Item_HSN = New Rectangle(Rect_Item_HSN.Left, Rect_Item_HSN.Top + Rect_Item_HSN.Height, Rect_Item_HSN.Width, Rect_Item_HSN.Height)
                Str_Msg = "Address"
                Font = New Font(Font_Path, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                If Dv_Cust.Count > 0 Then
                    Rect_Item_Name = New Rectangle(Rect_Item_Name.Left, Rect_Item_Name.Top + Rect_Item_Name.Height, Rect_Item_Name.Width, Rect_Item_Name.Height)
                    Str_Msg = Dv_Cust(0).Item("Cust_Address_1").ToString
                    Font = New Font(Font_Path, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                End If
                '-----------------
                If Dv_Cust.Count > 0 Then
                    If Not Dv_Cust(0).Item("Cust_Address_2").ToString = String.Empty Then
                        Rect_Item_HSN = New Rectangle(Rect_Item_HSN.Left, Rect_Item_HSN.Top + Rect_Item_HSN.Height, Rect_Item_HSN.Width, Rect_Item_HSN.Height)
                        Str_Msg = ""
                        Font = New Font(Font_Path, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                        Rect_Item_Name = New Rectangle(Rect_Item_Name.Left, Rect_Item_Name.Top + Rect_Item_Name.Height, Rect_Item_Name.Width, Rect_Item_Name.Height)
                        Str_Msg = Dv_Cust(0).Item("Cust_Address_2").ToString
                        Font = New Font(Font_Path, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                    End If
                    If Not Dv_Cust(0).Item("Cust_Address_3").ToString = String.Empty Then
                        Rect_Item_HSN = New Rectangle(Rect_Item_HSN.Left, Rect_Item_HSN.Top + Rect_Item_HSN.Height, Rect_Item_HSN.Width, Rect_Item_HSN.Height)
                        Str_Msg = ""
                        Font = New Font(Font_Path, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                        Rect_Item_Name = New Rectangle(Rect_Item_Name.Left, Rect_Item_Name.Top + Rect_Item_Name.Height, Rect_Item_Name.Width, Rect_Item_Name.Height)
                        Str_Msg = Dv_Cust(0).Item("Cust_Address_3").ToString
                        Font = New Font(Font_Path, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                    End If
                End If
                '-----------------
                Rect_Item_HSN = New Rectangle(Rect_Item_HSN.Left, Rect_Item_HSN.Top + Rect_Item_HSN.Height, Rect_Item_HSN.Width, Rect_Item_HSN.Height)
                Str_Msg = "Place"
                Font = New Font(Font_Path, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                If Dv_Cust.Count > 0 Then
                    Rect_Item_Name = New Rectangle(Rect_Item_Name.Left, Rect_Item_Name.Top + Rect_Item_Name.Height, Rect_Item_Name.Width, Rect_Item_Name.Height)
                    Str_Msg = Dv_Cust(0).Item("Cust_Place").ToString
                    Font = New Font(Font_Path, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                End If
                '-----------------
                Rect_Item_HSN = New Rectangle(Rect_Item_HSN.Left, Rect_Item_HSN.Top + Rect_Item_HSN.Height, Rect_Item_HSN.Width, Rect_Item_HSN.Height)
                Str_Msg = "City"
                Font = New Font(Font_Path, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                If Dv_Cust.Count > 0 Then
                    Rect_Item_Name = New Rectangle(Rect_Item_Name.Left, Rect_Item_Name.Top + Rect_Item_Name.Height, Rect_Item_Name.Width, Rect_Item_Name.Height)
                    Str_Msg = Dv_Cust(0).Item("Cust_City").ToString
                    If Not Dv_Cust(0).Item("Cust_PinCode").ToString = String.Empty Then
                        Str_Msg = Str_Msg & ", " & Dv_Cust(0).Item("Cust_PinCode").ToString
                    End If
                    Font = New Font(Font_Path, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                End If
                '-----------------
                Rect_Item_HSN = New Rectangle(Rect_Item_HSN.Left, Rect_Item_HSN.Top + Rect_Item_HSN.Height, Rect_Item_HSN.Width, Rect_Item_HSN.Height)
                Str_Msg = "Phone"
                Font = New Font(Font_Path, 8, FontStyle.Regular)
                e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                ' Unlike the shipping branch, the Phone value here is drawn whenever Dv_Cust has a
                ' row, even if the mobile number is blank.
                If Dv_Cust.Count > 0 Then
                    Rect_Item_Name = New Rectangle(Rect_Item_Name.Left, Rect_Item_Name.Top + Rect_Item_Name.Height, Rect_Item_Name.Width, Rect_Item_Name.Height)
                    Str_Msg = Dv_Cust(0).Item("Cust_Mobile").ToString
                    Font = New Font(Font_Path, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                End If
                '-----------------
                If Dv_Cust.Count > 0 Then
                    If Not Dv_Cust(0).Item("Cust_Gst_Number").ToString = String.Empty Then
                        Rect_Item_HSN = New Rectangle(Rect_Item_HSN.Left, Rect_Item_HSN.Top + Rect_Item_HSN.Height, Rect_Item_HSN.Width, Rect_Item_HSN.Height)
                        Str_Msg = "Gst"
                        Font = New Font(Font_Path, 8, FontStyle.Regular)
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                        Rect_Item_Name = New Rectangle(Rect_Item_Name.Left, Rect_Item_Name.Top + Rect_Item_Name.Height, Rect_Item_Name.Width, Rect_Item_Name.Height)
                        Str_Msg = Dv_Cust(0).Item("Cust_Gst_Number").ToString
                        Font = New Font(Font_Path, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                    End If
                End If
                '-----------------
            End If
            ' The label column moves for every row, so its bottom marks the end of the customer
            ' block. Both branches draw at least five rows (Name, Address, Place, City, Phone),
            ' which is more than the three invoice rows on the right.
            C_Top = Rect_Item_HSN.Top + Rect_Item_HSN.Height + 3
            ' The right banner is the left banner shifted by its own width, so it has the same
            ' size and covers the right half.
            rec = New Rectangle(rec.Left + rec.Width, rec.Top, rec.Width, rec.Height)
            pen.DashStyle = Drawing2D.DashStyle.Solid
            pen.Color = Color.Black
            e.Graphics.FillRectangle(pen.Brush, rec)      'Invoice Details
            Str_Msg = "Invoice Details"
            Font = New Font(Font_Path, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str_Msg, Font, Brushes.White, rec, Sfa1)
            ' The invoice details occupy the right half, starting at the top of the customer rows.
            ' The label cell takes 70% and the value cell 30%; both are right-aligned, so each
            ' label sits next to its value.
            Rect_Item_SNo = New Rectangle(Rect_Item_SNo.Left + Rect_Item_SNo.Width, Rect_Item_SNo.Top, Rect_Item_SNo.Width, Rect_Item_SNo.Height)
            Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, Rect_Item_SNo.Top, CInt(Rect_Item_SNo.Width * 0.7), Rect_Item_SNo.Height)
            Str_Msg = "Date"
            Font = New Font(Font_Path, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Sfa1)
            Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Rect_Item_SNo.Width * 0.3), Rect_Item_HSN.Height)
            ' Dv_Head must hold at least one row. Without one, this indexing throws and the catch
            ' block reports the error before any item is printed.
            Str_Msg = Format(Dv_Head(0).Item("Bill_Date"), "dd/MM/yyyy")
            Font = New Font(Font_Path, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Sfa1)
            Rect_Item_HSN = New Rectangle(Rect_Item_HSN.Left, Rect_Item_HSN.Top + Rect_Item_HSN.Height, Rect_Item_HSN.Width, Rect_Item_HSN.Height)
            Str_Msg = "Number"
            Font = New Font(Font_Path, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Sfa1)
            Rect_Item_Name = New Rectangle(Rect_Item_Name.Left, Rect_Item_Name.Top + Rect_Item_Name.Height, Rect_Item_Name.Width, Rect_Item_Name.Height)
            ' The invoice number is the bill reference joined to the trimmed counter code, e.g.
            ' 125 and " A1 " print as "125/A1".
            Str_Msg = Dv_Head(0).Item("Bill_Ref_No").ToString & "/" & Trim(Dv_Head(0).Item("Ctr_Code").ToString)
            Font = New Font(Font_Path, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Sfa1)
            Rect_Item_HSN = New Rectangle(Rect_Item_HSN.Left, Rect_Item_HSN.Top + Rect_Item_HSN.Height, Rect_Item_HSN.Width, Rect_Item_HSN.Height)
            Str_Msg = "Amount"
            Font = New Font(Font_Path, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Sfa1)
            Rect_Item_Name = New Rectangle(Rect_Item_Name.Left, Rect_Item_Name.Top + Rect_Item_Name.Height, Rect_Item_Name.Width, Rect_Item_Name.Height)
            ' Val turns empty or DBNull text into 0 before the shared Format_AmtWithPaise pattern
            ' is applied.
            Str_Msg = Format(Val(Dv_Head(0).Item("Bill_Net_Amt").ToString), Format_AmtWithPaise)
            Font = New Font(Font_Path, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Sfa1)
            ' This separator lies below both the customer and the invoice blocks, because C_Top
            ' was taken from the taller customer column.
            e.Graphics.DrawLine(Pens.Gray, C_Lef, C_Top, Page_Width, C_Top)
            Rect_Item_SNo = New Rectangle(C_Lef, C_Top + 2, CInt(Page_Width * 0.05), Col)
            Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left + Rect_Item_SNo.Width, Rect_Item_SNo.Top, CInt(Page_Width * 0.1), Col)
            Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Page_Width * 0.31), Col)
            Rect_Item_Qty = New Rectangle(Rect_Item_Name.Left + Rect_Item_Name.Width, Rect_Item_Name.Top, CInt(Page_Width * 0.1), Col)
            RectQty_Rate = New Rectangle(Rect_Item_Qty.Left + Rect_Item_Qty.Width, Rect_Item_Qty.Top, CInt(Page_Width * 0.12), Col)
            Rect_Tax_Perc = New Rectangle(RectQty_Rate.Left + RectQty_Rate.Width, RectQty_Rate.Top, CInt(Page_Width * 0.12), Col)
            Rect_Net_Amt = New Rectangle(Rect_Tax_Perc.Left + Rect_Tax_Perc.Width, Rect_Tax_Perc.Top, CInt(Page_Width * 0.2), Col)
            Font = New Font(Font_Path, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", Font, Brushes.Black, Rect_Item_SNo, Str_Format_Centre)
            e.Graphics.DrawString("Hsn Code", Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
            e.Graphics.DrawString("Description", Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
            e.Graphics.DrawString("Qty", Font, Brushes.Black, Rect_Item_Qty, Sfa1)
            e.Graphics.DrawString("Rate", Font, Brushes.Black, RectQty_Rate, Sfa1)
            e.Graphics.DrawString("Gst%", Font, Brushes.Black, Rect_Tax_Perc, Sfa1)
            e.Graphics.DrawString("Amount", Font, Brushes.Black, Rect_Net_Amt, Sfa1)
            ' A second separator closes the heading row. C_Top is not used for the item rows,
            ' which are positioned from Rect_Item_Name instead.
            C_Top = C_Top + Col + 2
            e.Graphics.DrawLine(Pens.Gray, C_Lef, C_Top, Page_Width, C_Top)
            ' The serial counter resumes from the value saved by the previous page, so numbering
            ' continues across pages.
            Loop_Count = More_Page_Sno

            ' The bill totals are read again on every page, even though only the last page prints
            ' them. Appending "" and passing the text to Val turns DBNull into 0.
            Bil_Basic_Amt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            Bil_Net_Amt = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")
            Bil_Tax_Amt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            Bil_Item_Disc_Amt = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            Bil_Cash_Dis_Perc = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Bil_Cash_Dis_Amt = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")
            Bil_Item_Disc2_Amt = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString & "")
            Bil_Cash_Disc2_Perc = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString & "")
            Bil_Cash_Disc2_Amt = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString & "")
            Bil_Exchange_Amt = Val(Dv_Head(0)("Bill_Exchange_amt").ToString & "")
            Bil_Paym_Srv_Chrg_Amt = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            Bil_TCS_Amt = Val(Dv_Head(0)("Bill_TCS_Amt").ToString & "")
            Bil_Packing_Amt = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            Bil_Freight_Amt = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            Bil_Round_Off_Amt = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            Bil_Redeem_Dis_amt = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")
            Bil_Paym_Cash_Tender = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString & "")
            Bil_Paym_Cash_Return = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString & "")
            Total_Qty = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")

            Font = New Font(Font_Path, 8, FontStyle.Regular)

            Col = 15
            Dim Is_Tax_Include As Boolean = True
            ' The loop starts at More_Page_CurRow, which is the first row the previous page could
            ' not fit, or 0 for a new job.
            For ind = More_Page_CurRow To Dv_Dtl.Count - 1
                ' Rows with a non-zero void quantity are skipped completely: they are neither
                ' printed nor counted in the serial numbers.
                If Val(Dv_Dtl(ind).Item("Bill_Void_Qty").ToString & "") = 0 Then
                    I_Item_Code = Val(Dv_Dtl(ind).Item("Bill_Item_Code").ToString & "")
                    Bil_Qty = Val(Dv_Dtl(ind).Item("Bill_Qty").ToString & "")
                    Sel_Perc = Val(Dv_Dtl(ind).Item("Bill_Selling").ToString & "")
                    Bil_Basic_Amt_Ro = Val(Dv_Dtl(ind).Item("Bill_Basic_Amt").ToString & "")
                    Itm_Net_Amt = Val(Dv_Dtl(ind).Item("Bill_Net_Amt").ToString & "")
                    Bil_Item_Disc_Perc = Val(Dv_Dtl(ind).Item("Bill_Item_Disc_Perc").ToString & "")
                    Itm_Disc_Amt = Val(Dv_Dtl(ind).Item("Bill_Item_Disc_Amt").ToString & "")
                    Itm_Disc2_Amt = Val(Dv_Dtl(ind).Item("Bill_Item_Disc2_Amt").ToString & "")
                    Itm_Exchange_Amt = Val(Dv_Dtl(ind).Item("Bill_Exchange_amt").ToString & "")
                    Bil_Tax_Perc = Val(Dv_Dtl(ind).Item("Bill_Vat_Perc").ToString & "")
                    Itm_Tax_Amt = Val(Dv_Dtl(ind).Item("Bill_Vat_Amt").ToString & "")
                    Item_Pos = Dv_Batch.Find(Val(Dv_Dtl(ind)("Bill_Batch_Code").ToString & ""))
                    Bil_MRP = Val(Dv_Dtl(ind).Item("Bill_MRP").ToString & "")
                    Itm_Freight_Amt = Val(Dv_Dtl(ind).Item("Bill_Freight_Amt").ToString & "")
                    Itm_Packing_Amt = Val(Dv_Dtl(ind).Item("Bill_Packing_Amt").ToString & "")
                    ' Rows with formula id 13 print their stored selling rate. For any other row
                    ' the rate becomes (basic - tax) / qty, e.g. basic 118, tax 18 and qty 2 give
                    ' a rate of 50. A zero quantity yields a non-finite Double here, not an
                    ' exception.
                    If Val(Dv_Dtl(ind)("Bill_Formula_Id").ToString & "") <> 13 Then
                        Is_Tax_Include = False
                        Sel_Perc = (Bil_Basic_Amt_Ro - Itm_Tax_Amt) / Bil_Qty
                        Bil_Basic_Amt_Ro = Bil_Basic_Amt_Ro - Itm_Tax_Amt
                    End If
                    Itm_Net_Amt = Itm_Net_Amt - (Itm_Freight_Amt + Itm_Packing_Amt) 'If you change the position Please change Below
                    If Not Item_Pos < 0 Then
                        Bil_MRP = Val(Dv_Batch(Item_Pos).Item("Batch_Mrp") & "")
                    End If
                    ' DataView.Find returns -1 when the code is absent. In that case the name
                    ' stays as copied from the detail row, the HSN stays blank and the quantity
                    ' gets no decimals.
                    Item_Pos = Dv_Item.Find(I_Item_Code)

                    ' Itm_Decimal holds the item name trimmed and upper-cased. It is first taken
                    ' from the detail row and then replaced by the item master name when the code
                    ' is found.
                    Itm_Decimal = Trim(Dv_Dtl(ind)!Bill_Item_Name.ToString & "").ToUpper
                    Str_Gst_HSN = ""
                    Item_Decimal = 0
                    If Item_Pos >= 0 Then
                        Itm_Decimal = Trim((Dv_Item(Item_Pos)("item_name").ToString & "")).ToUpper
                        Str_Gst_HSN = Trim((Dv_Item(Item_Pos)("Item_Gst_HSN").ToString & "")).ToUpper
                        Item_Decimal = Val(Dv_Item(Item_Pos)("item_decimal").ToString & "")
                    End If

                    Loop_Count += 1

                    ' The quantity format depends on the item's decimals: 0 gives "#0" and 3 gives
                    ' "#0.000". For example, 2.5 with 3 decimals prints "2.500", and 2.4 with 0
                    ' decimals prints "2".
                    Item_Qty = Format(Bil_Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                    If Item_Decimal > Max_Item_Decimal Then Max_Item_Decimal = Item_Decimal
                    C_Top = Rect_Item_Name.Top + Rect_Item_Name.Height + 2

                    ' A row fits only if it starts above Page_Height_Int minus (18 + Bottom_Skip)
                    ' rows, which keeps room for the summary block. For example, height 1100 with
                    ' Bottom_Skip 2 gives 1100 - (270 + 30) = 800, so a row at 800 or lower goes
                    ' to the next page.
                    If C_Top >= Page_Height_Int - ((Col * 18) + (Sales_Print_Ini.Bottom_Skip * Col)) Then
                        ' A continued page gets a single line at the 17-row mark. This is the same
                        ' Y at which the last page draws its summary lines, one row below the
                        ' break threshold.
                        e.Graphics.DrawLine(Pens.Gray, C_Lef, Page_Height_Int - ((Col * 17) + (Sales_Print_Ini.Bottom_Skip * Col)), Page_Width, Page_Height_Int - ((Col * 17) + (Sales_Print_Ini.Bottom_Skip * Col)))

                        ' "Continue ..." is printed right-aligned two rows above the page height.
                        C_Top = Page_Height_Int - (Col * 2)
                        rec = New Rectangle(C_Lef, C_Top, Page_Width, Col)
                        Str_Msg = "Continue ..."
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, rec, Sfa1)
                        e.HasMorePages = True
                        ' The current row has not been drawn, so it becomes the next start.
                        ' Loop_Count - 1 undoes this row's increment so that it keeps its number
                        ' on the next page. Exit Sub skips all the totals.
                        More_Page_CurRow = ind
                        More_Page_Sno = Loop_Count - 1
                        Exit Sub
                    End If


                    Rect_Item_SNo = New Rectangle(C_Lef, C_Top + 2, CInt(Page_Width * 0.05), Col)
                    Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left + Rect_Item_SNo.Width, Rect_Item_SNo.Top, CInt(Page_Width * 0.1), Col)
                    Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Page_Width * 0.31), Col)
                    Rect_Item_Qty = New Rectangle(Rect_Item_Name.Left + Rect_Item_Name.Width, Rect_Item_Name.Top, CInt(Page_Width * 0.1), Col)
                    RectQty_Rate = New Rectangle(Rect_Item_Qty.Left + Rect_Item_Qty.Width, Rect_Item_Qty.Top, CInt(Page_Width * 0.12), Col)
                    Rect_Tax_Perc = New Rectangle(RectQty_Rate.Left + RectQty_Rate.Width, RectQty_Rate.Top, CInt(Page_Width * 0.12), Col)
                    Rect_Net_Amt = New Rectangle(Rect_Tax_Perc.Left + Rect_Tax_Perc.Width, Rect_Tax_Perc.Top, CInt(Page_Width * 0.2), Col)

                    ' DrawString receives the Integer serial number, which Visual Basic converts
                    ' to text implicitly.
                    e.Graphics.DrawString(Loop_Count, Font, Brushes.Black, Rect_Item_SNo, Str_Format_Centre)
                    e.Graphics.DrawString(Str_Gst_HSN, Font, Brushes.Black, Rect_Item_HSN, Str_Format_Centre)
                    e.Graphics.DrawString(Itm_Decimal, Font, Brushes.Black, Rect_Item_Name, Str_Format_Centre)
                    e.Graphics.DrawString(Format(Sel_Perc, Format_AmtWithPaise), Font, Brushes.Black, RectQty_Rate, Sfa1)
                    e.Graphics.DrawString(Item_Qty, Font, Brushes.Black, Rect_Item_Qty, Sfa1)
                    ' The GST percentage cell is left blank for rows with a zero rate.
                    If Not Val(Bil_Tax_Perc) = 0 Then e.Graphics.DrawString(Format(Bil_Tax_Perc, Format_AmtWithPaise), Font, Brushes.Black, Rect_Tax_Perc, Sfa1)
                    e.Graphics.DrawString(Format(Itm_Net_Amt, Format_AmtWithPaise), Font, Brushes.Black, Rect_Net_Amt, Sfa1)
                End If

            Next ind
            ' Execution reaches this point only after the loop has finished, when ind is one past
            ' the last index, so the test holds. More_Page_CurRow is reset for the next job and
            ' HasMorePages = False ends this one.
            More_Page_CurRow = ind
            If ind >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If


            ' The summary Y is Page_Height_Int - (17 + Bottom_Skip) * Col, e.g. 1100 - 285 = 815
            ' for Bottom_Skip 2. A double rule is drawn 2 units apart, and both the tax summary
            ' and the totals column start at this Y.
            e.Graphics.DrawLine(Pens.Gray, C_Lef, Page_Height_Int - ((Col * 17) + (Sales_Print_Ini.Bottom_Skip * Col)), Page_Width, Page_Height_Int - ((Col * 17) + (Sales_Print_Ini.Bottom_Skip * Col)))
            e.Graphics.DrawLine(Pens.Gray, C_Lef, Page_Height_Int - ((Col * 17) + (Sales_Print_Ini.Bottom_Skip * Col)) - 2, Page_Width, Page_Height_Int - ((Col * 17) + (Sales_Print_Ini.Bottom_Skip * Col)) - 2)

            ' The tax summary is printed only when Dv_TaxSum has rows, and it fills the left 70%
            ' of the page from the summary Y downward.
            If Dv_TaxSum.Count > 0 Then
                ' The Tax%, Amt and Gst columns take 15, 27 and 17 percent of the 70% block. Each
                ' of the two split-tax columns after them takes 17 percent of the full page width.
                Rect_Item_SNo = New Rectangle(C_Lef, Page_Height_Int - ((Col * 17) + (Sales_Print_Ini.Bottom_Skip * Col)), CInt(Page_Width * 0.7), Col)
                C_Top = Rect_Item_SNo.Top
                Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, C_Top, CInt(Rect_Item_SNo.Width * 0.15), Col)
                Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, C_Top, CInt(Rect_Item_SNo.Width * 0.27), Col)
                Rect_Item_Qty = New Rectangle(Rect_Item_Name.Left + Rect_Item_Name.Width, C_Top, CInt(Rect_Item_SNo.Width * 0.17), Col)
                Rect_Item_Qty_Col = New Rectangle(Rect_Item_Qty.Left + Rect_Item_Qty.Width, C_Top, CInt(Page_Width * 0.17), Col)
                Rect_Tax_Perc_Col = New Rectangle(Rect_Item_Qty_Col.Left + Rect_Item_Qty_Col.Width, C_Top, CInt(Page_Width * 0.17), Col)
                Font = New Font(Font_Path, 8, FontStyle.Bold)
                e.Graphics.DrawString("Tax%", Font, Brushes.Black, Rect_Item_HSN, Sfa1)
                e.Graphics.DrawString("Amt", Font, Brushes.Black, Rect_Item_Name, Sfa1)
                e.Graphics.DrawString("Gst", Font, Brushes.Black, Rect_Item_Qty, Sfa1)
                If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                    e.Graphics.DrawString("IGst", Font, Brushes.Black, Rect_Item_Qty_Col, Sfa1)
                Else
                    e.Graphics.DrawString("SGst", Font, Brushes.Black, Rect_Item_Qty_Col, Sfa1)
                    e.Graphics.DrawString("CGst", Font, Brushes.Black, Rect_Tax_Perc_Col, Sfa1)
                End If
                Font = New Font(Font_Path, 8, FontStyle.Regular)
                C_Top = C_Top + Col
                For ind = 0 To Dv_TaxSum.Count - 1
                    Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, C_Top, CInt(Rect_Item_SNo.Width * 0.15), Col)
                    Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, C_Top, CInt(Rect_Item_SNo.Width * 0.27), Col)
                    Rect_Item_Qty = New Rectangle(Rect_Item_Name.Left + Rect_Item_Name.Width, C_Top, CInt(Rect_Item_SNo.Width * 0.17), Col)
                    Rect_Item_Qty_Col = New Rectangle(Rect_Item_Qty.Left + Rect_Item_Qty.Width, C_Top, CInt(Page_Width * 0.17), Col)
                    Rect_Tax_Perc_Col = New Rectangle(Rect_Item_Qty_Col.Left + Rect_Item_Qty_Col.Width, C_Top, CInt(Page_Width * 0.17), Col)
                    Str_Msg = Format(Val(Dv_TaxSum(ind)("Bill_Vat_Perc") & ""), "#0.00")
                    e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Sfa1)
                    ' The taxable value is the rate group's net amount minus TCS, packing,
                    ' freight, tax and the three cess amounts, e.g. a net of 1180 with tax 180 and
                    ' every other amount zero prints 1000.
                    Str_Msg = Format(Val(Dv_TaxSum(ind)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(ind)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(ind)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(ind)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(ind)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(ind)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(ind)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(ind)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                    e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Name, Sfa1)
                    Str_Msg = Format(Val(Dv_TaxSum(ind)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                    e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Qty, Sfa1)
                    If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                        Str_Msg = Format(Val(Dv_TaxSum(ind)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Qty_Col, Sfa1)
                    Else
                        Str_Msg = Format(Val(Dv_TaxSum(ind)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Qty_Col, Sfa1)
                        Str_Msg = Format(Val(Dv_TaxSum(ind)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Tax_Perc_Col, Sfa1)
                    End If
                    ' Each rate group takes one row, and a cess line adds a second row under it.
                    C_Top = C_Top + Col
                    ' The cess line appears only when the cess amount is non-zero. Additional cess
                    ' is printed on that same line, so an additional cess with zero ordinary cess
                    ' is not shown.
                    If Not Val(Dv_TaxSum(ind)("Bill_Cess_Amt") & "") = 0 Then
                        Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, C_Top, CInt(Rect_Item_SNo.Width * 0.15), Col)
                        Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, C_Top, CInt(Rect_Item_SNo.Width * 0.27), Col)
                        Rect_Item_Qty = New Rectangle(Rect_Item_Name.Left + Rect_Item_Name.Width, C_Top, CInt(Rect_Item_SNo.Width * 0.17), Col)
                        Rect_Item_Qty_Col = New Rectangle(Rect_Item_Qty.Left + Rect_Item_Qty.Width, C_Top, CInt(Page_Width * 0.17), Col)
                        Rect_Tax_Perc_Col = New Rectangle(Rect_Item_Qty_Col.Left + Rect_Item_Qty_Col.Width, C_Top, CInt(Page_Width * 0.17), Col)
                        Str_Msg = "+ Cess "
                        Str_Msg = Str_Msg & Format(Val(Dv_TaxSum(ind)("Bill_Cess_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_HSN, Sfa1)
                        Str_Msg = Format(Val(Dv_TaxSum(ind)("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Qty, Sfa1)
                        If Not Val(Dv_TaxSum(ind)("Bill_AddlCess_Amt") & "") = 0 Then
                            Str_Msg = "Addl Cess"
                            e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_Qty_Col, Sfa1)
                            Str_Msg = Format(Val(Dv_TaxSum(ind)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Tax_Perc_Col, Sfa1)
                        End If
                        C_Top = C_Top + Col
                    End If
                Next ind
            End If

            ' The totals column runs from 70% of the width to the right edge, split half label and
            ' half value, and starts with the Total row at the summary Y.
            Rect_Item_SNo = New Rectangle(CInt(Page_Width * 0.7), Page_Height_Int - ((Col * 17) + (Sales_Print_Ini.Bottom_Skip * Col)), CInt(Page_Width * 0.3), Col)
            Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, Rect_Item_SNo.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
            Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
            e.Graphics.DrawString("Total :", Font, Brushes.Black, Rect_Item_HSN, Sfa1)

            ' When any row in this call was not formula 13, the bill tax is taken off the basic
            ' total, matching the ex-tax rates printed in the rows.
            If Not Is_Tax_Include Then Bil_Basic_Amt = Bil_Basic_Amt - Bil_Tax_Amt

            Font = New Font(Font_Path, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bil_Basic_Amt, Format_AmtWithPaise), Font, Brushes.Black, Rect_Item_Name, Sfa1)
            Font = New Font(Font_Path, 8, FontStyle.Regular)
            Ie = 7

            ' Each optional line is drawn only when its amount is non-zero. Each one moves
            ' Rect_Item_SNo down one row, so the Gst and Round Off rows always land directly under
            ' the lines that did appear.
            If Val(Bil_Item_Disc_Amt) <> 0 Then
                Ie = Ie - 1
                Rect_Item_SNo = New Rectangle(CInt(Page_Width * 0.7), Rect_Item_SNo.Top + Rect_Item_SNo.Height, CInt(Page_Width * 0.3), Col)
                Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, Rect_Item_SNo.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
                Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
                e.Graphics.DrawString("(-) Item Dis :", Font, Brushes.Black, Rect_Item_HSN, Sfa1)
                Font = New Font(Font_Path, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bil_Item_Disc_Amt, Format_AmtWithPaise), Font, Brushes.Black, Rect_Item_Name, Sfa1)
                Font = New Font(Font_Path, 8, FontStyle.Regular)
            End If
            If Val(Bil_Item_Disc2_Amt) <> 0 Then
                Ie = Ie - 1
                Rect_Item_SNo = New Rectangle(CInt(Page_Width * 0.7), Rect_Item_SNo.Top + Rect_Item_SNo.Height, CInt(Page_Width * 0.3), Col)
                Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, Rect_Item_SNo.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
                Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
                e.Graphics.DrawString("(-) I.Off Dis:", Font, Brushes.Black, Rect_Item_HSN, Sfa1)
                Font = New Font(Font_Path, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bil_Item_Disc2_Amt, Format_AmtWithPaise), Font, Brushes.Black, Rect_Item_Name, Sfa1)
                Font = New Font(Font_Path, 8, FontStyle.Regular)
            End If


            If Val(Bil_Cash_Dis_Amt) <> 0 Then
                Ie = Ie - 1
                Rect_Item_SNo = New Rectangle(CInt(Page_Width * 0.7), Rect_Item_SNo.Top + Rect_Item_SNo.Height, CInt(Page_Width * 0.3), Col)
                Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, Rect_Item_SNo.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
                Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
                e.Graphics.DrawString("(-) Cash Dis :", Font, Brushes.Black, Rect_Item_HSN, Sfa1)
                Font = New Font(Font_Path, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bil_Cash_Dis_Amt, Format_AmtWithPaise), Font, Brushes.Black, Rect_Item_Name, Sfa1)
                Font = New Font(Font_Path, 8, FontStyle.Regular)
            End If
            If Val(Bil_Cash_Disc2_Amt) <> 0 Then
                Ie = Ie - 1
                Rect_Item_SNo = New Rectangle(CInt(Page_Width * 0.7), Rect_Item_SNo.Top + Rect_Item_SNo.Height, CInt(Page_Width * 0.3), Col)
                Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, Rect_Item_SNo.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
                Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
                e.Graphics.DrawString("(-) Offr Dis :", Font, Brushes.Black, Rect_Item_HSN, Sfa1)
                Font = New Font(Font_Path, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bil_Cash_Disc2_Amt, Format_AmtWithPaise), Font, Brushes.Black, Rect_Item_Name, Sfa1)
                Font = New Font(Font_Path, 8, FontStyle.Regular)
            End If
            If Val(Bil_Redeem_Dis_amt) <> 0 Then
                Ie = Ie - 1
                Rect_Item_SNo = New Rectangle(CInt(Page_Width * 0.7), Rect_Item_SNo.Top + Rect_Item_SNo.Height, CInt(Page_Width * 0.3), Col)
                Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, Rect_Item_SNo.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
                Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
                e.Graphics.DrawString("(-) Loya Dis :", Font, Brushes.Black, Rect_Item_HSN, Sfa1)
                Font = New Font(Font_Path, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bil_Redeem_Dis_amt, Format_AmtWithPaise), Font, Brushes.Black, Rect_Item_Name, Sfa1)
                Font = New Font(Font_Path, 8, FontStyle.Regular)
            End If


            ' Lines marked "(+)" are additions. Like the "(-)" lines, they only print header
            ' amounts and do not change Bil_Net_Amt.
            If Val(Bil_TCS_Amt) <> 0 Then
                Ie = Ie - 1
                Rect_Item_SNo = New Rectangle(CInt(Page_Width * 0.7), Rect_Item_SNo.Top + Rect_Item_SNo.Height, CInt(Page_Width * 0.3), Col)
                Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, Rect_Item_SNo.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
                Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
                e.Graphics.DrawString("(+) TCS :", Font, Brushes.Black, Rect_Item_HSN, Sfa1)
                Font = New Font(Font_Path, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bil_TCS_Amt, Format_AmtWithPaise), Font, Brushes.Black, Rect_Item_Name, Sfa1)
                Font = New Font(Font_Path, 8, FontStyle.Regular)
            End If
            If Val(Bil_Packing_Amt) <> 0 Then
                Ie = Ie - 1
                Rect_Item_SNo = New Rectangle(CInt(Page_Width * 0.7), Rect_Item_SNo.Top + Rect_Item_SNo.Height, CInt(Page_Width * 0.3), Col)
                Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, Rect_Item_SNo.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
                Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
                e.Graphics.DrawString("(+) Packing  :", Font, Brushes.Black, Rect_Item_HSN, Sfa1)
                Font = New Font(Font_Path, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bil_Packing_Amt, Format_AmtWithPaise), Font, Brushes.Black, Rect_Item_Name, Sfa1)
                Font = New Font(Font_Path, 8, FontStyle.Regular)
            End If
            If Val(Bil_Freight_Amt) <> 0 Then
                Ie = Ie - 1
                Rect_Item_SNo = New Rectangle(CInt(Page_Width * 0.7), Rect_Item_SNo.Top + Rect_Item_SNo.Height, CInt(Page_Width * 0.3), Col)
                Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, Rect_Item_SNo.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
                Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
                e.Graphics.DrawString("(+) Freight  :", Font, Brushes.Black, Rect_Item_HSN, Sfa1)
                Font = New Font(Font_Path, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bil_Freight_Amt, Format_AmtWithPaise), Font, Brushes.Black, Rect_Item_Name, Sfa1)
                Font = New Font(Font_Path, 8, FontStyle.Regular)
            End If
            ' The tax row is always printed, as IGst or Gst according to the same bill-type test,
            ' and shows the header tax amount.
            Rect_Item_SNo = New Rectangle(CInt(Page_Width * 0.7), Rect_Item_SNo.Top + Rect_Item_SNo.Height, CInt(Page_Width * 0.3), Col)
            Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, Rect_Item_SNo.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
            Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
            If Val(Dv_Head(0)("Bill_Type") & "") = 2 Or Val(Dv_Head(0)("Bill_Type") & "") = 5 Or Val(Dv_Head(0)("Bill_Type") & "") = 6 Or Val(Dv_Head(0)("Bill_Type") & "") = 7 Then
                e.Graphics.DrawString("IGst :", Font, Brushes.Black, Rect_Item_HSN, Sfa1)
            Else
                e.Graphics.DrawString("Gst :", Font, Brushes.Black, Rect_Item_HSN, Sfa1)
            End If
            Font = New Font(Font_Path, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bil_Tax_Amt, Format_AmtWithPaise), Font, Brushes.Black, Rect_Item_Name, Sfa1)
            Font = New Font(Font_Path, 8, FontStyle.Regular)

            Rect_Item_SNo = New Rectangle(CInt(Page_Width * 0.7), Rect_Item_SNo.Top + Rect_Item_SNo.Height, CInt(Page_Width * 0.3), Col)
            Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, Rect_Item_SNo.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
            Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
            ' Round Off is always printed, even when it is zero.
            e.Graphics.DrawString("Round Off :", Font, Brushes.Black, Rect_Item_HSN, Sfa1)
            Font = New Font(Font_Path, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bil_Round_Off_Amt, Format_AmtWithPaise), Font, Brushes.Black, Rect_Item_Name, Sfa1)
            Font = New Font(Font_Path, 8, FontStyle.Regular)
            obj = New Cls_Amount_2_Words
            Rec_data_Center = New Rectangle(C_Lef, Rect_Item_SNo.Top + (Rect_Item_SNo.Height * Ie), CInt(Page_Width * 0.7), Col * 2)
            ' The amount in words is produced by Cls_Amount_2_Words from the header net amount.
            e.Graphics.DrawString(obj.ConvertNumberToWords(Bil_Net_Amt, False), Font, Brushes.Black, Rec_data_Center, Str_Format_Centre)
            ' The Net Amount row sits one row below Round Off and shows its value in a larger
            ' 10-point bold font.
            Rect_Item_SNo = New Rectangle(CInt(Page_Width * 0.7), Rect_Item_SNo.Top + Rect_Item_SNo.Height, CInt(Page_Width * 0.3), Col)
            Rect_Item_HSN = New Rectangle(Rect_Item_SNo.Left, Rect_Item_SNo.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
            Rect_Item_Name = New Rectangle(Rect_Item_HSN.Left + Rect_Item_HSN.Width, Rect_Item_HSN.Top, CInt(Rect_Item_SNo.Width * 0.5), Col)
            e.Graphics.DrawString("Net Amount :", Font, Brushes.Black, Rect_Item_HSN, Sfa1)
            Font = New Font(Font_Path, 10, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bil_Net_Amt, Format_AmtWithPaise), Font, Brushes.Black, Rect_Item_Name, Sfa1)
            Font = New Font(Font_Path, 8, FontStyle.Regular)
            ' The footer line is drawn at Page_Height_Int - (8 + Bottom_Skip) * Col, nine rows
            ' below the summary Y.
            C_Top = Page_Height_Int - ((Col * 8) + (Sales_Print_Ini.Bottom_Skip * Col))

            e.Graphics.DrawLine(Pens.Gray, C_Lef, C_Top, Page_Width, C_Top)

            ' The note is printed only when the first note row has text. It uses a 78-unit
            ' underlined label, and LSet pads or cuts the text to 50 characters.
            If Dv_Note.Count > 0 Then
                If Not Dv_Note(0).Item("Bill_Note").ToString = String.Empty Then
                    C_Top = C_Top + Col
                    Rect_Item_SNo = New Rectangle(C_Lef, C_Top, 78, Col)
                    Str_Msg = "Note :"
                    Font = New Font(Font_Path, 8, FontStyle.Bold Or FontStyle.Underline)
                    e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rect_Item_SNo, Str_Format_Centre)
                    Rec_data_Center = New Rectangle(Rect_Item_SNo.Left + Rect_Item_SNo.Width, Rect_Item_SNo.Top, Page_Width - Rect_Item_SNo.Width, Col)
                    Str_Msg = LSet(Dv_Note(0).Item("Bill_Note").ToString, 50)
                    Font = New Font(Font_Path, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, Rec_data_Center, Str_Format_Centre)
                    Font = New Font(Font_Path, 8, FontStyle.Regular)
                End If
                ' This runs whenever Dv_Note has a row. With a note, C_Top becomes the bottom of
                ' the note row. Without note text, Rec_data_Center still holds the words box, so
                ' either way C_Top ends two rows below the footer line. With no Dv_Note rows,
                ' C_Top stays on the footer line.
                C_Top = Rec_data_Center.Top + Rec_data_Center.Height
            End If
            '--------------------------------
            rec = New Rectangle(C_Lef, C_Top, Page_Width, Col)
            ' The right-aligned "Authorised Signatory" and the left-aligned Message_1 share one
            ' row.
            Str_Msg = "Authorised Signatory"
            e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, rec, Sfa1)
            Str_Msg = Sales_Print_Ini.Message_1
            e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, rec, Str_Format_Centre)
            C_Top = C_Top + Col
            rec = New Rectangle(C_Lef, C_Top, Page_Width, Col)
            Str_Msg = Sales_Print_Ini.Message_2
            e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, rec, Str_Format_Centre)
            C_Top = C_Top + Col
            rec = New Rectangle(C_Lef, C_Top, Page_Width, Col)
            Str_Msg = Sales_Print_Ini.Message_3
            e.Graphics.DrawString(Str_Msg, Font, Brushes.Black, rec, Str_Format_Centre)
            ' The loop bounds are inclusive, so it runs Bottom_Skip + 1 times, e.g. Bottom_Skip 2
            ' adds three rows.
            For I As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                C_Top = C_Top + Col
            Next
            e.Graphics.DrawString("", Font, Brushes.Black, C_Lef, C_Top)
            PC_Height = C_Top + Col
            '--------------------------------
        Catch ex As Exception
            ' Errors are reported with this method's name. Every place that sets HasMorePages to
            ' True is followed directly by Exit Sub, so a caught error leaves it False and
            ' printing stops after this page, with More_Page_CurRow and More_Page_Sno keeping
            ' whatever values they held.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_21", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub


End Class
