' Prints the Lr pickup memo for the reference in Prop_Print_RefNo using System.Drawing printing.
' Print_Lr_Entry loads four data views (head, invoice details, distributor name, transport) into
' the non-local Dv_Head, Dv_Dtl, Dv_Cust and Dv_Trnspt, then builds a PrintDocument and passes it
' to Print_Or_Preview. The page handler reads only those views and the PurcLr_Print_Ini layout
' settings, so the views must be filled before the document prints. The page is drawn top-down by
' moving a vertical cursor: letterhead, title, header grid, distributor, transport and bearer
' rows, an LR summary row, the invoice table and up to three footer messages.
Imports System.Data.SqlClient
Imports C1.C1Report

Partial Public Class Cls_Print

    ''' <summary>
    ''' The Lr pickup memo: the Lr head with its distributor and transport (one row each, empty
    ''' when none was given) and its invoices, drawn by Print_PrintPage_Lr_Entry_WinPrint_Job_01.
    ''' </summary>
    Public Sub Print_Lr_Entry()
        ' Any failure while loading the views or setting up the document is reported here;
        ' failures while drawing are caught separately inside the page handler.
        Try
            ' Every query binds the same @P0 value, Val(Prop_Print_RefNo), so a non-numeric
            ' reference becomes 0 and all four views are filtered by that number.
            Dv_Head = Load_Print_Dv("Select * From Tran_Lr_Head with (nolock) where Lr_Seq_No = @P0", "Lr_Print_Head", "", Val(Prop_Print_RefNo))
            Dv_Dtl = Load_Print_Dv("Select * From Tran_Lr_Dtl with (nolock) where Lr_Seq_No = @P0 order by Lr_Sno", "Lr_Print_Dtl", "", Val(Prop_Print_RefNo))
            ' The left outer join starts from the head row, so an Lr with no matching distributor
            ' still yields one row, with Dist_Name NULL, and the page prints a blank name instead
            ' of failing on a missing row.
            Dv_Cust = Load_Print_Dv("Select d.Dist_Name From Tran_Lr_Head h left outer join Mast_Distributor d on d.Dist_Code = h.Lr_Dist_Code where h.Lr_Seq_No = @P0", "Lr_Print_Dist", "", Val(Prop_Print_RefNo))
            ' Only name and mobile come from Mast_Transport; the two address columns and the
            ' residence phone are selected as empty strings, so with this query the page handler's
            ' Address, second-address and Phone blocks never print and only Mobile can.
            Dv_Trnspt = Load_Print_Dv("Select t.Transport_Name as Trnspt_Name, '' as Trnspt_Addr1, '' as Trnspt_Addr2, '' as Trnspt_PhoneRes, t.Transport_Mobile as Trnspt_Mobile" &
                                      " From Tran_Lr_Head h left outer join Mast_Transport t on t.Transport_Code = h.Lr_Trnspt_Code where h.Lr_Seq_No = @P0", "Lr_Print_Trnspt", "", Val(Prop_Print_RefNo))
            Dim Doc As New System.Drawing.Printing.PrintDocument
            ' An empty Printer_Name leaves PrinterSettings on the system default printer.
            If PurcLr_Print_Ini.Printer_Name <> String.Empty Then Doc.PrinterSettings.PrinterName = PurcLr_Print_Ini.Printer_Name
            ' PrintPage handlers run in the order they are added, so Page_In_Hundredths runs on
            ' each page before the memo drawing handler.
            AddHandler Doc.PrintPage, AddressOf Page_In_Hundredths
            AddHandler Doc.PrintPage, AddressOf Print_PrintPage_Lr_Entry_WinPrint_Job_01
            Print_Or_Preview(Doc)
        Catch ex As Exception
            ShowErrorMsg("Printing", "Print_Lr_Entry", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the whole memo on a single page: e.HasMorePages is never set, so invoice rows that
    ''' fall below the page bottom are not carried to another page. It requires Dv_Head, Dv_Cust and
    ''' Dv_Trnspt to hold at least one row, because row 0 is read without a count check.
    ''' </summary>
    Private Sub Print_PrintPage_Lr_Entry_WinPrint_Job_01(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim Lr_No As String
        Dim DeclareAmt As String
        Dim Frt_Amt As String, No_Packages As String, LrNo As String

        ' Only the width comes from the margins; every x position starts at 0 (ContentPos_Left)
        ' rather than at MarginBounds.Left.
        Dim PrintWidth As Integer = e.MarginBounds.Width

        Dim PrintRect As Rectangle
        PrintRect = New Rectangle
        ' One pen is reused for every cell: its colour is switched to a light fill colour, then to
        ' the outline colour, before each cell is drawn.
        Dim borderPen As New Pen(Color.Gray, 1)
        Dim ContentPos_Left As Integer = 0
        Dim ContentPos_Top As Integer = 0
        ' Row height is 15 for the letterhead lines and becomes 20 from the title onward.
        Dim ContentRow_Ht As Integer = 15


        '*** Print Attribute Start ***
        Dim sf_Left As New StringFormat
        Dim sf_Right As New StringFormat
        Dim sf_Center As New StringFormat
        ' LineAlignment Center vertically centres each text in its row rectangle, so rows of
        ' different heights still line up.
        sf_Left.Alignment = StringAlignment.Near : sf_Left.LineAlignment = StringAlignment.Center
        sf_Right.Alignment = StringAlignment.Far : sf_Right.LineAlignment = StringAlignment.Center
        sf_Center.Alignment = StringAlignment.Center : sf_Center.LineAlignment = StringAlignment.Center
        ' Verdana is used for the body; the company name and address fonts come from the print
        ' settings instead.
        Dim Font_Name As String : Font_Name = "Verdana"
        Dim PrintFont As System.Drawing.Font
        '*** Print Attribute End ***

        Try
            ' The image is read from disk on every page and disposed right after drawing; a
            ' missing or unreadable file throws into the Catch below before any text is drawn.
            If PurcLr_Print_Ini.Image <> String.Empty Then
                Dim Img_aa As Image = Image.FromFile(PurcLr_Print_Ini.Image)
                ' A zero width stretches the image to the right edge and a zero height falls back
                ' to 50. Example: PrintWidth 750, Image_Left 25, width 0 gives a 725-wide image.
                PrintRect = New Rectangle(PurcLr_Print_Ini.Image_Left, PurcLr_Print_Ini.Image_Top, CInt(IIf(PurcLr_Print_Ini.Image_Width <> 0, PurcLr_Print_Ini.Image_Width, PrintWidth - PurcLr_Print_Ini.Image_Left)), CInt(IIf(PurcLr_Print_Ini.Image_Height <> 0, PurcLr_Print_Ini.Image_Height, 50)))
                e.Graphics.DrawImage(Img_aa, PrintRect)
                Img_aa.Dispose()
            End If

            Dim PrintText1 As String = ""
            PrintText1 = Prop_CompName
            ' A CompName_Top of -999 blanks the company name; the empty string is still drawn at
            ' that position.
            If PurcLr_Print_Ini.CompName_Top = -999 Then PrintText1 = ""

            ' Defaults are written back into PurcLr_Print_Ini, so they persist for later pages and
            ' later prints, not just this one.
            If PurcLr_Print_Ini.CompName_Font_Size = 0 Then PurcLr_Print_Ini.CompName_Font_Size = 12
            PrintFont = New Font(PurcLr_Print_Ini.CompName_Font_Name, PurcLr_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If PurcLr_Print_Ini.CompName_Font_Bold = 0 Then PrintFont = New Font(PurcLr_Print_Ini.CompName_Font_Name, PurcLr_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is replaced once with the space to the right edge and then kept, so
            ' later pages reuse the width computed from the first page's margins.
            If PurcLr_Print_Ini.CompName_Width = 0 Then PurcLr_Print_Ini.CompName_Width = PrintWidth - PurcLr_Print_Ini.CompName_Left
            PrintRect = New Rectangle(PurcLr_Print_Ini.CompName_Left, PurcLr_Print_Ini.CompName_Top, PurcLr_Print_Ini.CompName_Width, PurcLr_Print_Ini.CompName_Height)

            ' Only the first character of the alignment setting counts: L gives left, R gives
            ' right, and anything else, including an empty setting, centres the text.
            If Mid(PurcLr_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
            ElseIf Mid(PurcLr_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Right)
            Else
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Center)
            End If

            If PurcLr_Print_Ini.CompAddr1_Font_Size = 0 Then PurcLr_Print_Ini.CompAddr1_Font_Size = 12
            PrintFont = New Font(PurcLr_Print_Ini.CompAddr1_Font_Name, PurcLr_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If PurcLr_Print_Ini.CompAddr1_Font_Bold = 0 Then PrintFont = New Font(PurcLr_Print_Ini.CompAddr1_Font_Name, PurcLr_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)

            ' Parts are joined with single spaces and no check for blanks, so an empty place or
            ' city leaves a double space.
            PrintText1 = Prop_CompAddr & " " & Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim

            If PurcLr_Print_Ini.CompAddr1_Width = 0 Then PurcLr_Print_Ini.CompAddr1_Width = PrintWidth - PurcLr_Print_Ini.CompAddr1_Left

            PrintRect = New Rectangle(PurcLr_Print_Ini.CompAddr1_Left, PurcLr_Print_Ini.CompAddr1_Top, PurcLr_Print_Ini.CompAddr1_Width, PurcLr_Print_Ini.CompAddr1_Height)
            If Mid(PurcLr_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
            ElseIf Mid(PurcLr_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Right)
            Else
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Center)
            End If

            ContentPos_Left = 0
            ' The cursor restarts 10 units below the top of the address rectangle (not its
            ' bottom). Example: CompAddr1_Top 60 puts the cursor at 70, and the GSTin row is drawn
            ' at 85.
            ContentPos_Top = PrintRect.Y + 10

            PrintFont = New Font(Font_Name, 8, FontStyle.Regular)
            PrintText1 = "GSTin : " & Prop_CompTin.Trim
            ContentPos_Top = ContentPos_Top + ContentRow_Ht
            PrintRect = New Rectangle(ContentPos_Left, ContentPos_Top, PrintWidth, ContentRow_Ht)
            ' GSTin and phone share one rectangle, one left-aligned and one right-aligned, so they
            ' print on the same line at opposite edges.
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
            PrintText1 = "Ph " & Prop_CompPhone.Trim
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Right)

            ContentPos_Top = ContentPos_Top + ContentRow_Ht
            e.Graphics.DrawLine(Pens.Gray, ContentPos_Left, ContentPos_Top, PrintWidth, ContentPos_Top)
            ' The rule sits below the GSTin row; every box after this point uses the 20-unit row
            ' height.
            ContentRow_Ht = 20

            PrintFont = New Font(Font_Name, 10, FontStyle.Bold)
            PrintText1 = "LR PICKUP MEMO".ToUpper
            If Prop_Duplicate = True Then PrintText1 = PrintText1 & " " & "(DUPLICATE)"

            ' This replaces the 10-point font set above, so the title prints at 12-point bold,
            ' centred in a band two rows (40 units) high.
            PrintFont = New Font(Font_Name, 12, FontStyle.Bold)
            PrintRect = New Rectangle(ContentPos_Left, ContentPos_Top, PrintWidth, ContentRow_Ht * 2)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Center)

            ContentPos_Top = PrintRect.Top + PrintRect.Height
            PrintText1 = "No."
            PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
            ' Header grid columns are 15%, 25%, a 10% gap, 15% and 35% of the width, which sums to
            ' 100%. Example at PrintWidth 750: the Double widths round to whole units (112.5 to
            ' 112, 187.5 to 188), giving label 0-112, value 112-300, gap to 375, label 375-487 and
            ' value 487-749.
            PrintRect = New Rectangle(ContentPos_Left, ContentPos_Top, PrintWidth * 0.15, ContentRow_Ht)
            borderPen.Color = Color.LightGray
            ' Fill comes first, then the outline, then the text, so neither the border nor the
            ' label is painted over by the grey fill.
            e.Graphics.FillRectangle(borderPen.Brush, PrintRect)
            borderPen.Color = Color.Black
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)

            ' Each value cell is placed directly right of its label by using the previous
            ' rectangle's Left plus Width.
            LrNo = Trim(Dv_Head(0)("Lr_Seq_Ref_No").ToString)
            PrintText1 = LrNo.Trim
            PrintFont = New Font(Font_Name, 12, FontStyle.Bold)
            PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, ContentPos_Top, PrintWidth * 0.25, ContentRow_Ht)
            borderPen.Color = Color.Gray
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Center)

            PrintText1 = "Date"
            PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
            PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width + PrintWidth * 0.1, ContentPos_Top, PrintWidth * 0.15, ContentRow_Ht)
            borderPen.Color = Color.LightGray
            e.Graphics.FillRectangle(borderPen.Brush, PrintRect)
            borderPen.Color = Color.Black
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
            ' The same timestamp supplies the Date here and the Time in the next row; the "ts" and
            ' "Ts" spellings resolve to one column because DataTable column lookup falls back to a
            ' case-insensitive match.
            PrintText1 = Format(Dv_Head(0)("ts"), "dd/MM/yyyy")
            PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
            PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, ContentPos_Top, PrintWidth * 0.35, ContentRow_Ht)
            borderPen.Color = Color.Gray
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)

            ContentPos_Top = PrintRect.Top + PrintRect.Height
            PrintText1 = "User"
            PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
            PrintRect = New Rectangle(ContentPos_Left, ContentPos_Top, PrintWidth * 0.15, ContentRow_Ht)
            borderPen.Color = Color.LightGray
            e.Graphics.FillRectangle(borderPen.Brush, PrintRect)
            borderPen.Color = Color.Black
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
            PrintText1 = Trim(Dv_Head(0)("Lr_User_Id").ToString)
            PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
            PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, ContentPos_Top, PrintWidth * 0.25, ContentRow_Ht)
            borderPen.Color = Color.Gray
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)

            PrintText1 = "Time"
            PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
            PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width + PrintWidth * 0.1, ContentPos_Top, PrintWidth * 0.15, ContentRow_Ht)
            borderPen.Color = Color.LightGray
            e.Graphics.FillRectangle(borderPen.Brush, PrintRect)
            borderPen.Color = Color.Black
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
            PrintText1 = Format(Dv_Head(0)("Ts"), "HH:mm:ss")
            PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
            PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, ContentPos_Top, PrintWidth * 0.35, ContentRow_Ht)
            borderPen.Color = Color.Gray
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)

            ' PrintRect.Y plus one row is the bottom of the User/Time row, so the rule is drawn
            ' along that row's lower edge.
            ContentPos_Top = PrintRect.Y
            ContentPos_Top = ContentPos_Top + ContentRow_Ht
            e.Graphics.DrawLine(Pens.Gray, ContentPos_Left, ContentPos_Top, PrintWidth, ContentPos_Top)

            ContentPos_Top = PrintRect.Top + PrintRect.Height
            PrintText1 = "Dist Name"
            PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
            PrintRect = New Rectangle(ContentPos_Left, ContentPos_Top, PrintWidth * 0.15, ContentRow_Ht)
            borderPen.Color = Color.LightGray
            e.Graphics.FillRectangle(borderPen.Brush, PrintRect)
            borderPen.Color = Color.Black
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
            ' A NULL Dist_Name from the outer join turns into an empty string through ToString,
            ' leaving a bordered but empty box.
            PrintText1 = Trim(Dv_Cust(0)("Dist_Name").ToString)
            PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
            PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, ContentPos_Top, PrintWidth * 0.85, ContentRow_Ht)
            borderPen.Color = Color.Gray
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)

            ' The cursor is left at the top of the transport row; each optional block below steps
            ' it down one row before drawing.
            ContentPos_Top = PrintRect.Top + PrintRect.Height
            PrintText1 = "Transport Name"
            PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
            PrintRect = New Rectangle(ContentPos_Left, ContentPos_Top, PrintWidth * 0.15, ContentRow_Ht)
            borderPen.Color = Color.LightGray
            e.Graphics.FillRectangle(borderPen.Brush, PrintRect)
            borderPen.Color = Color.Black
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
            PrintText1 = Trim(Dv_Trnspt(0)("Trnspt_Name").ToString)
            PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
            PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, ContentPos_Top, PrintWidth * 0.85, ContentRow_Ht)
            borderPen.Color = Color.Gray
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)

            PrintFont = New Font(Font_Name, 8, FontStyle.Regular)

            ' These optional lines have no borders or fill and take space only when their value is
            ' non-blank, so the memo grows by 20 units per line that prints.
            If Trim(Dv_Trnspt(0)("Trnspt_Addr1").ToString) <> "" Then
                ContentPos_Top = ContentPos_Top + (ContentRow_Ht * 1)
                PrintText1 = "Address"
                PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
                PrintRect = New Rectangle(ContentPos_Left, ContentPos_Top, PrintWidth * 0.15, ContentRow_Ht)
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
                PrintText1 = Trim(Dv_Trnspt(0)("Trnspt_Addr1").ToString)
                PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
                PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, ContentPos_Top, PrintWidth * 0.85, ContentRow_Ht)
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
            End If
            If Trim(Dv_Trnspt(0)("Trnspt_Addr2").ToString) <> "" Then
                ContentPos_Top = ContentPos_Top + (ContentRow_Ht * 1)
                PrintText1 = ""
                PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
                PrintRect = New Rectangle(ContentPos_Left, ContentPos_Top, PrintWidth * 0.15, ContentRow_Ht)
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
                PrintText1 = Trim(Dv_Trnspt(0)("Trnspt_Addr2").ToString)
                PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
                PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, ContentPos_Top, PrintWidth * 0.85, ContentRow_Ht)
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
            End If
            If Trim(Dv_Trnspt(0)("Trnspt_PhoneRes").ToString) <> "" Then
                ContentPos_Top = ContentPos_Top + (ContentRow_Ht * 1)
                PrintText1 = "Phone"
                PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
                PrintRect = New Rectangle(ContentPos_Left, ContentPos_Top, PrintWidth * 0.15, ContentRow_Ht)
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
                PrintText1 = Trim(Dv_Trnspt(0)("Trnspt_PhoneRes").ToString)
                PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
                PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, ContentPos_Top, PrintWidth * 0.85, ContentRow_Ht)
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
            End If

            If Trim(Dv_Trnspt(0)("Trnspt_Mobile").ToString) <> "" Then
                ContentPos_Top = ContentPos_Top + (ContentRow_Ht * 1)
                PrintText1 = "Mobile"
                PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
                PrintRect = New Rectangle(ContentPos_Left, ContentPos_Top, PrintWidth * 0.15, ContentRow_Ht)
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
                PrintText1 = Trim(Dv_Trnspt(0)("Trnspt_Mobile").ToString)
                PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
                PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, ContentPos_Top, PrintWidth * 0.85, ContentRow_Ht)
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
            End If

            ' Moving two rows from the last transport line's top leaves one blank row before the
            ' bearer row. Example: with only Mobile printed, the transport row is at top T, Mobile
            ' at T+20 and Bearer name at T+60.
            ContentPos_Top = ContentPos_Top + (ContentRow_Ht * 2)
            PrintText1 = "Bearer name"
            PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
            PrintRect = New Rectangle(ContentPos_Left, ContentPos_Top, PrintWidth * 0.15, ContentRow_Ht)
            borderPen.Color = Color.LightGray
            e.Graphics.FillRectangle(borderPen.Brush, PrintRect)
            borderPen.Color = Color.Black
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
            PrintText1 = Trim(Dv_Head(0)("Lr_PickedBy").ToString)
            PrintFont = New Font(Font_Name, 10, FontStyle.Regular)
            PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, ContentPos_Top, PrintWidth * 0.85, ContentRow_Ht)
            borderPen.Color = Color.Gray
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)

            ContentPos_Top = PrintRect.Top + PrintRect.Height

            Dim DtlPos_Top As Integer
            DtlPos_Top = ContentPos_Top
            ' The LR summary table starts one blank row below the bearer row.
            DtlPos_Top = DtlPos_Top + (ContentRow_Ht * 1)
            PrintFont = New Font(Font_Name, 10, FontStyle.Regular)

            PrintText1 = "LR No"
            ' Summary and invoice tables use three 33% columns, leaving the last 1% of the width
            ' unused. Example at PrintWidth 750: 247.5 rounds to 248, so the columns span 0-248,
            ' 248-496 and 496-744.
            PrintRect = New Rectangle(ContentPos_Left, DtlPos_Top, PrintWidth * 0.33, ContentRow_Ht)
            borderPen.Color = Color.LightGray
            e.Graphics.FillRectangle(borderPen.Brush, PrintRect)
            borderPen.Color = Color.Gray
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Center)
            PrintText1 = "No Of Packages"
            PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, DtlPos_Top, PrintWidth * 0.33, ContentRow_Ht)
            borderPen.Color = Color.LightGray
            e.Graphics.FillRectangle(borderPen.Brush, PrintRect)
            borderPen.Color = Color.Gray
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Center)
            PrintText1 = "Freight Amount"
            PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, DtlPos_Top, PrintWidth * 0.33, ContentRow_Ht)
            borderPen.Color = Color.LightGray
            e.Graphics.FillRectangle(borderPen.Brush, PrintRect)
            borderPen.Color = Color.Gray
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Center)

            DtlPos_Top = PrintRect.Top + PrintRect.Height

            ' These three head values are converted implicitly from Object to String, so a NULL in
            ' any of them raises a cast error that the Catch reports, and everything after it on
            ' the page stays undrawn.
            Lr_No = Dv_Head(0)("Lr_Lr_No")
            PrintText1 = Lr_No
            PrintRect = New Rectangle(ContentPos_Left, DtlPos_Top, PrintWidth * 0.33, ContentRow_Ht)
            borderPen.Color = Color.Gray
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Center)

            No_Packages = Dv_Head(0)("Lr_No_Of_Packages")
            PrintText1 = No_Packages
            PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, DtlPos_Top, PrintWidth * 0.33, ContentRow_Ht)
            borderPen.Color = Color.Gray
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Center)

            ' The freight amount prints as stored, without Format_AmtWithPaise, unlike the invoice
            ' amounts below.
            Frt_Amt = Dv_Head(0)("Lr_Freight_Amt")
            PrintText1 = Frt_Amt
            PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, DtlPos_Top, PrintWidth * 0.33, ContentRow_Ht)
            borderPen.Color = Color.Gray
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Center)

            ' The invoice table header is placed two rows below the LR summary values.
            DtlPos_Top = PrintRect.Top + PrintRect.Height + (ContentRow_Ht * 2)
            PrintText1 = "Invoice No"
            PrintRect = New Rectangle(ContentPos_Left, DtlPos_Top, PrintWidth * 0.33, PrintRect.Height)
            borderPen.Color = Color.LightGray
            e.Graphics.FillRectangle(borderPen.Brush, PrintRect)
            borderPen.Color = Color.Gray
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Center)
            PrintText1 = "Invoice Date"
            ' Each following header cell reuses the previous cell's Top and Height, so the three
            ' cells stay in one row.
            PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, PrintRect.Top, PrintWidth * 0.33, PrintRect.Height)
            borderPen.Color = Color.LightGray
            e.Graphics.FillRectangle(borderPen.Brush, PrintRect)
            borderPen.Color = Color.Gray
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Center)
            PrintText1 = "Invoice Amt"
            PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, PrintRect.Top, PrintWidth * 0.33, PrintRect.Height)
            borderPen.Color = Color.LightGray
            e.Graphics.FillRectangle(borderPen.Brush, PrintRect)
            borderPen.Color = Color.Gray
            e.Graphics.DrawRectangle(borderPen, PrintRect)
            e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Center)

            Dim LineDepth As Integer = 0
            Dim LineNo As Integer = 0
            ' LineDepth holds the offset below the invoice header and grows only when a row is
            ' actually printed.
            DtlPos_Top = PrintRect.Top + PrintRect.Height
            For I = 0 To Dv_Dtl.Count - 1
                If Dv_Dtl.Count < LineNo + 1 Then Exit For
                ' Rows whose amount is zero, blank or non-numeric (Val gives 0) are skipped and
                ' take no space. Example: amounts 1500, 0 and 250.5 print two rows, at offsets 0
                ' and 20.
                If Val(Dv_Dtl(I)("Lr_Inv_Amt").ToString) <> 0 Then
                    Dim Invoice_No As String : Invoice_No = Trim(Dv_Dtl(I)("Lr_Inv_No").ToString)
                    ' Amounts are formatted with Format_AmtWithPaise and right-aligned; the
                    ' invoice number and date are centred.
                    DeclareAmt = Format(Val(Dv_Dtl(I)("Lr_Inv_Amt").ToString), Format_AmtWithPaise)

                    Dim Invoice_Date As String : Invoice_Date = Format((Dv_Dtl(I)("Lr_Inv_Date")), "dd/MM/yyyy")
                    PrintText1 = Invoice_No
                    PrintRect = New Rectangle(ContentPos_Left, DtlPos_Top + LineDepth, PrintWidth * 0.33, ContentRow_Ht)
                    borderPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(borderPen, PrintRect)
                    e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Center)
                    PrintText1 = Invoice_Date
                    PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, PrintRect.Top, PrintWidth * 0.33, PrintRect.Height)
                    borderPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(borderPen, PrintRect)
                    e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Center)
                    PrintText1 = DeclareAmt
                    PrintRect = New Rectangle(PrintRect.Left + PrintRect.Width, PrintRect.Top, PrintWidth * 0.33, PrintRect.Height)
                    borderPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(borderPen, PrintRect)
                    e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Right)

                    LineDepth = LineDepth + ContentRow_Ht
                    LineNo = LineNo + 1
                End If
            Next

            ' This loop only advances LineDepth, by one row for each detail count below six,
            ' reserving space before the messages. Example: 2 detail rows, both printed, give 40
            ' plus 4 × 20 = 120, the height of six rows; with six or more rows nothing is added.
            If Dv_Dtl.Count + 1 <= 6 Then
                For I = Dv_Dtl.Count + 1 To 6
                    PrintRect = New Rectangle(ContentPos_Left, DtlPos_Top + LineDepth, PrintWidth * 0.3, ContentRow_Ht)
                    LineDepth = LineDepth + ContentRow_Ht
                Next
            End If
            '*** Detail End ***
            Dim MsgPos_Top As Integer = DtlPos_Top + LineDepth + (ContentRow_Ht * 2)

            ContentPos_Top = MsgPos_Top

            ' Each non-empty message first moves the cursor down one row, so the first message
            ' prints one row below MsgPos_Top, and a skipped message leaves no gap.
            If PurcLr_Print_Ini.Message_1 <> "" Then
                ContentPos_Top = ContentPos_Top + ContentRow_Ht
                PrintText1 = PurcLr_Print_Ini.Message_1
                PrintFont = New Font(Font_Name, 10, FontStyle.Italic)
                PrintRect = New Rectangle(ContentPos_Left, ContentPos_Top, PrintWidth, ContentRow_Ht)
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
            End If

            If PurcLr_Print_Ini.Message_2 <> "" Then
                ContentPos_Top = ContentPos_Top + ContentRow_Ht
                PrintText1 = PurcLr_Print_Ini.Message_2
                PrintFont = New Font(Font_Name, 10, FontStyle.Italic)
                PrintRect = New Rectangle(ContentPos_Left, ContentPos_Top, PrintWidth, ContentRow_Ht)
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
            End If

            If PurcLr_Print_Ini.Message_3 <> "" Then
                ContentPos_Top = ContentPos_Top + ContentRow_Ht
                PrintText1 = PurcLr_Print_Ini.Message_3
                PrintFont = New Font(Font_Name, 10, FontStyle.Italic)
                PrintRect = New Rectangle(ContentPos_Left, ContentPos_Top, PrintWidth, ContentRow_Ht)
                e.Graphics.DrawString(PrintText1, PrintFont, System.Drawing.Brushes.Black, PrintRect, sf_Left)
            End If

        Catch Ex As Exception
            ' Anything drawn before the failure stays on the page, so the printed or previewed
            ' memo may be partial after this message.
            ShowErrorMsg("Printing", "Print_PrintPage_Lr_Entry_WinPrint_Job_01", Ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
