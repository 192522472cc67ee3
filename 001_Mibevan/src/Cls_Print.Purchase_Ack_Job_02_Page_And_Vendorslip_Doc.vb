' Draws the purchase-acknowledgement (GRN memo) page and prepares a landscape PrintDocument for
' the vendor slip. The page handler draws a company and distributor block, then a grid of columns.
' Its data comes from class-level data views (Dv_Cust, Dv_Dtl, Dv_DelivDtl, Dv_Outlet, Dv_Add_Ded)
' and the company properties, so these must be filled before printing starts. Each grid column
' takes its x position from the rectangle of the column before it, so the columns must be drawn in
' order. For roll paper, the document builder runs the vendor-slip handler once on a scratch
' bitmap. It then sets the paper height from the shared PC_Height field and attaches the same
' handler for the real print.
Imports System.Drawing.Printing
Imports Bpartner.CrystalReportDAL
Imports System.Math
Imports System.IO.File
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports Bpartner.CReportGen
Imports Bpartner.CImportGen
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Drawing.Text
Imports Bpartner.Mod_Message
Imports C1.Win.C1BarCode
Partial Public Class Cls_Print

#Region "Class Level Variables"


#End Region

#Region "Purchase Acknowledge"

    ''' <summary>
    ''' PrintPage handler for the GRN memo. Start_Y moves down one line at a time and is reset to
    ''' 30, the top of the grid box, before each column. This puts the rows of every column except
    ''' Amt at y 75 for the heading and at 120, 150 and 180 for the Invoice, GA and GRN rows. An
    ''' empty Dv_Cust, Dv_Dtl or Dv_DelivDtl throws on index 0 and ends in the Catch.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_Acknowledgement_WinPrint_Job_02(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        '--------- Declaration

        Dim TypeStr As String
        Dim RefStr As String
        ' Less and Add_Ded start at zero and stay zero unless the acknowledgement has a purchase
        ' number and adjustment rows.
        Dim Less As Double
        Dim Add_Ded As Double
        Dim PayableAmt As Double

        '--------- Initialisation
        Dim Ro As Integer = 1200  'Total Available Width in paper
        Dim RefRect As Rectangle = New Rectangle
        Dim Pn As Pen = New Pen(Color.Gray, 1)
        Dim Start_X As Integer = 0
        Dim Start_Y As Integer = 0
        ' Offset is the height of one text line; steps of Offset * 2 and Offset * 3 give the 30-
        ' and 45-unit gaps between grid rows.
        Dim Offset As Integer = 15
        ' Height of the outer box and of each column divider, which run from y 30 to y 250.
        Dim Seperator_height As Integer = 220

        Dim Cell_X As Integer = 25

        Dim L As StringFormat = New StringFormat  'String Alignment
        Dim R As StringFormat = New StringFormat
        Dim C As StringFormat = New StringFormat
        Dim noFont As String = "Courier New"
        Dim TmpRect As Rectangle = New Rectangle


        L.Alignment = StringAlignment.Near  'Assign String Alignment
        L.LineAlignment = StringAlignment.Center
        R.Alignment = StringAlignment.Far
        R.LineAlignment = StringAlignment.Center
        C.Alignment = StringAlignment.Center
        C.LineAlignment = StringAlignment.Center

        Try

            Start_Y = 10
            TypeStr = "GRN MEMO".ToUpper
            ' Courier New 11 bold is used for every string on the page.
            Dim f10B As Font = New Font(noFont, 11, FontStyle.Bold)
            RefRect = New Rectangle(20, Start_Y, Ro * 0.17, Offset)

            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)
            ' The title sits at y 10 and the box starts at y 30. The outer rectangle is Ro * 0.8 =
            ' 960 wide, and the inner one, 80 high, frames the company block.
            Start_Y = Start_Y + 20
            RefRect = New Rectangle(Start_X, Start_Y, Ro * 0.8, Seperator_height)
            e.Graphics.DrawRectangle(Pn, RefRect)

            RefRect = New Rectangle(Start_X, Start_Y, Ro * 0.8, 80)
            e.Graphics.DrawRectangle(Pn, RefRect)

            ''Company Name
            Start_Y = Start_Y + Offset

            TypeStr = ""
            TypeStr = Prop_CompName

            ' The company rectangle is Ro * 0.17 = 204 wide; the address and distributor lines
            ' below reuse RefRect.Width, so they keep that width.
            RefRect = New Rectangle(Start_X, Start_Y, Ro * 0.17, Offset)

            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            ''Company Address

            Start_Y = Start_Y + Offset
            TypeStr = Prop_CompAddr & " " & Prop_CompPlace.Trim

            RefRect = New Rectangle(Start_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + Offset
            TypeStr = Prop_CompCity.Trim & " " & Prop_CompPin.Trim

            RefRect = New Rectangle(Start_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)
            ''Gstin

            Start_Y = Start_Y + Offset
            TypeStr = "GSTin : " & Prop_CompTin.Trim

            RefRect = New Rectangle(Start_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            ' Company lines land at y 45, 60, 75 and 90. The double step puts "Distributor :" at
            ' 120, below the inner box, which ends at 110.
            Start_Y = Start_Y + (Offset * 2)

            ''Vendor Type
            TypeStr = "Distributor :"

            RefRect = New Rectangle(Start_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            ''vendor Name
            Start_Y = Start_Y + (Offset * 2)
            ' The vendor name is drawn at y 150 from the first Dv_Cust row.
            TypeStr = Trim(Dv_Cust(0).Item("Dist_Name").ToString)

            RefRect = New Rectangle(Start_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            ''----- Address,Mobile &Tin

            ''----------- Address
            If Trim(Dv_Cust(0).Item("Dist_Address_1").ToString) <> "" Then

                ' Each optional vendor line (address, place, mobile, GST) advances Start_Y only
                ' when its value is non-blank, so blank fields leave no gap. With all four present
                ' they fall at y 165, 180, 195 and 210.
                Start_Y = Start_Y + Offset
                TypeStr = Trim(Dv_Cust(0).Item("Dist_Address_1").ToString)

                RefRect = New Rectangle(Start_X, Start_Y, RefRect.Width, Offset)
                e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            End If
            If Trim(Dv_Cust(0).Item("Dist_Place").ToString) <> "" Then

                Start_Y = Start_Y + Offset
                TypeStr = Trim(Dv_Cust(0).Item("Dist_Place").ToString)

                RefRect = New Rectangle(Start_X, Start_Y, RefRect.Width, Offset)
                e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            End If

            '-----------To--Mobile
            If Trim(Dv_Cust(0).Item("Dist_Mobile_1").ToString) <> "" Then
                Start_Y = Start_Y + Offset
                TypeStr = Trim(Dv_Cust(0).Item("Dist_Mobile_1").ToString)

                RefRect = New Rectangle(Start_X, Start_Y, RefRect.Width, Offset)
                e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            End If

            ''---- tin

            If Trim(Dv_Cust(0).Item("Dist_Gst_Number").ToString) <> "" Then
                Start_Y = Start_Y + Offset
                TypeStr = "Gst: " + Trim(Dv_Cust(0).Item("Dist_Gst_Number").ToString)

                RefRect = New Rectangle(Start_X, Start_Y, RefRect.Width, Offset)
                e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            End If
            ''Detail

            Cell_X = RefRect.Left + RefRect.Width + 10
            ' Cell_X came from the last vendor rectangle, 0 + 204 + 10 = 214, where the first
            ' divider is drawn.
            Start_Y = 30
            e.Graphics.DrawLine(Pn, Cell_X, Start_Y, Cell_X, Seperator_height + Start_Y)

            Start_Y = Start_Y + (Offset * 3)

            TypeStr = "Detail"

            ' The Detail column is Ro * 0.04 = 48 wide and holds the centred captions Invoice, GA
            ' and GRN that name the rows of every later column.
            RefRect = New Rectangle(Cell_X, Start_Y, Ro * 0.04, Offset)

            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, C)

            Start_Y = Start_Y + (Offset * 3)

            TypeStr = "Invoice"

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)

            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, C)

            Start_Y = Start_Y + (Offset * 2)


            TypeStr = "GA"

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)

            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, C)

            Start_Y = Start_Y + (Offset * 2)

            TypeStr = "GRN"

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)

            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, C)

            Start_Y = 30
            ' Each divider sits 10 units past its column's right edge (214 + 48 + 10 = 272), and
            ' the next column starts 20 past that edge (282). Widening any column therefore shifts
            ' every column to its right.
            e.Graphics.DrawLine(Pn, Cell_X + RefRect.Width + 10, Start_Y, Cell_X + RefRect.Width + 10, Seperator_height + Start_Y)

            ''Ref No
            Start_Y = Start_Y + (Offset * 3)
            Cell_X = RefRect.Left + RefRect.Width + 20

            TypeStr = "Ref No"

            RefRect = New Rectangle(Cell_X, Start_Y, Ro * 0.06, Offset)

            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)
            Start_Y = Start_Y + (Offset * 3)

            ' Ref No column: invoice number, acknowledgement reference and purchase reference in
            ' the Invoice, GA and GRN rows.
            RefStr = Trim(Dv_Dtl(0).Item("PurAck_Inv_No").ToString & "")

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(RefStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 2)

            TypeStr = Trim(Dv_Dtl(0).Item("PurAck_Ref_No").ToString & "")
            ' When an outlet row with a non-blank Outlet_Id exists, the GA reference gets it as a
            ' prefix; outlet 12 with reference 345 prints as "12 /345". Otherwise the trimmed
            ' reference alone is printed.
            If Dv_Outlet.Count > 0 Then
                If Dv_Outlet(0)("Outlet_Id").ToString & "" <> "" Then
                    TypeStr = Dv_Outlet(0)("Outlet_Id") & " /" & Dv_Dtl(0).Item("PurAck_Ref_No").ToString
                End If
            End If

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 2)
            ''Purc
            TypeStr = Trim(Dv_DelivDtl(0).Item("Purc_Ref_No").ToString & "")

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = 30
            e.Graphics.DrawLine(Pn, RefRect.Left + RefRect.Width + 10, Start_Y, RefRect.Left + RefRect.Width + 10, Seperator_height + Start_Y)

            ''Date
            Start_Y = Start_Y + (Offset * 3)
            Cell_X = RefRect.Left + RefRect.Width + 20

            TypeStr = "Date"

            RefRect = New Rectangle(Cell_X, Start_Y, Ro * 0.06, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 3)

            ' The Date column follows the same three rows: invoice date, acknowledgement date and
            ' purchase date, each formatted dd/MM/yy.
            RefStr = Format(Dv_Dtl(0).Item("PurAck_Inv_Date"), "dd/MM/yy")

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(RefStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 2)

            TypeStr = Format(Dv_Dtl(0).Item("PurAck_Date"), "dd/MM/yy")

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 2)

            TypeStr = Format(Dv_DelivDtl(0).Item("Purc_Date"), "dd/MM/yy")

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)
            Start_Y = 30
            e.Graphics.DrawLine(Pn, RefRect.Left + RefRect.Width + 10, Start_Y, RefRect.Left + RefRect.Width + 10, Seperator_height + Start_Y)
            '============ Basic Taxable Pur Amt
            Start_Y = Start_Y + (Offset * 3)
            Cell_X = RefRect.Left + RefRect.Width + 20

            TypeStr = "Basic taxable Purchase Amt"

            ' The Basic taxable, Total Purchase, Total Ded/Add and Payable headings are Offset * 2
            ' high so their longer captions can wrap.
            RefRect = New Rectangle(Cell_X, Start_Y, Ro * 0.07, Offset * 2)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 3)

            ' Val gives 0 for blank text, so a missing amount prints as zero in
            ' Format_AmtWithPaise.
            RefStr = Format(Val(Dv_Dtl(0).Item("PurAck_Inv_Amt").ToString & ""), Format_AmtWithPaise)

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(RefStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 2)

            TypeStr = Format(Val(Dv_Dtl(0).Item("PurAck_Inv_Amt").ToString), Format_AmtWithPaise)

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 2)

            ' The GRN row takes the basic amount from the purchase record, while the Invoice and
            ' GA rows both show the acknowledged invoice amount.
            TypeStr = Format(Val(Dv_DelivDtl(0).Item("Purc_Basic_Amt").ToString), Format_AmtWithPaise)


            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)
            Start_Y = 30
            e.Graphics.DrawLine(Pn, RefRect.Left + RefRect.Width + 10, Start_Y, RefRect.Left + RefRect.Width + 10, Seperator_height + Start_Y)
            ''Copy

            Start_Y = 10
            ' The copy line is drawn at y 10 beside the title. It holds the acknowledgement date
            ' as stored (unformatted), the Ts time as HH:mm:ss and the user id.
            TypeStr = "Copy Date : " & Trim(Dv_Dtl(0).Item("PurAck_Date").ToString & "") & "  " & Format(Dv_Dtl(0).Item("Ts"), "HH:mm:ss") & "  " & Trim(Dv_Dtl(0).Item("User_Id").ToString)


            ' RefRect is still the Basic taxable column, so this rectangle starts at 466 - 84 =
            ' 382 and is (Ro - 2) * 0.4 = 479 wide; the centred text lies within 382 to 861.
            TmpRect = New Rectangle(RefRect.Left - RefRect.Width, Start_Y, (Ro - 2) * 0.4, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, TmpRect, C)

            ''Purc Amt

            Start_Y = 25
            ' This column starts from 25 instead of 30, so its rows fall at y 70, 115, 145 and
            ' 175. Its x is 466 + 84 + 20 = 570, and it is Ro * 0.055 = 66 wide.
            Start_Y = Start_Y + (Offset * 3)
            Cell_X = RefRect.Left + RefRect.Width + 20

            TypeStr = "Amt"

            RefRect = New Rectangle(Cell_X, Start_Y, Ro * 0.055, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 3)

            ' The Invoice and GA rows of Amt are fixed at "0.00"; only the GRN row carries a
            ' value, the purchase VAT amount.
            RefStr = "0.00"


            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(RefStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 2)

            TypeStr = "0.00"

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 2)

            TypeStr = Format(Val(Dv_DelivDtl(0).Item("Purc_Vat_amt").ToString & ""), Format_AmtWithPaise)

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = 30
            e.Graphics.DrawLine(Pn, RefRect.Left + RefRect.Width + 10, Start_Y, RefRect.Left + RefRect.Width + 10, Seperator_height + Start_Y)

            '============= Total Pur Amt
            Start_Y = Start_Y + (Offset * 3)
            Cell_X = RefRect.Left + RefRect.Width + 20

            TypeStr = "Total Purchase Amt"

            RefRect = New Rectangle(Cell_X, Start_Y, Ro * 0.07, Offset * 2)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 3)

            RefStr = Format(Val(Dv_Dtl(0).Item("PurAck_Inv_Amt").ToString & ""), Format_AmtWithPaise)

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(RefStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 2)

            TypeStr = Format(Val(Dv_Dtl(0).Item("PurAck_Inv_Amt").ToString & ""), Format_AmtWithPaise)

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            ' Adjustments are totalled only when the acknowledgement has a purchase number above
            ' 0. Rows whose Mad_IsAdd equals -37 add into Add_Ded, and every other row adds into
            ' Less.
            If Val(Dv_Dtl(0).Item("PurAck_Purc_no") & "") > 0 Then
                If Dv_Add_Ded.Count > 0 Then
                    For Cnt = 0 To Dv_Add_Ded.Count - 1
                        If Val(Dv_Add_Ded(Cnt).Item("Mad_IsAdd")) = -37 Then
                            Add_Ded = Add_Ded + Val(Dv_Add_Ded(Cnt).Item("Mad_Amount") & "")
                        Else
                            Less = Less + Val(Dv_Add_Ded(Cnt).Item("Mad_Amount") & "")
                        End If
                    Next
                End If
            End If

            ' Payable is the net amount minus Add_Ded plus Less. For example, net 1000 with
            ' Add_Ded 50 and Less 20 gives 1000 - 50 + 20 = 970, printed in the Payable GRN row.
            PayableAmt = Val(Dv_DelivDtl(0).Item("Purc_Net_Amt")) - Add_Ded + Less

            ''================= New Row -Net Amt 
            Start_Y = Start_Y + (Offset * 2)

            ' The GRN row of Total Purchase shows the purchase net amount, the same figure
            ' PayableAmt starts from.
            TypeStr = Format(Val(Dv_DelivDtl(0).Item("Purc_Net_Amt") & ""), Format_AmtWithPaise)

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = 30
            e.Graphics.DrawLine(Pn, RefRect.Left + RefRect.Width + 10, Start_Y, RefRect.Left + RefRect.Width + 10, Seperator_height + Start_Y)
            ''Total Add Ded 
            Start_Y = Start_Y + (Offset * 3)
            Cell_X = RefRect.Left + RefRect.Width + 20

            TypeStr = "Total Ded/Add"

            RefRect = New Rectangle(Cell_X, Start_Y, Ro * 0.06, Offset * 2)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 3)

            ' Total Ded/Add leaves its Invoice and GA rows blank, keeping the three-row pattern of
            ' the other columns.
            RefStr = ""

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(RefStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 2)

            TypeStr = ""

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 2)

            ' Shows both totals in Format_AmtWithPaise, Add_Ded first and Less after the slash.
            TypeStr = Format(Add_Ded, Format_AmtWithPaise) & "/" & Format(Less, Format_AmtWithPaise)

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = 30
            e.Graphics.DrawLine(Pn, RefRect.Left + RefRect.Width + 10, Start_Y, RefRect.Left + RefRect.Width + 10, Seperator_height + Start_Y)

            ''Payable Amt
            Start_Y = Start_Y + (Offset * 3)
            Cell_X = RefRect.Left + RefRect.Width + 20

            TypeStr = "Payable Amt"

            ' The Payable column starts at 750 + 10 = 760 + 72 + 20 = 852 and is Ro * 0.1 = 120
            ' wide.
            RefRect = New Rectangle(Cell_X, Start_Y, Ro * 0.1, Offset * 2)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 3)

            RefStr = Format(Val(Dv_Dtl(0).Item("PurAck_Inv_Amt").ToString & ""), Format_AmtWithPaise)

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(RefStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 2)

            TypeStr = Format(Val(Dv_Dtl(0).Item("PurAck_Inv_Amt").ToString & ""), Format_AmtWithPaise)

            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = Start_Y + (Offset * 2)

            TypeStr = Format(Val(PayableAmt), Format_AmtWithPaise)


            RefRect = New Rectangle(Cell_X, Start_Y, RefRect.Width, Offset)
            e.Graphics.DrawString(TypeStr, f10B, Brushes.Black, RefRect, L)

            Start_Y = 30
            ' The last divider is 25 units past its column (852 + 120 + 25 = 997) and runs from y
            ' 55 to 220, unlike the 30-to-250 span of the others.
            e.Graphics.DrawLine(Pn, RefRect.Left + RefRect.Width + 25, Start_Y + 25, RefRect.Left + RefRect.Width + 25, Seperator_height)

            ' PC_Height is the class-level field that Purchase_Acknowledgement_WinPrint_Vendorslip
            ' reads to size roll paper. Start_Y was just reset, so it becomes 30 + 15 = 45.
            PC_Height = Start_Y + Offset
        Catch ex As Exception
            ' The exception is shown through ShowErrorMsg and not rethrown, so the page keeps
            ' whatever was drawn before the failure.
            ShowErrorMsg("Printing", "Print_PrintPage_Purchase_Acknowledgement_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub


    ''' <summary>
    ''' Builds a landscape PrintDocument from the PurchaseAck_Print_Ini settings, with PrintPage
    ''' handled by Print_PrintPage_Purchase_Acknowledgement_WinPrint_vendor_slip1; the caller prints
    ''' it.
    ''' </summary>
    Private Function Purchase_Acknowledgement_WinPrint_Vendorslip() As System.Drawing.Printing.PrintDocument
        Dim document As Drawing.Printing.PrintDocument = New System.Drawing.Printing.PrintDocument
        ' An empty configured name leaves the default printer in place.
        If PurchaseAck_Print_Ini.Printer_Name <> String.Empty Then document.PrinterSettings.PrinterName = PurchaseAck_Print_Ini.Printer_Name
        Dim pagearea As RectangleF = Printable_Area(document)
        ' The bitmap and its Graphics are only a scratch surface for the roll-sheet dry run. A
        ' printable area under one unit wide or high floors to 0, which the Bitmap constructor
        ' rejects.
        Dim bmap As Bitmap = New Bitmap(Convert.ToInt32(Math.Floor(pagearea.Width)), Convert.ToInt32(Math.Floor(pagearea.Height)))
        Dim gr As Graphics = Graphics.FromImage(bmap)
        ' The printable area serves as both margin and page bounds for the dry run, and the
        ' PageSettings passed is a new one, not the document's.
        Dim rec As Rectangle = New Rectangle(pagearea.X, pagearea.Y, pagearea.Width, pagearea.Height)
        Dim rec_margin As Rectangle = New System.Drawing.Rectangle(pagearea.X, pagearea.Y, pagearea.Width, pagearea.Height)
        Dim pagesettings As PageSettings = New System.Drawing.Printing.PageSettings
        ' Only the left, top and right margins come from the settings; the bottom margin keeps its
        ' default.
        document.DefaultPageSettings.Margins.Left = PurchaseAck_Print_Ini.Margin_left
        document.DefaultPageSettings.Margins.Top = PurchaseAck_Print_Ini.Margin_Top
        document.DefaultPageSettings.Margins.Right = PurchaseAck_Print_Ini.Margin_Right

        ' For cut sheets the paper becomes 12000 hundredths of an inch (120 inches) tall at the
        ' current paper width.
        If Not PurchaseAck_Print_Ini.RollSheet Then document.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", document.DefaultPageSettings.PaperSize.Width, 12000)

        ' StandardPrintController prints without showing a progress dialog.
        document.PrintController = New Drawing.Printing.StandardPrintController
        ' With OriginAtMargins set, the handler's coordinates start at the top-left margin instead
        ' of the paper edge.
        document.OriginAtMargins = True
        document.DefaultPageSettings.Landscape = True
        ' On roll paper the handler runs once against the bitmap before printing. PC_Height is
        ' read right after that call, so the page height comes from the value that run leaves in
        ' the shared field.
        If PurchaseAck_Print_Ini.RollSheet Then
            Print_PrintPage_Purchase_Acknowledgement_WinPrint_vendor_slip1(document, New PrintPageEventArgs(gr, rec, rec_margin, pagesettings))
            document.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", document.DefaultPageSettings.PaperSize.Width, PC_Height)
        End If
        ' Only the scratch surface is released here; real printing draws with the Graphics
        ' supplied in each PrintPage event.
        gr.Dispose()
        bmap.Dispose()
        ' The handler is attached after the dry run, so the direct call above never reaches the
        ' printer; each real page calls it again.
        AddHandler document.PrintPage, AddressOf Print_PrintPage_Purchase_Acknowledgement_WinPrint_vendor_slip1


        Return document
    End Function
#End Region

End Class
