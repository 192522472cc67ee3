' Draws one page of a two-part service acknowledgement for a job card, as the handler for a
' PrintDocument PrintPage event. The customer copy comes first: a company header placed by
' JobCard_Print_Ini, customer and service panels, an item table with service charges and
' complaints, and a signatory line. The engineer copy follows, with the same panels and table but
' no charges. Data comes from Dv_Job_Detail, and each item's service types come from
' Dv_Job_Serive_Type filtered by item code. Paging lives in the class fields More_Page_Ack,
' More_Page_CurRow, Srv_Page_Cur_row and More_Page_Sno: an overflow stores the next row, sets
' e.HasMorePages and exits, and the next call resumes from there.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Math

Imports System.Drawing.Drawing2D

Imports vb = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports Excel = Microsoft.Office.Interop.Excel 'add excel reference under Com tab in add reference section

Partial Public Class Cls_Print


#Region "Printing Procedures JobCard_Detail"

    ''' <summary>
    ''' The sender must be the PrintDocument, because it is cast to read the landscape flag and the
    ''' paper size. This method only ever sets More_Page_Ack to True and only moves the row fields
    ''' forward, so a print job starts from whatever values these fields hold before the first page.
    ''' </summary>
    Private Sub Print_PrintPage_JobCard_Acknowledgement_Winprint_job_01(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        ' Orientation is read from the document's default page settings, not from the page
        ' settings passed in e.
        Dim Is_Landscape_Mode As Boolean = CType(sender, PrintDocument).DefaultPageSettings.Landscape
        Dim Comm_Msg As String = String.Empty
        Try

            Dim Cur_dsp_Amt As Double


            Dim Page_Width As Integer = e.MarginBounds.Width
            Dim Tmp_Adjust_Height As Double = 1
            ' On A4 cut sheets only half the paper height counts as the page, so every overflow
            ' check breaks at half height. For example, a paper height of 1169 gives 584, because
            ' the Double 584.5 is rounded to even when stored in the Integer.
            If Prop_Print_A4Cut_Sheet Then Tmp_Adjust_Height = 0.5
            Dim Page_Height As Integer = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * Tmp_Adjust_Height
            ' In landscape the half-sheet factor shrinks the width instead, and the height comes
            ' from the margin bounds rather than the paper size.
            If Is_Landscape_Mode = True Then
                Page_Width = e.MarginBounds.Width * Tmp_Adjust_Height
                Page_Height = e.MarginBounds.Height
            End If


            Dim LineTop As Integer = 0
            Dim LineLeft As Integer
            Dim Rec_Width As Integer
            Dim Rec_Length As Integer

            Dim Left_Margin As Integer = 0
            ' Top_Margin is the row unit for all vertical spacing. It is 15 for the headers and
            ' becomes 10 inside each item loop, and later gaps and overflow thresholds use
            ' whichever value is current at that point.
            Dim Top_Margin As Integer = 15

            Dim str As String = String.Empty
            Dim strvalue As Long
            Dim Outstr As String


            Dim Remaining_Area As Integer
            Dim PrtFont As Font
            Dim Tmp_Font_Height As Integer
            Dim Loop_Check As Integer

            Dim empty As Array
            Dim RelatedCommand As Array


            ' Every DrawString below uses one of these three formats: left, right or centred, all
            ' centred vertically in their rectangle.
            Dim drFont As StringFormat = New System.Drawing.StringFormat
            Dim drFont_Far As StringFormat = New System.Drawing.StringFormat
            Dim drFont_Center As StringFormat = New System.Drawing.StringFormat


            Dim Rec As Rectangle = New Rectangle
            Dim Rec1 As Rectangle = New Rectangle
            Dim Rec2 As Rectangle = New Rectangle
            Dim Rec3 As Rectangle = New Rectangle
            Dim Rec4 As Rectangle = New Rectangle
            Dim Rec5 As Rectangle = New Rectangle
            Dim Rec7 As Rectangle = New Rectangle
            Dim Rec8 As Rectangle = New Rectangle
            Dim Rec9 As Rectangle = New Rectangle


            ' H_Line is used as the dotted table underline and, through its Brush, as the black
            ' fill of the section banners. Its colour and dash style are set again before each
            ' use.
            Dim H_Line As New Pen(Color.Gray, 1)


            Dim Defa_FName As String = "Verdana"


            Dim Grid_Sno As Integer


            Dim Grid_Sno_Only As Integer
            Dim mItem_Name As String
            Dim mQty As Double
            Dim mAmount As Double
            Dim Srv_Type_Name As String

            Dim Total_Vat_Amt As Double
            Dim Total_Excise_Amt As Double
            Dim Total_Tax_Amt As Double
            Dim Total_Net_Amt As Double
            Dim Total_Disc_Amt As Double

            drFont.Alignment = StringAlignment.Near
            drFont.LineAlignment = StringAlignment.Center
            drFont_Far.Alignment = StringAlignment.Far
            drFont_Far.LineAlignment = StringAlignment.Center
            drFont_Center.Alignment = StringAlignment.Center
            drFont_Center.LineAlignment = StringAlignment.Center

            Try
                With e
                    ' The customer copy is drawn only while More_Page_Ack is False. Once that flag
                    ' is set, later pages start directly with the engineer copy, with LineTop at
                    ' 0.
                    If Not More_Page_Ack Then

                        'Image

                        If JobCard_Print_Ini.Image <> String.Empty Then
                            Dim objImage As Image = Image.FromFile(JobCard_Print_Ini.Image)
                            Rec = New Rectangle(JobCard_Print_Ini.Image_Left, JobCard_Print_Ini.Image_Top, IIf(JobCard_Print_Ini.Image_Width <> 0, JobCard_Print_Ini.Image_Width, Page_Width - JobCard_Print_Ini.Image_Left), IIf(JobCard_Print_Ini.Image_Height <> 0, JobCard_Print_Ini.Image_Height, 50))
                            .Graphics.DrawImage(objImage, Rec)
                            ' Disposing the image right after drawing releases the file that
                            ' Image.FromFile keeps open.
                            objImage.Dispose()
                        End If

                        str = ""

                        str = Prop_CompName
                        ' A CompName_Top of -999 hides the name by drawing an empty string; the
                        ' rectangle is still built with that Top.
                        If JobCard_Print_Ini.CompName_Top = -999 Then str = ""

                        PrtFont = Replace_Print_Font(PrtFont, New Font(JobCard_Print_Ini.CompName_Font_Name, JobCard_Print_Ini.CompName_Font_Size, FontStyle.Bold))
                        ' Bold is the default weight. Only a CompName_Font_Bold of exactly 0
                        ' switches to regular, and the two address lines follow the same rule.
                        If JobCard_Print_Ini.CompName_Font_Bold = 0 Then
                            PrtFont = Replace_Print_Font(PrtFont, New Font(JobCard_Print_Ini.CompName_Font_Name, JobCard_Print_Ini.CompName_Font_Size, FontStyle.Regular))
                        End If

                        ' A zero width is written back into JobCard_Print_Ini itself, so after the
                        ' first page the width is no longer zero and is not recomputed even if
                        ' Page_Width changes. For example, Left 40 on a 750-wide page stores 710.
                        If JobCard_Print_Ini.CompName_Width = 0 Then JobCard_Print_Ini.CompName_Width = Page_Width - JobCard_Print_Ini.CompName_Left

                        Rec = New Rectangle(JobCard_Print_Ini.CompName_Left, JobCard_Print_Ini.CompName_Top, JobCard_Print_Ini.CompName_Width, JobCard_Print_Ini.CompName_Height)

                        ' Only the first letter of the align setting counts, compared in upper
                        ' case. L draws left-aligned, R draws right-aligned, and anything else,
                        ' including an empty setting, centres the text.
                        If Mid(JobCard_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                            .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec, drFont)
                        ElseIf Mid(JobCard_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                            .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec, drFont_Far)
                        Else
                            .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec, drFont_Center)
                        End If

                        'Addr1

                        PrtFont = Replace_Print_Font(PrtFont, New Font(JobCard_Print_Ini.CompAddr1_Font_Name, JobCard_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold))
                        If JobCard_Print_Ini.CompAddr1_Font_Bold = 0 Then
                            PrtFont = Replace_Print_Font(PrtFont, New Font(JobCard_Print_Ini.CompAddr1_Font_Name, JobCard_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular))
                        End If


                        str = Prop_CompAddr

                        If JobCard_Print_Ini.CompAddr1_Width = 0 Then JobCard_Print_Ini.CompAddr1_Width = Page_Width - JobCard_Print_Ini.CompAddr1_Left

                        Rec = New Rectangle(JobCard_Print_Ini.CompAddr1_Left, JobCard_Print_Ini.CompAddr1_Top, JobCard_Print_Ini.CompAddr1_Width, JobCard_Print_Ini.CompAddr1_Height)

                        If Mid(JobCard_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                            .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec, drFont)
                        ElseIf Mid(JobCard_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                            .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec, drFont_Far)
                        Else
                            .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec, drFont_Center)
                        End If

                        'Addr2

                        PrtFont = Replace_Print_Font(PrtFont, New Font(JobCard_Print_Ini.CompAddr2_Font_Name, JobCard_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold))
                        If JobCard_Print_Ini.CompAddr2_Font_Bold = 0 Then
                            PrtFont = Replace_Print_Font(PrtFont, New Font(JobCard_Print_Ini.CompAddr2_Font_Name, JobCard_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular))
                        End If


                        ' Place, city and pin are joined with single spaces, so a blank part
                        ' leaves a double or trailing space in the line.
                        str = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim

                        If JobCard_Print_Ini.CompAddr2_Width = 0 Then JobCard_Print_Ini.CompAddr2_Width = Page_Width - JobCard_Print_Ini.CompAddr2_Left

                        Rec = New Rectangle(JobCard_Print_Ini.CompAddr2_Left, JobCard_Print_Ini.CompAddr2_Top, JobCard_Print_Ini.CompAddr2_Width, JobCard_Print_Ini.CompAddr2_Height)

                        If Mid(JobCard_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                            .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec, drFont)
                        ElseIf Mid(JobCard_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                            .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec, drFont_Far)
                        Else
                            .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec, drFont_Center)
                        End If

                        'GST - Company(VAT) - Local Office Tin No and Phone 


                        Left_Margin = 0
                        ' LineTop starts at the top of the second address rectangle and then moves
                        ' one 15-unit row down. The tax line therefore begins 15 below
                        ' CompAddr2_Top, whatever CompAddr2_Height is.
                        LineTop = Rec.Y


                        PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Regular))

                        str = "GSTin : " & Prop_CompTin.Trim
                        If Prop_CompTin.Trim = "" Then str = ""

                        ' The GSTin text prints only when the tax number is non-blank and
                        ' Prop_Print_Vat_Details is True. Otherwise an empty string is drawn and
                        ' the layout does not move.
                        If Prop_Print_Vat_Details = False Then
                            str = ""
                        End If
                        LineTop = LineTop + Top_Margin

                        ' The rectangle starts at x 0, but its width is the page width minus
                        ' CompAddr2_Left. The right-aligned phone text therefore ends that far
                        ' short of the right edge.
                        Rec = New Rectangle(Left_Margin, LineTop, Page_Width - JobCard_Print_Ini.CompAddr2_Left, Top_Margin)
                        .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec, drFont)


                        str = "Ph " & Prop_CompPhone.Trim
                        If Prop_CompPhone.Trim = "" Then str = ""
                        ' The phone is drawn right-aligned into the same rectangle as the tax
                        ' number, so both share one line: tax number at the left, phone at the
                        ' right.
                        .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec, drFont_Far)
                        LineTop = LineTop + Top_Margin

                        str = "Service Acknowledgement"
                        ' Prop_Duplicate marks a reprint by adding " (Duplicate)" to the title.
                        If Prop_Duplicate = True Then str = str & " (Duplicate)"
                        Rec = New Rectangle(Left_Margin, LineTop, Page_Width, Top_Margin)
                        Draw_With_Temp_Font(.Graphics, str, New Font("Verdana", 10, FontStyle.Bold), Brushes.Black, Rec, drFont_Center)
                        LineTop = LineTop + Top_Margin

                        ' A second row advance leaves a blank 15-unit row between the title and
                        ' the first divider.
                        LineTop = LineTop + Top_Margin

                        .Graphics.DrawLine(Pens.Gray, Left_Margin, LineTop, Page_Width, LineTop)

                        ' The Customer Details banner covers the left half of the page, one row
                        ' tall, starting on the divider.
                        Rec = New Rectangle(Left_Margin, LineTop, Page_Width * 0.5, Top_Margin)
                        H_Line.DashStyle = DashStyle.Solid

                        H_Line.Color = Color.Black
                        ' Filling with H_Line.Brush paints the banner solid black, and the caption
                        ' is then drawn on it in white.
                        .Graphics.FillRectangle(H_Line.Brush, Rec)

                        str = "Customer Details"
                        ' The caption uses the 9-point regular font still current from the tax
                        ' line.
                        .Graphics.DrawString(str, PrtFont, Brushes.White, Rec, drFont)


                        LineTop = LineTop + (Top_Margin + 3)

                        Rec1 = New Rectangle(Left_Margin, LineTop, Page_Width * 0.5, Top_Margin)
                        ' Inside the left half, labels take 20% and values take 80%. For example,
                        ' a 750-wide page gives a 375-wide panel split into 75 and 300.
                        Rec2 = New Rectangle(Rec1.Left, Rec1.Top, Rec1.Width * 0.2, Rec1.Height)
                        str = "Name"
                        PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Regular))
                        .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec2, drFont)

                        ' Customer values come from the first detail row only. With no rows, the
                        ' labels print without values.
                        If Dv_Job_Detail.Count > 0 Then
                            Rec3 = New Rectangle(Rec2.Left + Rec2.Width, Rec2.Top, Rec1.Width * 0.8, Rec2.Height)
                            str = Dv_Job_Detail(0).Item("Cust_Name").ToString
                            PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Bold))
                            .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec3, drFont)
                        End If

                        ' Rows stack by moving each rectangle down by its own 15-unit height, so
                        ' Phone sits directly under Name.
                        Rec2 = New Rectangle(Rec2.Left, Rec2.Top + Rec2.Height, Rec2.Width, Rec2.Height)
                        str = "Phone"
                        PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Regular))
                        .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec2, drFont)

                        If Dv_Job_Detail.Count > 0 Then
                            Rec3 = New Rectangle(Rec3.Left, Rec3.Top + Rec3.Height, Rec3.Width, Rec3.Height)
                            str = Dv_Job_Detail(0).Item("Cust_Mobile").ToString
                            PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Bold))
                            .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec3, drFont)
                        End If

                        LineTop = Rec2.Top + Rec2.Height + 3

                        '----------------------------------------------------------


                        Rec = New Rectangle(Rec.Left + Rec.Width, Rec.Top, Rec.Width, Rec.Height)
                        H_Line.DashStyle = DashStyle.Solid

                        H_Line.Color = Color.Black
                        .Graphics.FillRectangle(H_Line.Brush, Rec)

                        str = "Service Details"
                        PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Regular))
                        .Graphics.DrawString(str, PrtFont, Brushes.White, Rec, drFont_Far)

                        ' The right panel is Rec1 moved right by half the page. Its labels are
                        ' right-aligned in the first 60% and its values right-aligned in the
                        ' remaining 40%, so the values end flush at the page width.
                        Rec1 = New Rectangle(Rec1.Left + Rec1.Width, Rec1.Top, Rec1.Width, Rec1.Height)

                        Rec2 = New Rectangle(Rec1.Left, Rec1.Top, Rec1.Width * 0.6, Rec1.Height)
                        str = "JobCard Date"
                        PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Regular))
                        .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec2, drFont_Far)

                        Rec3 = New Rectangle(Rec2.Left + Rec2.Width, Rec2.Top, Rec1.Width * 0.4, Rec2.Height)
                        ' Dates are formatted as dd/MM/yyyy. An empty view leaves the value cell
                        ' blank.
                        If Dv_Job_Detail.Count > 0 Then str = Format(Dv_Job_Detail(0).Item("JobCard_Date"), "dd/MM/yyyy") Else str = ""
                        PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Bold))
                        .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec3, drFont_Far)

                        Rec2 = New Rectangle(Rec2.Left, Rec2.Top + Rec2.Height, Rec2.Width, Rec2.Height)
                        str = "JobCard No"
                        PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Regular))
                        .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec2, drFont_Far)
                        Rec3 = New Rectangle(Rec3.Left, Rec3.Top + Rec3.Height, Rec3.Width, Rec3.Height)

                        ' The reference number prints as stored text, without formatting.
                        If Dv_Job_Detail.Count > 0 Then str = Dv_Job_Detail(0).Item("JobCard_Ref_No").ToString Else str = ""
                        PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Bold))
                        .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec3, drFont_Far)


                        Rec2 = New Rectangle(Rec2.Left, Rec2.Top + Rec2.Height, Rec2.Width, Rec2.Height)
                        str = "Est Amount"
                        PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Regular))
                        .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec2, drFont_Far)
                        Rec3 = New Rectangle(Rec3.Left, Rec3.Top + Rec3.Height, Rec3.Width, Rec3.Height)

                        ' Val turns the stored amount into a number before Format_AmtWithPaise is
                        ' applied, so a blank or non-numeric amount prints as zero in that format.
                        If Dv_Job_Detail.Count > 0 Then str = Format(Val(Dv_Job_Detail(0).Item("JobCard_Amount").ToString), Format_AmtWithPaise) Else str = ""
                        PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Bold))
                        .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec3, drFont_Far)

                        Rec2 = New Rectangle(Rec2.Left, Rec2.Top + Rec2.Height, Rec2.Width, Rec2.Height)
                        str = "Delivery Date"
                        PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Regular))
                        .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec2, drFont_Far)
                        Rec3 = New Rectangle(Rec3.Left, Rec3.Top + Rec3.Height, Rec3.Width, Rec3.Height)

                        If Dv_Job_Detail.Count > 0 Then str = Format(Dv_Job_Detail(0).Item("JobCard_Delivery_Date"), "dd/MM/yyyy") Else str = ""
                        PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Bold))
                        .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec3, drFont_Far)

                        'Next Header begin
                        LineTop = Rec2.Top + Rec2.Height + 3

                        ' The table starts 3 units below the fourth right-panel row. The right
                        ' panel has four rows against two on the left, so neither panel is
                        ' overlapped.
                        .Graphics.DrawLine(Pens.Gray, Left_Margin, LineTop, Page_Width, LineTop)
                        ' The columns are 5% serial, 75% description and 10% quantity, so the
                        ' quantity column ends at 90% of the width. On a 750-wide page the serial
                        ' column is 38 wide and quantity spans 600 to 675.
                        Rec1 = New Rectangle(Left_Margin, LineTop + 2, Page_Width * 0.05, Top_Margin)
                        Rec2 = New Rectangle(Rec1.Left + Rec1.Width, Rec1.Top, Page_Width * 0.75, Top_Margin)
                        Rec3 = New Rectangle(Rec2.Left + Rec2.Width, Rec2.Top, Page_Width * 0.1, Top_Margin)

                        ' Header captions are bold. The 15-unit header row is followed by a 5-unit
                        ' gap before the lower rule.
                        PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Bold))
                        .Graphics.DrawString("Sno", PrtFont, Brushes.Black, Rec1, drFont)
                        .Graphics.DrawString("Description", PrtFont, Brushes.Black, Rec2, drFont)
                        .Graphics.DrawString("Qty", PrtFont, Brushes.Black, Rec3, drFont_Far)
                        LineTop = LineTop + (Top_Margin + 5)
                        .Graphics.DrawLine(Pens.Gray, Left_Margin, LineTop, Page_Width, LineTop)
                        'End Header

                        LineTop = LineTop + Top_Margin

                        ' The loop resumes at More_Page_CurRow, which a page break sets to the
                        ' next unprinted row, so each row appears once in the customer table
                        ' across pages.
                        For Loop_Check = More_Page_CurRow To Dv_Job_Detail.Count - 1

                            ' Val turns the item code into the Long used in the service filter. A
                            ' code without a leading number gives 0, and the filter then matches
                            ' rows whose code is 0.
                            strvalue = Val(Dv_Job_Detail(Loop_Check).Item("JobCard_Item_Code").ToString & "")
                            Grid_Sno_Only = 1
                            mItem_Name = (Dv_Job_Detail(Loop_Check).Item("Item_Name").ToString + "").ToUpper
                            mQty = Val(Dv_Job_Detail(Loop_Check).Item("Jobcard_Qty").ToString & "")

                            PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Regular))
                            ' Top_Margin drops to 10 here and stays 10 after the loop, so row
                            ' spacing, the overflow threshold and the signatory gap all use 10.
                            ' When the view has no rows the loop body never runs and 15 stays in
                            ' force.
                            Top_Margin = 10

                            Rec1 = New Rectangle(Left_Margin, LineTop + 2, Page_Width * 0.05, Top_Margin)
                            ' The serial is the row index plus one, so numbering continues across
                            ' pages instead of restarting.
                            .Graphics.DrawString(Loop_Check + 1, PrtFont, Brushes.Black, Rec1, drFont)
                            '----------------------


                            Rec2 = New Rectangle(Rec1.Left + Rec1.Width, LineTop, Page_Width * 0.75, Top_Margin)
                            .Graphics.DrawString(mItem_Name, PrtFont, Brushes.Black, Rec2, drFont)
                            Rec3 = New Rectangle(Rec2.Left + Rec2.Width, LineTop, Page_Width * 0.1, Top_Margin)
                            ' The quantity is Val of the stored text, so a blank value prints as
                            ' 0.
                            .Graphics.DrawString(mQty, PrtFont, Brushes.Black, Rec3, drFont_Far)
                            '----------------------

                            LineTop = LineTop + (Top_Margin + 15)

                            ' The service line sits one item step (25) below the item row and
                            ' spans the description and quantity columns, 85% of the page width.
                            Rec4 = New Rectangle(Rec2.Left, LineTop, Page_Width * 0.85, Top_Margin)
                            ' RowFilter changes the shared Dv_Job_Serive_Type view and stays set
                            ' after this method. The engineer loop sets it again for each of its
                            ' items.
                            Dv_Job_Serive_Type.RowFilter = "jobcard_Item_Code=" & strvalue & ""
                            For I As Integer = 0 To Dv_Job_Serive_Type.Count - 1
                                If Srv_Type_Name = "" Then
                                    ' Each service adds "NAME - amount," and the trailing comma is
                                    ' cut afterwards. For example, WASH at 100 and IRON at 50 give
                                    ' "WASH - 100,IRON - 50".
                                    Srv_Type_Name = Trim(Dv_Job_Serive_Type(I).Item("Srvtype_Name").ToString & "").ToUpper & " - " & Val(Dv_Job_Serive_Type(I).Item("JobCard_Srv_amount")) & ","
                                Else
                                    Srv_Type_Name = Srv_Type_Name & Trim(Dv_Job_Serive_Type(I).Item("Srvtype_Name").ToString & "").ToUpper & " - " & Val(Dv_Job_Serive_Type(I).Item("JobCard_Srv_amount")) & ","
                                End If
                            Next
                            ' Remove runs only on a non-empty string, so an item without services
                            ' draws an empty line instead of failing on length -1.
                            If Srv_Type_Name <> "" Then
                                Srv_Type_Name = Srv_Type_Name.Remove(Srv_Type_Name.Length - 1)
                            End If
                            .Graphics.DrawString(Srv_Type_Name, PrtFont, Brushes.Black, Rec4, drFont)

                            str = Trim(Dv_Job_Detail(Loop_Check).Item("JobCard_Complaint") & "")
                            ' A blank or whitespace-only complaint skips this block, and the item
                            ' then takes only its two regular steps.
                            If str <> "" Then
                                LineTop = LineTop + (Top_Margin + 15)
                                str = "Complaint:"
                                ' The label box is 125 wide and 20 tall (Top_Margin plus 10). The
                                ' complaint text fills from its right edge to the page width.
                                Rec = New Rectangle(Rec4.Left, LineTop, 125, Top_Margin + 10)
                                ' The underlined label gets a new Verdana font through
                                ' Draw_With_Temp_Font and no StringFormat, so it draws with
                                ' default alignment.
                                Draw_With_Temp_Font(.Graphics, str, New Font("verdana", 9, FontStyle.Underline), Brushes.Black, Rec, Nothing)
                                str = Trim(Dv_Job_Detail(Loop_Check).Item("JobCard_Complaint") & "")
                                Rec3 = New Rectangle(Rec.Left + Rec.Width, LineTop, Page_Width - (Rec.Left + Rec.Width), Rec.Height)
                                ' A complaint longer than a line takes the rows it needs, and the rows below move down.
                                Rec3.Height = Max(Rec.Height, CInt(Ceiling(.Graphics.MeasureString(str, PrtFont, Rec3.Width).Height)))
                                .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec3)
                                ' Only the height beyond the 20-unit label row is added here,
                                ' because the regular advance below adds the rest. For example, a
                                ' complaint measured at 45 adds 25 here on top of that advance.
                                LineTop = LineTop + Rec3.Height - Rec.Height
                            End If


                            ' Every item ends with a 25-unit advance. Srv_Type_Name is cleared
                            ' before the overflow test, so no service list carries into the next
                            ' item or page.
                            LineTop = LineTop + (Top_Margin + 15)
                            Srv_Type_Name = ""
                            'Check Next Page is Need or not}
                            If LineTop >= (Page_Height) - (Top_Margin * (15)) Then

                                ' Overflow is tested after a whole item is drawn, once LineTop is
                                ' within 150 units (15 rows of 10) of Page_Height; with
                                ' Page_Height 1169 the break comes at 1019. A rule is then drawn
                                ' at Page_Height minus 70 and "Continue ..." at Page_Height minus
                                ' 20.
                                .Graphics.DrawLine(Pens.Gray, Left_Margin, Page_Height - (Top_Margin * 7), Page_Width, Page_Height - (Top_Margin * 7))
                                LineTop = (Page_Height) - (Top_Margin * 2)
                                Rec = New Rectangle(Left_Margin, LineTop, Page_Width, Top_Margin)
                                str = "Continue ..."
                                .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec, drFont_Far)
                                e.HasMorePages = True
                                ' More_Page_CurRow points at the next row while More_Page_Ack
                                ' stays False. The next page therefore redraws the whole customer
                                ' header and continues the table from that row.
                                More_Page_CurRow = Loop_Check + 1
                                ' Grid_Sno_Only is set to 1 for every row, so this stores 0.
                                More_Page_Sno = Grid_Sno_Only - 1
                                ' Exit Sub still passes through the Finally block, so the font,
                                ' pen and formats are also disposed on overflow pages.
                                Exit Sub
                            End If

                        Next
                        Grid_Sno_Only = More_Page_Sno
                        ' The dotted underline depends only on More_Page_Sno, as last stored,
                        ' being above 1.
                        If Grid_Sno_Only > 1 Then
                            'for table underline
                            LineTop = LineTop + (Top_Margin + 25)
                            H_Line.Color = Color.Gray
                            H_Line.DashStyle = DashStyle.Dot
                            .Graphics.DrawLine(H_Line, Left_Margin, LineTop, Page_Width, LineTop)
                        End If
                        ' The signatory line sits four rows below the table, right-aligned at the
                        ' page width, and prints once, after the last customer row.
                        LineTop = LineTop + (Top_Margin * 4)
                        str = "Authorised Signatory"

                        Rec = New Rectangle(Left_Margin, LineTop, Page_Width, Top_Margin)
                        .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec, drFont_Far)

                    End If

                    ' Checks whether the engineer copy still fits below the customer copy. With
                    ' Top_Margin at 10 it needs 450 units free; for a Page_Height of 1169, it
                    ' moves to a new page once LineTop reaches 719. This check is skipped on pages
                    ' where the customer copy was skipped.
                    If Not More_Page_Ack AndAlso LineTop >= (Page_Height) - (Top_Margin * 45) Then
                        LineTop = (Page_Height) - (Top_Margin * 2)
                        Rec = New Rectangle(Left_Margin, LineTop, Page_Width, Top_Margin)
                        str = "Continue ..."
                        .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec, drFont_Far)
                        ' On this break More_Page_Ack becomes True, so the next page skips the
                        ' customer copy and starts the engineer copy at the top. Srv_Page_Cur_row
                        ' is left alone and still sets where the engineer table begins.
                        e.HasMorePages = True
                        More_Page_CurRow = Loop_Check + 1
                        More_Page_Sno = Grid_Sno_Only
                        More_Page_Ack = True
                        Exit Sub
                    End If
                    ' Top_Margin returns to 15 for the engineer header, and a 55-unit gap (15 plus
                    ' 40) separates it from the customer copy. On pages that skip the customer
                    ' copy, this gap is measured from the top of the page.
                    Top_Margin = 15
                    LineTop = LineTop + (Top_Margin + 40)


                    str = "Engineer Acknowledgement"

                    ' The title box is 20 tall, 5 more than a row, and the banners start 35 below
                    ' its top.
                    Rec = New Rectangle(Left_Margin, LineTop, Page_Width, Top_Margin + 5)
                    Draw_With_Temp_Font(.Graphics, str, New Font("Verdana", 10, FontStyle.Bold), Brushes.Black, Rec, drFont_Center)

                    LineTop = LineTop + (Top_Margin + 20)
                    Rec = New Rectangle(Left_Margin, LineTop, Page_Width * 0.5, Top_Margin)
                    H_Line.DashStyle = DashStyle.Solid

                    H_Line.Color = Color.Black
                    .Graphics.FillRectangle(H_Line.Brush, Rec)

                    PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Regular))
                    str = "Customer Details"
                    .Graphics.DrawString(str, PrtFont, Brushes.White, Rec, drFont)

                    LineTop = LineTop + (Top_Margin + 3)

                    ' The engineer panels repeat the customer layout: a 20/80 split on the left
                    ' and a 60/40 split on the right.
                    Rec1 = New Rectangle(Left_Margin, LineTop, Page_Width * 0.5, Top_Margin)
                    Rec2 = New Rectangle(Rec1.Left, Rec1.Top, Rec1.Width * 0.2, Rec1.Height)
                    str = "Name"
                    .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec2, drFont)
                    If Dv_Job_Detail.Count > 0 Then
                        Rec3 = New Rectangle(Rec2.Left + Rec2.Width, Rec2.Top, Rec1.Width * 0.8, Rec2.Height)
                        str = Dv_Job_Detail(0).Item("Cust_Name").ToString
                        PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Bold))
                        .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec3, drFont)
                    End If


                    Rec2 = New Rectangle(Rec2.Left, Rec2.Top + Rec2.Height, Rec2.Width, Rec2.Height)
                    str = "Phone"
                    PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Regular))
                    .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec2, drFont)
                    If Dv_Job_Detail.Count > 0 Then
                        Rec3 = New Rectangle(Rec3.Left, Rec3.Top + Rec3.Height, Rec3.Width, Rec3.Height)
                        str = Dv_Job_Detail(0).Item("Cust_Mobile").ToString
                        PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Bold))
                        .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec3, drFont)
                    End If

                    ' Rec is still the Customer Details banner here, so moving it right by its own
                    ' width puts Service Details on the same row in the right half.
                    Rec = New Rectangle(Rec.Left + Rec.Width, Rec.Top, Rec.Width, Rec.Height)
                    H_Line.DashStyle = DashStyle.Solid

                    H_Line.Color = Color.Black
                    .Graphics.FillRectangle(H_Line.Brush, Rec)

                    str = "Service Details"
                    PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Regular))
                    .Graphics.DrawString(str, PrtFont, Brushes.White, Rec, drFont_Far)

                    Rec1 = New Rectangle(Rec1.Left + Rec1.Width, Rec1.Top, Rec1.Width, Rec1.Height)

                    ' The engineer copy has no estimated amount row, so its right panel has three
                    ' rows.
                    Rec2 = New Rectangle(Rec1.Left, Rec1.Top, Rec1.Width * 0.6, Rec1.Height)
                    str = "JobCard Date"
                    PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Regular))
                    .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec2, drFont_Far)

                    Rec3 = New Rectangle(Rec2.Left + Rec2.Width, Rec2.Top, Rec1.Width * 0.4, Rec2.Height)
                    If Dv_Job_Detail.Count > 0 Then str = Format(Dv_Job_Detail(0).Item("JobCard_Date"), "dd/MM/yyyy") Else str = ""
                    PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Bold))
                    .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec3, drFont_Far)

                    Rec2 = New Rectangle(Rec2.Left, Rec2.Top + Rec2.Height, Rec2.Width, Rec2.Height)
                    str = "JobCard No"
                    PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Regular))
                    .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec2, drFont_Far)
                    Rec3 = New Rectangle(Rec3.Left, Rec3.Top + Rec3.Height, Rec3.Width, Rec3.Height)

                    If Dv_Job_Detail.Count > 0 Then str = Dv_Job_Detail(0).Item("JobCard_Ref_No").ToString Else str = ""
                    PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Bold))
                    .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec3, drFont_Far)

                    Rec2 = New Rectangle(Rec2.Left, Rec2.Top + Rec2.Height, Rec2.Width, Rec2.Height)
                    str = "Delivery Date"
                    PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Regular))
                    .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec2, drFont_Far)
                    Rec3 = New Rectangle(Rec3.Left, Rec3.Top + Rec3.Height, Rec3.Width, Rec3.Height)

                    If Dv_Job_Detail.Count > 0 Then str = Format(Dv_Job_Detail(0).Item("JobCard_Delivery_Date"), "dd/MM/yyyy") Else str = ""
                    PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Bold))
                    .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec3, drFont_Far)

                    ' The table header starts 25 units below the third right-panel row (Top_Margin
                    ' plus 10), rather than 3 as in the customer copy.
                    LineTop = Rec2.Top + Rec2.Height + (Top_Margin + 10)
                    .Graphics.DrawLine(Pens.Gray, Left_Margin, LineTop, Page_Width, LineTop)
                    Rec1 = New Rectangle(Left_Margin, LineTop + 2, Page_Width * 0.05, Top_Margin)
                    Rec2 = New Rectangle(Rec1.Left + Rec1.Width, Rec1.Top, Page_Width * 0.75, Top_Margin)
                    Rec3 = New Rectangle(Rec2.Left + Rec2.Width, Rec2.Top, Page_Width * 0.1, Top_Margin)

                    PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Bold))

                    .Graphics.DrawString("Sno", PrtFont, Brushes.Black, Rec1, drFont)
                    .Graphics.DrawString("Description", PrtFont, Brushes.Black, Rec2, drFont)
                    .Graphics.DrawString("Qty", PrtFont, Brushes.Black, Rec3, drFont_Far)

                    LineTop = LineTop + (Top_Margin + 5)

                    .Graphics.DrawLine(Pens.Gray, Left_Margin, LineTop, Page_Width, LineTop)


                    LineTop = LineTop + (Top_Margin)

                    ' The engineer table resumes from Srv_Page_Cur_row, kept apart from
                    ' More_Page_CurRow so each copy keeps its own place when either one overflows.
                    For Loop_Check = Srv_Page_Cur_row To Dv_Job_Detail.Count - 1

                        strvalue = Val(Dv_Job_Detail(Loop_Check).Item("JobCard_Item_Code").ToString & "")
                        Grid_Sno_Only = 1
                        mItem_Name = (Dv_Job_Detail(Loop_Check).Item("Item_Name").ToString + "").ToUpper
                        mQty = Val(Dv_Job_Detail(Loop_Check).Item("Jobcard_Qty").ToString & "")

                        PrtFont = Replace_Print_Font(PrtFont, New Font(Defa_FName, 9, FontStyle.Regular))
                        Top_Margin = 10

                        Rec1 = New Rectangle(Left_Margin, LineTop + 2, Page_Width * 0.05, Top_Margin)
                        ' Serial numbers again come from the row index plus one, so they match the
                        ' customer copy.
                        .Graphics.DrawString(Loop_Check + 1, PrtFont, Brushes.Black, Rec1, drFont)
                        '----------------------


                        Rec2 = New Rectangle(Rec1.Left + Rec1.Width, LineTop, Page_Width * 0.75, Top_Margin)
                        .Graphics.DrawString(mItem_Name, PrtFont, Brushes.Black, Rec2, drFont)
                        Rec3 = New Rectangle(Rec2.Left + Rec2.Width, LineTop, Page_Width * 0.1, Top_Margin)
                        .Graphics.DrawString(mQty, PrtFont, Brushes.Black, Rec3, drFont_Far)
                        '----------------------


                        LineTop = LineTop + (Top_Margin + 15)

                        Rec4 = New Rectangle(Rec2.Left, LineTop, Page_Width * 0.85, Top_Margin)
                        Dv_Job_Serive_Type.RowFilter = "jobcard_Item_Code=" & strvalue & ""
                        For I As Integer = 0 To Dv_Job_Serive_Type.Count - 1
                            If Srv_Type_Name = "" Then
                                ' The engineer copy lists only service names joined by commas,
                                ' without the amounts shown to the customer; for example
                                ' "WASH,IRON".
                                Srv_Type_Name = Trim(Dv_Job_Serive_Type(I).Item("Srvtype_Name").ToString & "").ToUpper & ","
                            Else
                                Srv_Type_Name = Srv_Type_Name & Trim(Dv_Job_Serive_Type(I).Item("Srvtype_Name").ToString & "").ToUpper & ","
                            End If
                        Next
                        If Srv_Type_Name <> "" Then
                            Srv_Type_Name = Srv_Type_Name.Remove(Srv_Type_Name.Length - 1)
                        End If
                        .Graphics.DrawString(Srv_Type_Name, PrtFont, Brushes.Black, Rec4, drFont)

                        str = Trim(Dv_Job_Detail(Loop_Check).Item("JobCard_Complaint") & "")
                        If str <> "" Then
                            LineTop = LineTop + (Top_Margin + 15)
                            str = "Complaint:"
                            Rec = New Rectangle(Rec4.Left, LineTop, 125, Top_Margin + 10)
                            Draw_With_Temp_Font(.Graphics, str, New Font("verdana", 9, FontStyle.Underline), Brushes.Black, Rec, Nothing)
                            str = Trim(Dv_Job_Detail(Loop_Check).Item("JobCard_Complaint") & "")
                            Rec3 = New Rectangle(Rec.Left + Rec.Width, LineTop, Page_Width - (Rec.Left + Rec.Width), Rec.Height)
                            Rec3.Height = Max(Rec.Height, CInt(Ceiling(.Graphics.MeasureString(str, PrtFont, Rec3.Width).Height)))
                            .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec3)
                            ' As in the customer copy, only the complaint height beyond the
                            ' 20-unit label row is added here.
                            LineTop = LineTop + Rec3.Height - Rec.Height
                        End If

                        LineTop = LineTop + (Top_Margin + 15)
                        Srv_Type_Name = ""
                        'Check Next Page is Need or not}
                        If LineTop >= (Page_Height) - (Top_Margin * (15)) Then

                            ' The threshold is the same as in the customer table: Page_Height
                            ' minus 150 with Top_Margin at 10.
                            .Graphics.DrawLine(Pens.Gray, Left_Margin, Page_Height - (Top_Margin * 7), Page_Width, Page_Height - (Top_Margin * 7))
                            LineTop = (Page_Height) - (Top_Margin * 2)
                            Rec = New Rectangle(Left_Margin, LineTop, Page_Width, Top_Margin)
                            str = "Continue ..."
                            .Graphics.DrawString(str, PrtFont, Brushes.Black, Rec, drFont_Far)
                            e.HasMorePages = True
                            ' More_Page_Ack is set True with Srv_Page_Cur_row at the next row, so
                            ' later pages print only the engineer copy and continue its table.
                            Srv_Page_Cur_row = Loop_Check + 1
                            ' Grid_Sno_Only is set to 1 for every row, so this stores 1.
                            More_Page_Sno = Grid_Sno_Only

                            More_Page_Ack = True
                            Exit Sub
                        End If
                    Next 'Loop_Check
                    Grid_Sno_Only = More_Page_Sno
                    ' As in the customer copy, the dotted rule depends only on the last stored
                    ' More_Page_Sno being above 1.
                    If Grid_Sno_Only > 1 Then
                        'for table underline
                        LineTop = LineTop + (Top_Margin + 25)
                        H_Line.Color = Color.Gray
                        H_Line.DashStyle = DashStyle.Dot
                        .Graphics.DrawLine(H_Line, Left_Margin, LineTop, Page_Width, LineTop)
                    End If

                    ' The loop runs Bottom_Skip plus one times, each adding one row of the current
                    ' Top_Margin. For example, Bottom_Skip 3 with Top_Margin 10 adds 40, and a
                    ' negative value adds nothing.
                    For I As Integer = 0 To JobCard_Print_Ini.Bottom_Skip
                        LineTop = LineTop + (Top_Margin)
                    Next

                    .Graphics.DrawString("", PrtFont, Brushes.Black, Left_Margin, LineTop)
                    ' PC_Height records where the content ended, one row past the last line. It is
                    ' set only when the page finishes without an overflow exit.
                    PC_Height = LineTop + Top_Margin
                End With
            Catch ex As Exception
                ' Any exception, such as a logo file that cannot be loaded, is reported through
                ' ShowErrorMsg, and the page ends without HasMorePages being set.
                ShowErrorMsg("Printing", "Print_PrintPage_JobCard_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
            Finally
                ' PrtFont is Nothing until the first Replace_Print_Font call, hence the check. The
                ' pen and the three formats are always created before the Try, so they are
                ' disposed unconditionally.
                If PrtFont IsNot Nothing Then PrtFont.Dispose()
                H_Line.Dispose()
                drFont.Dispose()
                drFont_Far.Dispose()
                drFont_Center.Dispose()
            End Try
        Finally
        End Try
    End Sub

#End Region

End Class
