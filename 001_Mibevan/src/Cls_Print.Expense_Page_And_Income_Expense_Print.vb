' Prints income and expense vouchers from data the class loads into shared DataView fields:
' Dv_Head, Dv_Paym, Dv_Tender, Dv_Cust and Dv_TranRefMast. Print_Expense fills these views and
' then prints a PrintDocument whose PrintPage handler, Print_PrintPage_Expense_WinPrint_Job_01,
' reads them while drawing the page. Print_Income fills the same fields for voucher type 19 and
' hands them to a text-mode routine when Prop_DosMode_Print is set. Dv_Head must be loaded first,
' because the payment query and the ledger lookup both read its first row. Each public method ends
' by calling con.Remove_DataTable for the table names it uses.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic

Partial Public Class Cls_Print

#Region "Variables"


#End Region

#Region "Printing"

    ''' <summary>
    ''' Draws the whole voucher on one page from the top down, with LineTop as the running y
    ''' coordinate and every width taken as a fraction of e.MarginBounds.Width. The layout values
    ''' for the logo, company name and address come from Expense_Print_Ini. Defaults for a zero font
    ''' size or width are written back into Expense_Print_Ini, so they stay set for later calls.
    ''' HasMorePages is never set, so each job prints a single page.
    ''' </summary>
    Private Sub Print_PrintPage_Expense_WinPrint_Job_01(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim i As Integer
        Dim St As String
        Dim pos As Integer

        ' The voucher amount is multiplied by this before it is turned into words, so a stored
        ' -1250.50 is passed as 1250.50.
        Dim Neg_Block As Integer = (-1)
        Dim PageWidth As Integer
        Dim ImgRec As New Rectangle
        PageWidth = e.MarginBounds.Width

        Dim pen As New Pen(Color.Gray, 1)

        Dim LineLeft As Integer = 0
        Dim LineTop As Integer = 0
        Dim LineWidth As Integer = 0
        Dim LineHeight As Integer = 0

        ' Row height for the header lines. It is raised to 20 before the voucher title, and every
        ' later row, gap and payment line uses 20.
        Dim Rect_LineHeight As Integer = 15
        Dim TextHeight As Integer

        Dim FontBold As Font
        Dim StrFormat As New StringFormat
        Dim StrFormatLeft As New StringFormat
        Dim StrFormatRight As New StringFormat
        Dim StrFormatCenter As New StringFormat

        Dim Fontname As String = "Verdana"

        ' Each format centres text vertically in its cell and differs only in horizontal
        ' placement: Near is left, Far is right.
        StrFormatLeft.Alignment = StringAlignment.Near
        StrFormatLeft.LineAlignment = StringAlignment.Center

        StrFormatRight.Alignment = StringAlignment.Far
        StrFormatRight.LineAlignment = StringAlignment.Center

        StrFormatCenter.Alignment = StringAlignment.Center
        StrFormatCenter.LineAlignment = StringAlignment.Center


        Try
            With Expense_Print_Ini
                '---------------------------------------------------------

                Dim vRet As Integer
                Dim c As String
                Dim u As String

                Dim ImgData As System.Drawing.Image
                ' The logo is optional. A zero width stretches it to the right edge, so PageWidth
                ' 750 and Image_Left 50 give 700. A zero height gives 50. The image is disposed as
                ' soon as it is drawn.
                If .Image <> String.Empty Then
                    ImgData = Drawing.Image.FromFile(.Image)
                    ImgRec = New Rectangle(.Image_Left, .Image_Top, IIf(.Image_Width <> 0, .Image_Width, PageWidth - .Image_Left), IIf(.Image_Height <> 0, .Image_Height, 50))
                    e.Graphics.DrawImage(ImgData, ImgRec)
                    ImgData.Dispose()
                End If

                St = ""

                St = Prop_CompName
                ' A CompName_Top of -999 blanks the company name text, but the rectangle is still
                ' built and used.
                If (.CompName_Top = -999) Then St = ""

                ' A size of 0 becomes 12 and is stored back. The font is bold unless
                ' CompName_Font_Bold is 0.
                If .CompName_Font_Size = 0 Then .CompName_Font_Size = 12
                FontBold = New Font(.CompName_Font_Name, .CompName_Font_Size, FontStyle.Bold)
                If .CompName_Font_Bold = 0 Then FontBold = New Font(.CompName_Font_Name, .CompName_Font_Size, FontStyle.Regular)

                If (.CompName_Width = 0) Then .CompName_Width = PageWidth - .CompName_Left

                ImgRec = New Rectangle(.CompName_Left, .CompName_Top, .CompName_Width, .CompName_Height)

                ' Only the first letter of CompName_Align counts, compared case-insensitively. Any
                ' value other than L or R, including an empty one, centres the text.
                If Mid(.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)
                ElseIf Mid(.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatRight)
                Else
                    e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatCenter)
                End If

                If .CompAddr1_Font_Size = 0 Then .CompAddr1_Font_Size = 12
                FontBold = New Font(.CompAddr1_Font_Name, .CompAddr1_Font_Size, FontStyle.Bold)
                If .CompAddr1_Font_Bold = 0 Then FontBold = New Font(.CompAddr1_Font_Name, .CompAddr1_Font_Size, FontStyle.Regular)

                ' The address, place, city and PIN are joined with single spaces, so an empty part
                ' leaves a doubled space.
                St = Prop_CompAddr & " " & Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
                If (.CompAddr1_Width = 0) Then .CompAddr1_Width = PageWidth - .CompAddr1_Left

                ImgRec = New Rectangle(.CompAddr1_Left, .CompAddr1_Top, .CompAddr1_Width, .CompAddr1_Height)

                If Mid(.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)
                ElseIf Mid(.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatRight)
                Else
                    e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatCenter)
                End If


                ' LineTop starts from the address rectangle's top, not its bottom. An address at
                ' top 80 puts the GSTIN row at 95 and the rule beneath it at 110.
                LineLeft = 0
                LineTop = ImgRec.Y
                FontBold = New Font(Fontname, 8, FontStyle.Regular)

                St = "GSTin : " & Prop_CompTin.Trim
                LineTop = LineTop + Rect_LineHeight

                ImgRec = New Rectangle(LineLeft, LineTop, PageWidth, Rect_LineHeight)
                ' The GSTIN and the phone number share one full-width rectangle: the GSTIN is
                ' left-aligned and the phone number right-aligned.
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)
                St = "Ph " & Prop_CompPhone.Trim
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatRight)

                LineTop = LineTop + Rect_LineHeight
                e.Graphics.DrawLine(Pens.Gray, LineLeft, LineTop, PageWidth, LineTop)

                '----------------------------------------------------------------------------------------------------------------

                Rect_LineHeight = 20

                LineTop = LineTop + Rect_LineHeight
                FontBold = New Font(Fontname, 10, FontStyle.Bold)

                ' Find searches the sort key of Dv_TranRefMast for the voucher's Vouch_Tran_Type.
                ' The row index it returns selects the upper-cased title.
                vRet = Dv_TranRefMast.Find(Val(Dv_Head.Item(0)("Vouch_Tran_Type")))

                St = Dv_TranRefMast.Item(vRet)("Tran_Ref_Desc").ToString.ToUpper
                If Prop_Duplicate Then St = St & " (DUPLICATE)"

                ImgRec = New Rectangle(LineLeft, LineTop, PageWidth, Rect_LineHeight)

                pen.DashStyle = Drawing2D.DashStyle.Solid
                pen.Color = Color.Black
                ' The title is a solid black band with white centred text.
                e.Graphics.FillRectangle(pen.Brush, ImgRec)
                e.Graphics.DrawString(St, FontBold, Brushes.White, ImgRec, StrFormatCenter)
                '-----------------------------------------------------------------------------------------------------------

                LineTop = LineTop + Rect_LineHeight
                ' Each detail row pairs label and value cells. Labels are filled light gray and
                ' outlined in black; values are only outlined in gray. In this row the cells take
                ' 20, 25, 20 and 35 percent of the width, which adds up to the full line. Each
                ' cell starts at the previous cell's right edge.
                St = "No."
                FontBold = New Font(Fontname, 10, FontStyle.Regular)
                pen.Color = Color.LightGray
                ImgRec = New Rectangle(LineLeft, LineTop, CInt(PageWidth * 0.2), Rect_LineHeight)
                e.Graphics.FillRectangle(pen.Brush, ImgRec)
                pen.Color = Color.Black
                e.Graphics.DrawRectangle(pen, ImgRec)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                St = Trim(Dv_Head.Item(0)("Vouch_Ref_No").ToString)
                St = St.Trim
                FontBold = New Font(Fontname, 10, FontStyle.Regular)
                ImgRec = New Rectangle(ImgRec.Left + ImgRec.Width, LineTop, CInt(PageWidth * 0.25), Rect_LineHeight)
                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, ImgRec)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatCenter)

                St = "Date"
                FontBold = New Font(Fontname, 10, FontStyle.Regular)
                ImgRec = New Rectangle(ImgRec.Left + ImgRec.Width, LineTop, CInt(PageWidth * 0.2), Rect_LineHeight)
                pen.Color = Color.LightGray
                e.Graphics.FillRectangle(pen.Brush, ImgRec)
                pen.Color = Color.Black
                e.Graphics.DrawRectangle(pen, ImgRec)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                ' The voucher date prints as day/month/year whatever the machine's culture.
                St = Format(Dv_Head.Item(0)("Vouch_Date"), "dd/MM/yyyy")
                FontBold = New Font(Fontname, 10, FontStyle.Regular)
                ImgRec = New Rectangle(ImgRec.Left + ImgRec.Width, LineTop, CInt(PageWidth * 0.35), Rect_LineHeight)
                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, ImgRec)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                ' Moves down one row for the Cashier/Counter line, which reuses the 20/25/20/35
                ' split.
                LineTop = ImgRec.Top + ImgRec.Height

                St = "Cashier"
                FontBold = New Font(Fontname, 10, FontStyle.Regular)
                ImgRec = New Rectangle(LineLeft, LineTop, CInt(PageWidth * 0.2), Rect_LineHeight)
                pen.Color = Color.LightGray
                e.Graphics.FillRectangle(pen.Brush, ImgRec)
                pen.Color = Color.Black
                e.Graphics.DrawRectangle(pen, ImgRec)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                St = Trim(Dv_Head.Item(0)("User_Id").ToString)
                FontBold = New Font(Fontname, 10, FontStyle.Regular)
                ImgRec = New Rectangle(ImgRec.Left + ImgRec.Width, LineTop, CInt(PageWidth * 0.25), Rect_LineHeight)
                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, ImgRec)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                St = "Counter"
                FontBold = New Font(Fontname, 10, FontStyle.Regular)
                ImgRec = New Rectangle(ImgRec.Left + ImgRec.Width, LineTop, CInt(PageWidth * 0.2), Rect_LineHeight)
                pen.Color = Color.LightGray
                e.Graphics.FillRectangle(pen.Brush, ImgRec)
                pen.Color = Color.Black
                e.Graphics.DrawRectangle(pen, ImgRec)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                St = Trim(Dv_Head.Item(0)("Ctr_Code").ToString)
                FontBold = New Font(Fontname, 10, FontStyle.Regular)
                ImgRec = New Rectangle(ImgRec.Left + ImgRec.Width, LineTop, CInt(PageWidth * 0.35), Rect_LineHeight)
                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, ImgRec)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                ' Draws a rule along the bottom of the Cashier row. LineTop is then moved down by
                ' one more empty row, so a gap is left before "Paid to".
                LineTop = ImgRec.Y
                LineTop = LineTop + Rect_LineHeight
                e.Graphics.DrawLine(Pens.Gray, LineLeft, LineTop, PageWidth, LineTop)

                LineTop = (ImgRec.Top + ImgRec.Height)

                LineTop = LineTop + (Rect_LineHeight * 1)

                ' The payee, amount and remarks rows use a 25/75 split. The payee comes from the
                ' first row of the ledger view.
                St = "Paid to"
                FontBold = New Font(Fontname, 10, FontStyle.Regular)
                ImgRec = New Rectangle(LineLeft, LineTop, CInt(PageWidth * 0.25), Rect_LineHeight)
                pen.Color = Color.LightGray
                e.Graphics.FillRectangle(pen.Brush, ImgRec)
                pen.Color = Color.Black
                e.Graphics.DrawRectangle(pen, ImgRec)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                St = Trim(Dv_Cust.Item(0)("Ledger_Name").ToString)
                FontBold = New Font(Fontname, 10, FontStyle.Regular)
                ImgRec = New Rectangle(ImgRec.Left + ImgRec.Width, LineTop, CInt(PageWidth * 0.75), Rect_LineHeight)
                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, ImgRec)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                LineTop = (ImgRec.Top + ImgRec.Height)

                St = "Amount"
                FontBold = New Font(Fontname, 10, FontStyle.Regular)
                ImgRec = New Rectangle(LineLeft, LineTop, CInt(PageWidth * 0.25), Rect_LineHeight)
                pen.Color = Color.LightGray
                e.Graphics.FillRectangle(pen.Brush, ImgRec)
                pen.Color = Color.Black
                e.Graphics.DrawRectangle(pen, ImgRec)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                ' Val reads the leading numeric part of the text, so a blank amount prints as zero
                ' in Format_AmtWithPaise.
                St = Format(Val(Dv_Head.Item(0)("Vouch_Amt").ToString), Format_AmtWithPaise)
                FontBold = New Font(Fontname, 11, FontStyle.Bold)
                ImgRec = New Rectangle(ImgRec.Left + ImgRec.Width, LineTop, CInt(PageWidth * 0.75), Rect_LineHeight)
                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, ImgRec)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                LineTop = (ImgRec.Top + ImgRec.Height)


                St = "Remarks"
                FontBold = New Font(Fontname, 10, FontStyle.Regular)
                ImgRec = New Rectangle(LineLeft, LineTop, CInt(PageWidth * 0.25), Rect_LineHeight)
                pen.Color = Color.LightGray
                e.Graphics.FillRectangle(pen.Brush, ImgRec)
                pen.Color = Color.Black
                e.Graphics.DrawRectangle(pen, ImgRec)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                St = (Dv_Head.Item(0)("Vouch_Remarks").ToString)
                FontBold = New Font(Fontname, 10, FontStyle.Regular)
                ImgRec = New Rectangle(ImgRec.Left + ImgRec.Width, LineTop, CInt(PageWidth * 0.75), Rect_LineHeight)
                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, ImgRec)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                LineTop = (ImgRec.Top + ImgRec.Height)


                ' Payment lines are placed at PaymTop + Rect_LineHeight * y. Because y starts at 1
                ' and is raised before each line, the first tender line sits two rows down,
                ' leaving one row blank. With PaymTop 300, the first line is at 340.
                Dim PaymTop As Integer
                PaymTop = LineTop
                FontBold = New Font(Fontname, 10, FontStyle.Bold)
                Dim y As Integer
                y = 1
                ' Each payment row gives one tender/amount line. Some tender types add Bank, date
                ' and number lines under it, and each of those appears only when its field is
                ' non-empty, with y counting every line drawn.
                For i = 0 To Dv_Paym.Count - 1
                    ' The tender code is looked up in the tender view's sort key. An unknown code
                    ' gives -1 and a blank tender name.
                    vRet = Dv_Tender.Find(Dv_Paym.Item(i)("Bill_Paym_TenderCode").ToString)
                    y = y + 1
                    ' Print_Name is the caption shown for the tender.
                    St = If(vRet >= 0, Dv_Tender.Item(vRet)("Print_Name"), "")
                    ImgRec = New Rectangle(LineLeft, PaymTop + (Rect_LineHeight * y), CInt(PageWidth * 0.25), Rect_LineHeight)
                    pen.Color = Color.LightGray
                    e.Graphics.FillRectangle(pen.Brush, ImgRec)
                    pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(pen, ImgRec)
                    e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                    St = Format(Val(Dv_Paym.Item(i)("Bill_Paym_Amount").ToString), Format_AmtWithPaise)
                    ImgRec = New Rectangle(ImgRec.Left + ImgRec.Width, ImgRec.Top, CInt(PageWidth * 0.75), Rect_LineHeight)
                    pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(pen, ImgRec)
                    e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                    FontBold = New Font(Fontname, 10, FontStyle.Regular)
                    ' TenderType 2, 11 and 12 are the types that get reference detail lines.
                    If Val(Dv_Tender.Item(vRet)("TenderType") & "") = 2 Or Val(Dv_Tender.Item(vRet)("TenderType") & "") = 11 Or Val(Dv_Tender.Item(vRet)("TenderType") & "") = 12 Then
                        If Dv_Paym.Item(i)("Bill_Paym_Ref_Name").ToString & "" <> "" Then
                            y = y + 1
                            St = "Bank"

                            ImgRec = New Rectangle(LineLeft, PaymTop + (Rect_LineHeight * y), CInt(PageWidth * 0.25), Rect_LineHeight)
                            pen.Color = Color.Gray
                            e.Graphics.DrawRectangle(pen, ImgRec)
                            e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                            St = Dv_Paym.Item(i)("Bill_Paym_Ref_Name").ToString & ""

                            ImgRec = New Rectangle(ImgRec.Left + ImgRec.Width, ImgRec.Top, CInt(PageWidth * 0.75), Rect_LineHeight)
                            pen.Color = Color.Gray
                            e.Graphics.DrawRectangle(pen, ImgRec)
                            e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                        End If
                        If Dv_Paym.Item(i)("Bill_Paym_Ref_Date").ToString & "" <> "" Then
                            y = y + 1

                            ' TenderType 2 gets cheque labels; 11 and 12 get the generic reference
                            ' labels.
                            If Val(Dv_Tender.Item(vRet)("TenderType") & "") = 2 Then St = "Chq Date" Else St = "Ref Dt"
                            ImgRec = New Rectangle(LineLeft, PaymTop + (Rect_LineHeight * y), CInt(PageWidth * 0.25), Rect_LineHeight)
                            pen.Color = Color.Gray
                            e.Graphics.DrawRectangle(pen, ImgRec)
                            e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                            ' Swaps the first two three-character groups of the date text and
                            ' keeps the four characters that follow. "03/15/2024" becomes
                            ' "15/03/2024": Mid(s,4,3) is "15/", Mid(s,1,3) is "03/" and
                            ' Mid(s,7,4) is "2024". This relies on the text starting with two
                            ' two-digit parts, each followed by a slash.
                            St = Mid(Dv_Paym.Item(i)("Bill_Paym_Ref_Date").ToString, 4, 3) & Mid(Dv_Paym.Item(i)("Bill_Paym_Ref_Date").ToString, 1, 3) & Mid(Dv_Paym.Item(i)("Bill_Paym_Ref_Date").ToString, 7, 4)
                            ImgRec = New Rectangle(ImgRec.Left + ImgRec.Width, ImgRec.Top, CInt(PageWidth * 0.75), Rect_LineHeight)
                            pen.Color = Color.Gray
                            e.Graphics.DrawRectangle(pen, ImgRec)
                            e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                        End If
                        If Dv_Paym.Item(i)("Bill_Paym_Ref_Number").ToString & "" <> "" Then
                            y = y + 1
                            If Val(Dv_Tender.Item(vRet)("TenderType") & "") = 2 Then St = "Chq No" Else St = "UTR No"

                            ImgRec = New Rectangle(LineLeft, PaymTop + (Rect_LineHeight * y), CInt(PageWidth * 0.25), Rect_LineHeight)
                            pen.Color = Color.Gray
                            e.Graphics.DrawRectangle(pen, ImgRec)
                            e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                            St = Dv_Paym.Item(i)("Bill_Paym_Ref_Number").ToString & ""
                            ImgRec = New Rectangle(ImgRec.Left + ImgRec.Width, ImgRec.Top, CInt(PageWidth * 0.75), Rect_LineHeight)
                            pen.Color = Color.Gray
                            e.Graphics.DrawRectangle(pen, ImgRec)
                            e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                        End If
                    End If
                Next

                ' Skips past every payment line, then adds one blank row. Two payments with no
                ' detail lines leave y at 3, which moves LineTop by 60 and then by 20 more.
                LineTop = LineTop + ((Rect_LineHeight * y))
                LineTop = LineTop + (Rect_LineHeight * 1)


                ' Nothing visible is drawn here. The rectangle only serves as the anchor for the
                ' amount-in-words block below it.
                St = ""
                FontBold = New Font(Fontname, 10, FontStyle.Regular)
                ImgRec = New Rectangle(0, LineTop, PageWidth, Rect_LineHeight)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                Dim a As New Cls_Amount_2_Words

                ' The words come from the same Vouch_Amt shown in the Amount row, after the sign
                ' flip from Neg_Block.
                St = a.ConvertNumberToWords(Val(Dv_Head.Item(0)("Vouch_Amt").ToString) * Neg_Block, False)

                FontBold = New Font(Fontname, 10, FontStyle.Bold)
                ' The box is 85% of the width and two rows tall, so DrawString can wrap long
                ' amounts in words onto a second line.
                ImgRec = New Rectangle(0, ImgRec.Top + ImgRec.Height, PageWidth - (PageWidth * 0.15), Rect_LineHeight * 2)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                ' Two blank rows are left for signatures. "Authorised by" sits left in the left
                ' half and "Received by" sits right in the right half.
                LineTop = (ImgRec.Top + ImgRec.Height) + (Rect_LineHeight * 2)
                St = "Authorised by"
                FontBold = New Font(Fontname, 10, FontStyle.Regular)
                ImgRec = New Rectangle(0, LineTop, CInt(PageWidth * 0.5), Rect_LineHeight)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatLeft)

                St = "Received by"
                FontBold = New Font(Fontname, 10, FontStyle.Regular)
                ImgRec = New Rectangle(ImgRec.Left + ImgRec.Width, LineTop, CInt(PageWidth * 0.5), Rect_LineHeight)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatRight)

                LineTop = (ImgRec.Top + ImgRec.Height) + (Rect_LineHeight * 2)
                ' The footer text is taken from Sales_Print_Ini, not Expense_Print_Ini.
                St = Sales_Print_Ini.Message_1
                FontBold = New Font(Fontname, 10, FontStyle.Italic)
                ImgRec = New Rectangle(0, LineTop, PageWidth, Rect_LineHeight)
                e.Graphics.DrawString(St, FontBold, Brushes.Black, ImgRec, StrFormatCenter)

                LineTop = (ImgRec.Top + ImgRec.Height)

                LineLeft = 0
                FontBold = New Font(Fontname, 8, FontStyle.Regular)
                e.Graphics.DrawLine(Pens.Gray, LineLeft, LineTop, PageWidth, LineTop)

            End With
        Catch ex As Exception
            ' Any exception stops drawing at that point and is reported through ShowErrorMsg.
            ' Whatever was already drawn on the page stays there.
            ShowErrorMsg("Printing", "Print_PrintPage_Expense_WinPrint_Job_01", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Loads voucher type 19 and its related views, then prints in text mode when
    ''' Prop_DosMode_Print is set. Dv_Head must be filled first, because Get_Income_Print_paym_Dv
    ''' and the ledger lookup both read Dv_Head.Item(0). With no matching voucher, that Item(0)
    ''' throws, and the exception leaves this method, because it has no handler.
    ''' </summary>
    Public Sub Print_Income()

        Dv_Head = Get_Income_Print_Head_Dv()
        Dv_Paym = Get_Income_Print_paym_Dv()
        Dv_Tender = Get_Tender_Master_Print_Dv()
        Dv_Cust = Get_Ledger_Master_Print_Dv(Val(Dv_Head.Item(0)("Vouch_Ledger_Code").ToString))
        Dv_TranRefMast = Get_TranRef_Master_Print_Dv()

        '----------------Check Print Job Started
        If Prop_DosMode_Print = True Then
            If Prop_Print_Job_Id = 1 Then
                Income_DosPrint_Job_01()
            Else
                Income_DosPrint_Job_01()
            End If

        Else


        End If

        ' Tables are removed by the names the loaders used, and the views built on them are then
        ' disposed.
        con.Remove_DataTable("Income_Print_Head")
        con.Remove_DataTable("Income_Print_Dtl")
        con.Remove_DataTable("Income_Print_Paym")
        con.Remove_DataTable("MastTender_Print")
        con.Remove_DataTable("Income_Print_TranDtl")
        con.Remove_DataTable("MastLedger_Print")

        Dv_Head.Dispose()
        Dv_Paym.Dispose()
        Dv_Tender.Dispose()
        Dv_Cust.Dispose()

    End Sub
    ''' <summary>
    ''' An expense voucher (Tran_Voucher type 18) on its page (Print_PrintPage_Expense_WinPrint_Job_01), on the
    ''' expense profile's printer or in a preview.
    ''' </summary>
    Public Sub Print_Expense()
        ' Removes the head table, fills it with the parameterised query and builds Dv_Head on it.
        ' That has to happen before Get_Income_Print_paym_Dv and Get_Ledger_Master_Print_Dv, which
        ' both read its first row.
        con.Remove_DataTable("Expense_Print_Head")
        ' The number is passed as @P0 through Val, so a non-numeric Prop_Print_RefNo looks up
        ' voucher 0.
        con.Fill_DataSet_Params("Select * from Tran_Voucher with (nolock) where Vouch_No = @P0 and Vouch_Tran_Type = 18", "Expense_Print_Head", Val(Prop_Print_RefNo))
        Dv_Head = New DataView(Con_DataSet.Tables("Expense_Print_Head"))
        Dv_Paym = Get_Income_Print_paym_Dv()
        Dv_Tender = Get_Tender_Master_Print_Dv()
        Dv_Cust = Get_Ledger_Master_Print_Dv(Val(Dv_Head.Item(0)("Vouch_Ledger_Code").ToString))
        Dv_TranRefMast = Get_TranRef_Master_Print_Dv()
        ' A StandardPrintController prints without the status dialog that the default controller
        ' shows.
        Dim Doc As New PrintDocument With {.PrintController = New StandardPrintController()}
        ' An empty Printer_Name leaves the system default printer selected.
        If Expense_Print_Ini.Printer_Name <> String.Empty Then Doc.PrinterSettings.PrinterName = Expense_Print_Ini.Printer_Name
        ' PrintPage handlers run in the order they are added, so Page_In_Hundredths runs before
        ' the voucher is drawn on each page.
        AddHandler Doc.PrintPage, AddressOf Page_In_Hundredths
        AddHandler Doc.PrintPage, AddressOf Print_PrintPage_Expense_WinPrint_Job_01
        ' In preview, the dialog renders the document by running the same handlers, and printing
        ' from the dialog runs them again.
        If Prop_Preview Then
            Dim Preview As New PrintPreviewDialog With {.Document = Doc, .WindowState = FormWindowState.Maximized}
            Preview.ShowDialog()
            Preview.Dispose()
        Else
            Doc.Print()
        End If
        ' The payment rows are stored under the income table name, because
        ' Get_Income_Print_paym_Dv is shared by both voucher kinds.
        con.Remove_DataTable("Expense_Print_Head")
        con.Remove_DataTable("Income_Print_Paym")
    End Sub

    ''' <summary>
    ''' The voucher number goes through Val before it is concatenated into the SQL, so only its
    ''' numeric value reaches the query.
    ''' </summary>
    Private Function Get_Income_Print_Head_Dv() As DataView

        SqlQuery = "Select * from Tran_Voucher with (nolock) "
        SqlQuery = SqlQuery & " where Vouch_No = " & Val(Prop_Print_RefNo) & " and Vouch_Tran_Type = 19"


        con.Remove_DataTable("Income_Print_Head")
        con.Fill_DataSet(SqlQuery, "Income_Print_Head")

        ' Has no row filter and no sort, so row 0 is simply the first row the query returned.
        Dim dv As New DataView(Con_DataSet.Tables("Income_Print_Head"), "", "", DataViewRowState.CurrentRows)

        Get_Income_Print_Head_Dv = dv
    End Function

    ''' <summary>
    ''' Reads the payment reference from Dv_Head's first row, so Dv_Head must already hold the
    ''' voucher. Income and expense printing both use this loader.
    ''' </summary>
    Private Function Get_Income_Print_paym_Dv() As DataView
        SqlQuery = "select * from Tran_Paym_Dtl"
        SqlQuery = SqlQuery & " where Bill_Paym_No = " & Val(Val(Dv_Head.Item(0)("Vouch_Paym_Ref_No").ToString))

        con.Remove_DataTable("Income_Print_Paym")
        con.Fill_DataSet(SqlQuery, "Income_Print_Paym")

        ' Sorting by Bill_Paym_TenderType makes payment lines print grouped by tender type in
        ' ascending order, not in entry order.
        Dim dv As New DataView(Con_DataSet.Tables("Income_Print_Paym"), "", "Bill_Paym_TenderType", DataViewRowState.CurrentRows)

        Get_Income_Print_paym_Dv = dv
    End Function

#End Region


End Class
