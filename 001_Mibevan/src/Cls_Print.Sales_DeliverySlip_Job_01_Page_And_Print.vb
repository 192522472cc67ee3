' Draws a one-page delivery slip for a sales bill using System.Drawing printing.
' Print_Sales_DeliverySlip fills the shared views (bill head, detail lines, payments, items,
' tenders, customer), builds a PrintDocument and passes it to Print_Or_Preview. The PrintPage
' handler then reads only those shared views and Sales_Print_Ini to lay out, from top to bottom:
' the company name, a black banner, the customer block, a grid of bill number, counter, date and
' time, the amount and signature rows, and an optional list of remind items. Those views must be
' loaded before the page event fires, which is why the loader fills them before printing starts.
' Throughout the handler, Top is a running vertical cursor that each row moves down by LineHgt.
Imports Bpartner.ModPrintVariables
Partial Public Class Cls_Print

    ''' <summary>
    ''' PrintPage handler for the slip. Every x position is a fraction of the margin width, measured
    ''' from Left = 0. e.HasMorePages is never set, so it keeps its default of False and the
    ''' document ends after this one page.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_DeliverySlip_WinPrint_Job_01(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim Msg As String
        Dim MsgVal As String

        Dim ItemsTotalAmt As Double
        Dim I As Integer
        Dim TotSnos As Integer

        ' All columns are fractions of this width. For example, with a width of 300 a label cell
        ' spans 0.2 * 300 = 60 and its value cell runs from 60 to 300.
        Dim Printer_Paper_Width As Integer = e.MarginBounds.Width
        Dim ItemsBox As New Rectangle

        Dim LinePen As New Pen(Color.Gray, 1)
        Dim Left As Integer = 0
        Dim Top As Integer = 0
        ' Row height. The header and customer block use 20; the grid from the bill number down
        ' uses 24.
        Dim LineHgt As Integer = 24

        ' All three formats centre text vertically in its box, so each label sits in the middle of
        ' its row whatever the row height.
        Dim StrLeft As New StringFormat
        Dim StrRight As New StringFormat
        Dim StrCenter As New StringFormat
        Dim Font_Name As String = "Times New Roman"
        Dim Font_Size As Integer = 10

        Dim AmtFormat As String

        Dim Font_Regional As Font

        Dim Lang_Box As New Rectangle

        Dim DescPrtBox As New Rectangle

        Dim Tmp_ItemCode As Long
        Dim Tmp_ItemName As String
        Dim Tmp_ShortName As String

        Dim Tmp_Qty As Double
        Dim Tmp_Free_Qty As Double

        Dim Tmp_Decimal As Integer

        Dim Tmp_ref_no As String

        Dim Tmp_is_remind As Integer
        Dim Tmp_remind_qty As Integer


        Dim Cnt As Integer

        Dim ItemsBodyBox As New Rectangle

        Dim Qty_Box As New Rectangle
        Dim BottomBox As New Rectangle

        Dim HdrBox As New Rectangle


        StrLeft.Alignment = StringAlignment.Near
        StrLeft.LineAlignment = StringAlignment.Center

        StrRight.Alignment = StringAlignment.Far
        StrRight.LineAlignment = StringAlignment.Center

        StrCenter.Alignment = StringAlignment.Center
        StrCenter.LineAlignment = StringAlignment.Center

        Try

            ' Adds up the payments whose tender has TenderType 3 or 6 into ItemsTotalAmt, which
            ' starts at 0. That sum is later printed as Bal, and Recd shows the net amount minus
            ' it. Example: net 1000, paid 400 with a type 1 tender and 600 with a type 3 tender
            ' gives ItemsTotalAmt 600, Recd 400 and Bal 600.
            For I = 0 To Dv_Paym.Count - 1

                ' DataView.Find matches this payment's tender code against the sort key of
                ' Dv_Tender and returns that row's index.
                Cnt = Dv_Tender.Find(Dv_Paym.Item(I).Item("Bill_Paym_TenderCode").ToString)

                If Val(Dv_Tender.Item(Cnt).Item("TenderType").ToString) = 3 Or Val(Dv_Tender.Item(Cnt).Item("TenderType").ToString) = 6 Then
                    ItemsTotalAmt = ItemsTotalAmt + Val(Dv_Paym.Item(I).Item("Bill_Paym_Amount").ToString)

                End If
            Next


            '----------------------------Header Space------------------------

            LineHgt = 20
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)

            'Company NAME
            Msg = ""
            Msg = Prop_CompName
            ' A CompName_Top of -999 blanks the name. The box below is still drawn, but with empty
            ' text, and the flow restarts under the image area.
            If Sales_Print_Ini.CompName_Top = -999 Then Msg = ""

            ' The font is bold unless CompName_Font_Bold is 0, in which case it is rebuilt as
            ' regular.
            Font_Regional = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then
                Font_Regional = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            End If

            ' A zero width stretches the company name to the right edge. It is derived on each
            ' call, without changing Sales_Print_Ini.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            If CompName_Width = 0 Then
                CompName_Width = Printer_Paper_Width - Sales_Print_Ini.CompName_Left
            End If

            Lang_Box = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)

            ' Only the first character of CompName_Align counts: L aligns left, R aligns right,
            ' and anything else, including an empty value, centres the name.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Msg, Font_Regional, Brushes.Black, Lang_Box, StrLeft)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Msg, Font_Regional, Brushes.Black, Lang_Box, StrRight)
            Else
                e.Graphics.DrawString(Msg, Font_Regional, Brushes.Black, Lang_Box, StrCenter)
            End If

            Left = 0

            ' Sets the vertical start for the rest of the slip. When the name is hidden it begins
            ' under the configured image; otherwise it begins under the name box.
            If Sales_Print_Ini.CompName_Top = -999 Then
                Top = Sales_Print_Ini.Image_Top + Sales_Print_Ini.Image_Height
            Else
                Top = Lang_Box.Top + Lang_Box.Height
            End If

            'Now Shift a line 
            Top = Top + LineHgt


            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)

            MsgVal = "Delivery Slip".ToUpper

            ' The banner spans from 10% to 90% of the width. With a width of 300 that is x = 30
            ' and a width of 240.
            Lang_Box = New Rectangle(CInt(Printer_Paper_Width * 0.1), Top, CInt(Printer_Paper_Width * 0.8), LineHgt)

            LinePen.DashStyle = Drawing2D.DashStyle.Solid
            LinePen.Color = Color.Black

            ' The pen is black at this point, so its brush fills the banner black and the title is
            ' drawn over it in white.
            e.Graphics.FillRectangle(LinePen.Brush, Lang_Box)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.White, Lang_Box, StrCenter)


            Top = Top + LineHgt

            '-------------------------------------

            '---------Cust ID,Name,Addr1-----------

            If Dv_Cust.Count > 0 Then
                Top = Top + LineHgt

                'Cust ID
                MsgVal = ""

                ' This reads as (value = String.Empty) = False, meaning the field is not empty.
                ' Every customer field follows the same rule: an empty field prints no row and
                ' does not advance Top, so the rows below move up with no gaps. The label takes
                ' 20% of the width and the value takes the rest.
                If Dv_Cust.Item(0).Item("Cust_Id").ToString = String.Empty = False Then

                    MsgVal = "ID"
                    Lang_Box = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.2), LineHgt)
                    Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

                    Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, Printer_Paper_Width - (Lang_Box.Left + Lang_Box.Width), LineHgt)
                    MsgVal = Dv_Cust.Item(0).Item("Cust_Id").ToString
                    Font_Regional = New Font(Font_Name, 10, FontStyle.Regular)
                    e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

                    Top = Top + LineHgt

                End If

                If Dv_Cust.Item(0).Item("Cust_Name").ToString = String.Empty = False Then

                    'Cust NAME
                    MsgVal = "Name"
                    Lang_Box = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.2), LineHgt)
                    Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

                    Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, Printer_Paper_Width - (Lang_Box.Left + Lang_Box.Width), LineHgt)
                    MsgVal = Dv_Cust.Item(0).Item("Cust_Name").ToString
                    Font_Regional = New Font(Font_Name, 10, FontStyle.Regular)
                    e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

                    Top = Top + LineHgt

                End If


                If Dv_Cust.Item(0).Item("Cust_Address_1").ToString = String.Empty = False Then
                    'Cust Address 1
                    MsgVal = "Addr1"
                    Lang_Box = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.2), LineHgt)
                    Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

                    Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, Printer_Paper_Width - (Lang_Box.Left + Lang_Box.Width), LineHgt)
                    MsgVal = Dv_Cust.Item(0).Item("Cust_Address_1").ToString
                    Font_Regional = New Font(Font_Name, 10, FontStyle.Regular)
                    e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

                    Top = Top + LineHgt
                End If

                If Dv_Cust.Item(0).Item("Cust_Address_2").ToString = String.Empty = False Then
                    'Cust Address 2
                    MsgVal = "Addr2"
                    Lang_Box = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.2), LineHgt)
                    Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

                    Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, Printer_Paper_Width - (Lang_Box.Left + Lang_Box.Width), LineHgt)
                    MsgVal = Dv_Cust.Item(0).Item("Cust_Address_2").ToString
                    Font_Regional = New Font(Font_Name, 10, FontStyle.Regular)
                    e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

                    Top = Top + LineHgt
                End If


                If Dv_Cust.Item(0).Item("Cust_Address_3").ToString = String.Empty = False Then
                    'Cust Address 3
                    MsgVal = "Addr3"
                    Lang_Box = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.2), LineHgt)
                    Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

                    Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, Printer_Paper_Width - (Lang_Box.Left + Lang_Box.Width), LineHgt)
                    MsgVal = Dv_Cust.Item(0).Item("Cust_Address_3").ToString
                    Font_Regional = New Font(Font_Name, 10, FontStyle.Regular)
                    e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

                    Top = Top + LineHgt
                End If

                If Dv_Cust.Item(0).Item("Cust_Place").ToString = String.Empty = False Then
                    'Cust Place
                    MsgVal = "Place"
                    Lang_Box = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.2), LineHgt)
                    Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

                    Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, Printer_Paper_Width - (Lang_Box.Left + Lang_Box.Width), LineHgt)
                    MsgVal = Dv_Cust.Item(0).Item("Cust_Place").ToString
                    Font_Regional = New Font(Font_Name, 10, FontStyle.Regular)
                    e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

                    Top = Top + LineHgt
                End If

                If Dv_Cust.Item(0).Item("Cust_Mobile").ToString = String.Empty = False Then
                    'Cust Mobile
                    MsgVal = "Mobile"
                    Lang_Box = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.2), LineHgt)
                    Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

                    Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, Printer_Paper_Width - (Lang_Box.Left + Lang_Box.Width), LineHgt)
                    MsgVal = Dv_Cust.Item(0).Item("Cust_Mobile").ToString
                    Font_Regional = New Font(Font_Name, 10, FontStyle.Regular)
                    e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

                    Top = Top + LineHgt
                End If
            End If

            '-------------------------------------

            'No /Ctr
            'Date/Time

            Top = Top + LineHgt


            ' From here on every grid row is 24 high.
            LineHgt = 24

            'No
            MsgVal = "No"
            ' Grid pattern: a label cell is filled light grey and then outlined grey, while a
            ' value cell only gets an underline. The fill must come before the outline, or the
            ' fill would paint over the border. LinePen is switched between the two colours for
            ' that reason.
            Lang_Box = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.2), LineHgt)
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            LinePen.Color = Color.LightGray
            e.Graphics.FillRectangle(LinePen.Brush, Lang_Box)
            LinePen.Color = Color.Gray
            e.Graphics.DrawRectangle(LinePen, Lang_Box)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            ' In the upper grid, value cells cover 20–50% and 70–100% of the width, and the second
            ' label covers 50–70%. With a width of 300 that gives cells at 0–60, 60–150, 150–210
            ' and 210–300.
            Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, CInt(Printer_Paper_Width * 0.3), LineHgt)

            'No
            MsgVal = Trim(Dv_Head.Item(0).Item("Bill_Ref_No").ToString)
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Lang_Box.Left, Lang_Box.Top + Lang_Box.Height, Lang_Box.Left + Lang_Box.Width, Lang_Box.Top + Lang_Box.Height)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            'Ctr
            MsgVal = "Ctr"
            Lang_Box = New Rectangle(CInt(Printer_Paper_Width * 0.5), Top, CInt(Printer_Paper_Width * 0.2), LineHgt)
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            LinePen.Color = Color.LightGray
            e.Graphics.FillRectangle(LinePen.Brush, Lang_Box)
            LinePen.Color = Color.Gray
            e.Graphics.DrawRectangle(LinePen, Lang_Box)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, CInt(Printer_Paper_Width * 0.3), LineHgt)
            'Ctr_No
            MsgVal = Trim(Dv_Head.Item(0).Item("Ctr_Code").ToString)
            Font_Regional = New Font(Font_Name, 10, FontStyle.Regular)
            e.Graphics.DrawLine(Pens.Gray, Lang_Box.Left, Lang_Box.Top + Lang_Box.Height, Lang_Box.Left + Lang_Box.Width, Lang_Box.Top + Lang_Box.Height)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            Top = Top + LineHgt

            'Date
            MsgVal = "Date"
            Lang_Box = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.2), LineHgt)
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            LinePen.Color = Color.LightGray
            e.Graphics.FillRectangle(LinePen.Brush, Lang_Box)
            LinePen.Color = Color.Gray
            e.Graphics.DrawRectangle(LinePen, Lang_Box)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, CInt(Printer_Paper_Width * 0.3), LineHgt)
            'Bill_Date
            MsgVal = Format(Dv_Head.Item(0).Item("Bill_Date"), "dd/MM/yyyy")
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Lang_Box.Left, Lang_Box.Top + Lang_Box.Height, Lang_Box.Left + Lang_Box.Width, Lang_Box.Top + Lang_Box.Height)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            'Time
            MsgVal = "Time"
            Lang_Box = New Rectangle(CInt(Printer_Paper_Width * 0.5), Top, CInt(Printer_Paper_Width * 0.2), LineHgt)
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            LinePen.Color = Color.LightGray
            e.Graphics.FillRectangle(LinePen.Brush, Lang_Box)
            LinePen.Color = Color.Gray
            e.Graphics.DrawRectangle(LinePen, Lang_Box)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, CInt(Printer_Paper_Width * 0.3), LineHgt)
            'Bill_Time
            MsgVal = Format(Dv_Head.Item(0).Item("Bill_Time"), "hh:mm:ss tt")
            Font_Regional = New Font(Font_Name, 9, FontStyle.Regular)
            e.Graphics.DrawLine(Pens.Gray, Lang_Box.Left, Lang_Box.Top + Lang_Box.Height, Lang_Box.Left + Lang_Box.Width, Lang_Box.Top + Lang_Box.Height)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)


            Top = Top + LineHgt

            Top = Top + LineHgt

            'Gani Bag
            MsgVal = "Gani Bag"
            ' In the lower grid, the label covers 0–30%, an empty value with only its underline
            ' covers 30–50%, the amount label covers 50–65% and the amount covers 65–100%.
            Lang_Box = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.3), LineHgt)
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            LinePen.Color = Color.LightGray
            e.Graphics.FillRectangle(LinePen.Brush, Lang_Box)
            LinePen.Color = Color.Gray
            e.Graphics.DrawRectangle(LinePen, Lang_Box)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, CInt(Printer_Paper_Width * 0.2), LineHgt)
            MsgVal = ""
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Lang_Box.Left, Lang_Box.Top + Lang_Box.Height, Lang_Box.Left + Lang_Box.Width, Lang_Box.Top + Lang_Box.Height)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            'Amt
            MsgVal = "Amt"
            Lang_Box = New Rectangle(CInt(Printer_Paper_Width * 0.5), Top, CInt(Printer_Paper_Width * 0.15), LineHgt)
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            LinePen.Color = Color.LightGray
            e.Graphics.FillRectangle(LinePen.Brush, Lang_Box)
            LinePen.Color = Color.Gray
            e.Graphics.DrawRectangle(LinePen, Lang_Box)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, CInt(Printer_Paper_Width * 0.35), LineHgt)
            'Bill_Net_Amt
            MsgVal = Format(Dv_Head.Item(0).Item("Bill_Net_Amt"), Format_AmtWithPaise)
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Lang_Box.Left, Lang_Box.Top + Lang_Box.Height, Lang_Box.Left + Lang_Box.Width, Lang_Box.Top + Lang_Box.Height)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrRight)

            Top = Top + LineHgt

            'Box
            MsgVal = "Box"
            Lang_Box = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.3), LineHgt)
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            LinePen.Color = Color.LightGray
            e.Graphics.FillRectangle(LinePen.Brush, Lang_Box)
            LinePen.Color = Color.Gray
            e.Graphics.DrawRectangle(LinePen, Lang_Box)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, CInt(Printer_Paper_Width * 0.2), LineHgt)
            MsgVal = ""
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Lang_Box.Left, Lang_Box.Top + Lang_Box.Height, Lang_Box.Left + Lang_Box.Width, Lang_Box.Top + Lang_Box.Height)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            'Recd
            MsgVal = "Recd"
            Lang_Box = New Rectangle(CInt(Printer_Paper_Width * 0.5), Top, CInt(Printer_Paper_Width * 0.15), LineHgt)
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            LinePen.Color = Color.LightGray
            e.Graphics.FillRectangle(LinePen.Brush, Lang_Box)
            LinePen.Color = Color.Gray
            e.Graphics.DrawRectangle(LinePen, Lang_Box)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, CInt(Printer_Paper_Width * 0.35), LineHgt)
            'Bill_Net_Amt
            MsgVal = ""
            ' Recd is the net amount minus the type 3/6 payment total, and is left blank when the
            ' difference is exactly zero.
            If Val(Dv_Head.Item(0).Item("Bill_Net_Amt")) - Val(ItemsTotalAmt) <> 0 Then
                MsgVal = Format(Val(Dv_Head.Item(0).Item("Bill_Net_Amt")) - Val(ItemsTotalAmt), Format_AmtWithPaise)
            End If

            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Lang_Box.Left, Lang_Box.Top + Lang_Box.Height, Lang_Box.Left + Lang_Box.Width, Lang_Box.Top + Lang_Box.Height)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrRight)

            Top = Top + LineHgt

            'Carry Bag
            MsgVal = "Carry Bag"
            Lang_Box = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.3), LineHgt)
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            LinePen.Color = Color.LightGray
            e.Graphics.FillRectangle(LinePen.Brush, Lang_Box)
            LinePen.Color = Color.Gray
            e.Graphics.DrawRectangle(LinePen, Lang_Box)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, CInt(Printer_Paper_Width * 0.2), LineHgt)
            MsgVal = ""
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Lang_Box.Left, Lang_Box.Top + Lang_Box.Height, Lang_Box.Left + Lang_Box.Width, Lang_Box.Top + Lang_Box.Height)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            'Bal
            MsgVal = "Bal"
            Lang_Box = New Rectangle(CInt(Printer_Paper_Width * 0.5), Top, CInt(Printer_Paper_Width * 0.15), LineHgt)
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            LinePen.Color = Color.LightGray
            e.Graphics.FillRectangle(LinePen.Brush, Lang_Box)
            LinePen.Color = Color.Gray
            e.Graphics.DrawRectangle(LinePen, Lang_Box)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, CInt(Printer_Paper_Width * 0.35), LineHgt)
            MsgVal = ""
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            ' Bal shows the type 3/6 total in 14pt bold when it is non-zero. Otherwise the cell
            ' stays empty in 10pt.
            If ItemsTotalAmt <> 0 Then
                MsgVal = Format(ItemsTotalAmt, Format_AmtWithPaise)
                Font_Regional = New Font(Font_Name, 14, FontStyle.Bold)
            End If
            e.Graphics.DrawLine(Pens.Gray, Lang_Box.Left, Lang_Box.Top + Lang_Box.Height, Lang_Box.Left + Lang_Box.Width, Lang_Box.Top + Lang_Box.Height)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrRight)

            Top = Top + LineHgt

            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)

            ' Draws three full-width grey rules, each one row below the last. Top ends three rows
            ' down, so the Tot.Items row starts on the last rule.
            For I = 1 To 3
                Top = Top + LineHgt
                e.Graphics.DrawLine(Pens.Gray, Left, Top, Printer_Paper_Width, Top)
            Next

            'Tot.Items
            MsgVal = "Tot.Items"
            ' The Tot.Items, Packed By and Recd by rows each have a 30% label and an empty 70%
            ' value cell that only gets its underline.
            Lang_Box = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.3), LineHgt)
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            LinePen.Color = Color.LightGray
            e.Graphics.FillRectangle(LinePen.Brush, Lang_Box)
            LinePen.Color = Color.Gray
            e.Graphics.DrawRectangle(LinePen, Lang_Box)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, CInt(Printer_Paper_Width * 0.7), LineHgt)
            MsgVal = ""
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Lang_Box.Left, Lang_Box.Top + Lang_Box.Height, Lang_Box.Left + Lang_Box.Width, Lang_Box.Top + Lang_Box.Height)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            Top = Top + LineHgt
            'Packed By
            MsgVal = "Packed By"
            Lang_Box = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.3), LineHgt)
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            LinePen.Color = Color.LightGray
            e.Graphics.FillRectangle(LinePen.Brush, Lang_Box)
            LinePen.Color = Color.Gray
            e.Graphics.DrawRectangle(LinePen, Lang_Box)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, CInt(Printer_Paper_Width * 0.7), LineHgt)
            MsgVal = ""
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Lang_Box.Left, Lang_Box.Top + Lang_Box.Height, Lang_Box.Left + Lang_Box.Width, Lang_Box.Top + Lang_Box.Height)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)


            Top = Top + LineHgt
            'Recd by
            MsgVal = "Recd by"
            Lang_Box = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.3), LineHgt)
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            LinePen.Color = Color.LightGray
            e.Graphics.FillRectangle(LinePen.Brush, Lang_Box)
            LinePen.Color = Color.Gray
            e.Graphics.DrawRectangle(LinePen, Lang_Box)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            Lang_Box = New Rectangle(Lang_Box.Left + Lang_Box.Width, Top, CInt(Printer_Paper_Width * 0.7), LineHgt)
            MsgVal = ""
            Font_Regional = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Lang_Box.Left, Lang_Box.Top + Lang_Box.Height, Lang_Box.Left + Lang_Box.Width, Lang_Box.Top + Lang_Box.Height)
            e.Graphics.DrawString(MsgVal, Font_Regional, Brushes.Black, Lang_Box, StrLeft)

            ' The item list below is drawn only when Print_DeliverySlip_RemindItem parses to 1.
            ' Any other value, including empty, skips it.
            If Val(Sales_Print_Ini.Print_DeliverySlip_RemindItem) = 1 Then


                ' The list header starts 10 units below the Recd by row, with a full-width grey
                ' band behind it.
                Top = Lang_Box.Top + Lang_Box.Height + 10


                Lang_Box = New Rectangle(Left, Top, Printer_Paper_Width, LineHgt)
                LinePen.Color = Color.LightGray
                e.Graphics.FillRectangle(LinePen.Brush, Lang_Box)
                LinePen.Color = Color.Gray
                e.Graphics.DrawRectangle(LinePen, Lang_Box)


                '---------------------------------START DOTTED BOX ----------------------------------------------------
                Font_Regional = New Font(Font_Name, 9, FontStyle.Bold)
                MsgVal = "Description"
                ' The header splits into Description (80%) and Qty (20%, right-aligned). Each item
                ' row below reuses that split.
                DescPrtBox = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.8), LineHgt)

                Qty_Box = New Rectangle(DescPrtBox.Left + DescPrtBox.Width, DescPrtBox.Top, CInt(Printer_Paper_Width * 0.2), LineHgt)

                e.Graphics.DrawString("Description", Font_Regional, Brushes.Black, DescPrtBox, StrLeft)

                e.Graphics.DrawString("Qty", Font_Regional, Brushes.Black, Qty_Box, StrRight)


                ' The body outline starts with zero height under the header. It is stretched at
                ' the end down to the last Qty_Box.
                ItemsBodyBox = New Rectangle(DescPrtBox.Left, DescPrtBox.Top + DescPrtBox.Height, Printer_Paper_Width, 0)

                Dim Font_Options As Font
                Dim Font_OtherLang As Font
                Dim Font_Section As Font
                Dim Font_MRP As Font
                Dim Font_Code As Font


                ' Font_Options and Font_MRP both alias the 9pt bold header font. Item names and
                ' quantities take their size from them.
                Font_Options = Font_Regional
                Font_OtherLang = Font_Regional
                Font_Section = Font_Regional
                Font_MRP = Font_Regional
                Font_Code = Font_Regional

                For I = 0 To Dv_Dtl.Count - 1

                    ' Only lines with a void quantity of zero are considered.
                    If Val(Dv_Dtl.Item(I).Item("Bill_Void_Qty").ToString) = 0 Then

                        '------------------------------------------------------- START: GET DETAILS OF ITEM --------------------------------------------------------------------------

                        Tmp_ItemCode = Val(Dv_Dtl.Item(I).Item("Bill_Item_Code").ToString)
                        Tmp_ItemName = Trim(Dv_Dtl.Item(I).Item("Bill_Item_Name").ToString).ToUpper

                        Tmp_Qty = Val(Dv_Dtl.Item(I).Item("Bill_Qty").ToString)
                        Tmp_Free_Qty = Val(Dv_Dtl.Item(I).Item("Bill_Free_Qty").ToString)


                        ' Looks up the item master row by item code. Find returns -1 when the code
                        ' is missing; then decimals, the remind flag, the remind quantity and the
                        ' short name all stay at zero or empty, so the line fails the test below
                        ' and is not printed.
                        Cnt = Dv_Item.Find(Tmp_ItemCode)

                        Tmp_Decimal = 0
                        Tmp_is_remind = 0
                        Tmp_remind_qty = 0

                        Tmp_ShortName = String.Empty

                        If Cnt >= 0 Then

                            Tmp_Decimal = Val(Dv_Item.Item(Cnt).Item("item_decimal").ToString)

                            Tmp_is_remind = Val(Dv_Item.Item(Cnt).Item("item_is_remind").ToString)
                            Tmp_remind_qty = Val(Dv_Item.Item(Cnt).Item("item_remind_qty").ToString)

                            '---------------------------- ShortName ---------------------------------

                            If Trim(Dv_Item.Item(Cnt).Item("Item_ID").ToString) <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item.Item(Cnt).Item("item_lngShort_Name").ToString) <> "" Then
                                Tmp_ShortName = Trim(Dv_Item.Item(Cnt).Item("item_lngShort_Name").ToString)
                            End If


                        End If

                        '------------------------------------------------------- END: GET DETAILS OF ITEM --------------------------------------------------------------------------

                        TotSnos = TotSnos + 1

                        ' A line is listed when its remind flag is above 0 and its remind quantity
                        ' is at most the quantity or at most the free quantity. Example: remind
                        ' quantity 2 with quantity 3 prints; quantity 1 and free 0 does not. A
                        ' remind quantity of 0 passes for any non-negative quantity.
                        If Val(Tmp_is_remind) > 0 And (Val(Tmp_remind_qty) <= Val(Tmp_Qty) Or Val(Tmp_remind_qty) <= Val(Tmp_Free_Qty)) Then



                            ' The format string is built from the item's decimals: 0 gives "#0",
                            ' so 3 prints as "3"; 2 gives "#0.00", so 1.5 prints as "1.50".
                            MsgVal = Format(Tmp_Qty, IIf(Tmp_Decimal = 0, "#0", "#0." + New String("0"c, Tmp_Decimal)))

                            ' Each row starts at the bottom of the previous one, so rows chain
                            ' from the list header downward.
                            Top = DescPrtBox.Top + DescPrtBox.Height

                            If TotSnos > 1 Then
                                LinePen.Color = Color.Gray
                                LinePen.DashStyle = Drawing2D.DashStyle.Dot
                                e.Graphics.DrawLine(LinePen, Left, Top, Printer_Paper_Width, Top)
                            End If


                            ' The row boxes move down even when both quantities are zero and
                            ' nothing is drawn, which leaves an empty row.
                            DescPrtBox = New Rectangle(Left, Top, CInt(Printer_Paper_Width * 0.8), LineHgt)

                            Qty_Box = New Rectangle(DescPrtBox.Left + DescPrtBox.Width, DescPrtBox.Top, CInt(Printer_Paper_Width * 0.2), LineHgt)


                            ' Paid quantity takes priority. A line whose only quantity is free
                            ' goes to the branch below.
                            If Tmp_Qty > 0 Then

                                If Tmp_ShortName <> "" Then
                                    ' The short name is drawn in a font named by
                                    ' Prop_Regional_Langauge at the configured language size,
                                    ' keeping the current style.
                                    Draw_With_Temp_Font(e.Graphics, Tmp_ShortName, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Font_Regional.Style), Brushes.Black, DescPrtBox, StrLeft)

                                Else
                                    e.Graphics.DrawString(Tmp_ItemName, Font_Options, Brushes.Black, DescPrtBox, StrLeft)

                                End If

                                e.Graphics.DrawString(MsgVal, Font_MRP, Brushes.Black, Qty_Box, StrRight)

                            ElseIf Tmp_Free_Qty > 0 And Tmp_Qty = 0 Then
                                ' A free-only line shows its free quantity prefixed with "Free",
                                ' and both the name and the quantity are bold.
                                MsgVal = Format(Tmp_Free_Qty, IIf(Tmp_Decimal = 0, "#0", "#0." + New String("0"c, Tmp_Decimal)))

                                '--------------------------------- GIFT --------------------------

                                If Tmp_ShortName <> "" Then
                                    Draw_With_Temp_Font(e.Graphics, Tmp_ShortName, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, DescPrtBox, StrLeft)

                                Else
                                    Draw_With_Temp_Font(e.Graphics, Tmp_ItemName, New Font(Font_Options.Name, Font_Options.Size, FontStyle.Bold), Brushes.Black, DescPrtBox, StrLeft)

                                End If

                                Draw_With_Temp_Font(e.Graphics, "Free " & MsgVal, New Font(Font_MRP.Name, Font_MRP.Size, FontStyle.Bold), Brushes.Black, Qty_Box, StrRight)

                            End If

                        End If

                    End If

                Next

            End If

            ' The outline height runs from the body top to the bottom of the last quantity box.
            ' When the list is switched off, both boxes are still empty rectangles, so the outline
            ' has zero size at the origin.
            ItemsBodyBox = New Rectangle(ItemsBodyBox.Left, ItemsBodyBox.Top, ItemsBodyBox.Width, Qty_Box.Top + Qty_Box.Height - ItemsBodyBox.Top)
            e.Graphics.DrawRectangle(Pens.Gray, ItemsBodyBox)

            Dim I_Skip As Integer

            ' The loop runs AckBottom_Skip + 1 times, because 0 To n includes both ends. A value
            ' of 2 adds three rows; a negative value adds none. Top here is the top of the last
            ' row drawn.
            For I_Skip = 0 To Sales_Print_Ini.AckBottom_Skip
                Top = Top + LineHgt
            Next

            e.Graphics.DrawString("", Font_Regional, Brushes.Black, Left, Top)

            ' PC_Height records where the drawing ends, one row below the final cursor.
            PC_Height = Top + LineHgt


        Catch ex As Exception

            ' Any failure, such as an empty Dv_Head, goes to ShowErrorMsg, and the page keeps
            ' whatever had been drawn so far.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_DeliverySlip_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)


        End Try

    End Sub

    ''' <summary>
    ''' The delivery slip of sales bill Print_RefNo (the home delivery screen prints it as the bill
    ''' leaves for delivery): its head, lines, payments, customer, items and tenders in the layout
    ''' above, on the sales profile's delivery slip printer.
    ''' </summary>
    Public Sub Print_Sales_DeliverySlip()
        Try
            ' Fills the shared views that the page handler reads. The customer lookup has to come
            ' after Dv_Head, because it takes Bill_Cust_Code from the head's first row.
            Dv_Head = Get_Sales_Print_Head_Dv()
            Dv_Dtl = Get_Sales_Print_Dtl_Dv()
            Dv_Paym = Get_Sales_Print_paym_Dv()
            Dv_Item = Get_Item_Master_Print_Dv()
            Dv_Tender = Get_Tender_Master_Print_Dv()
            ' Appending "" turns a DBNull code into an empty string, so Val returns 0 instead of
            ' throwing.
            Dv_Cust = Get_Cust_Master_Print_Dv(Val(Dv_Head(0)("Bill_Cust_Code") & ""))
            Dim Pd As New Drawing.Printing.PrintDocument
            ' The slip printer is set only when one is configured; otherwise the PrintDocument
            ' keeps its default printer.
            If Sales_Print_Ini.Print_DeliverySlip_PrinterName & "" <> "" Then Pd.PrinterSettings.PrinterName = Sales_Print_Ini.Print_DeliverySlip_PrinterName
            ' StandardPrintController prints without the status dialog that a PrintDocument shows
            ' by default.
            Pd.PrintController = New Drawing.Printing.StandardPrintController
            ' Handlers run in the order they were added, so Page_In_Hundredths runs before the
            ' slip drawing on each page.
            AddHandler Pd.PrintPage, AddressOf Page_In_Hundredths
            AddHandler Pd.PrintPage, AddressOf Print_PrintPage_Sales_DeliverySlip_WinPrint_Job_01
            Print_Or_Preview(Pd)
        Catch ex As Exception
            ShowErrorMsg("Printing", "Print_Sales_DeliverySlip", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
