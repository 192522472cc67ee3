' Draws pick list pages and sets up and runs payment approval printing for the partial Cls_Print
' class. The pick list page handler lays out an optional logo and a configurable company name from
' PickList_Print_Ini. It then draws a fixed header with branch, date and number, followed by one
' row per detail line read from the shared Dv_Dtl, Dv_Item and Dv_Head views. It keeps its place
' in the shared More_Page_CurRow cursor between page events so a long list continues on later
' pages. Payment approval printing loads its detail and distributor views, builds a PrintDocument
' whose attached page handler does the drawing, prints or previews it, then removes the named
' tables and disposes the views.
Imports System.Drawing.Printing

Partial Public Class Cls_Print

#Region " Pick List"
    ''' <summary>
    ''' Page event for the pick list. Each call draws one page starting at detail row
    ''' More_Page_CurRow. It then either sets HasMorePages with the cursor on the first undrawn row,
    ''' or resets the cursor to 0 once the remaining rows are drawn. Ft is the base row height in
    ''' page units.
    ''' </summary>
    Private Sub Print_PrintPage_Picklist_WinPrint_Job_01(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)

        Dim Lm As Integer = 0
        Dim RecTm As Integer
        Dim Ft As Integer = 15

        Dim Itemcode As New Long
        Dim ItemCode_Rowindex As Integer
        Dim PracQty As Double
        Dim Qty As String
        Dim Rate As Double
        Dim Mrp As Double

        Dim Slno As String
        Dim Pract_Qty As String

        Dim Qty1 As Double
        Dim ItemName As String
        Dim ItemDec As Integer
        Dim Wid As Integer

        Dim ItemId As String

        ' Wid is the margin width and serves as the right edge for lines and columns, while Lm
        ' stays 0, so every x position is an offset from the left edge of the drawing surface.
        Wid = e.MarginBounds.Width
        Lm = 0

        Dim Img As Image
        Dim ImgRect As Rectangle

        Dim Rectangle_Img_CrLimit = New Rectangle()
        Rectangle_Img_CrLimit = Nothing

        Dim DrawPen As Pen = New Pen(Color.Gray, 1)

        Dim Sf As New StringFormat
        Dim SfRight As New StringFormat
        Dim SfCenter As New StringFormat
        Dim MyFontName As String = "Verdana"
        Sf.Alignment = StringAlignment.Near
        Sf.LineAlignment = StringAlignment.Center

        SfRight.Alignment = StringAlignment.Far
        SfRight.LineAlignment = StringAlignment.Center

        SfCenter.Alignment = StringAlignment.Center
        SfCenter.LineAlignment = StringAlignment.Center

        Dim MyFont As System.Drawing.Font = Nothing

        Try

            ' A configured image path draws a logo. A zero width stretches it to Wid minus its
            ' left offset (Wid 700, left 20 gives 680), and a zero height falls back to 50. The
            ' image is disposed right after drawing, so the file is not held open.
            If PickList_Print_Ini.Image <> String.Empty Then

                Img = Image.FromFile(PickList_Print_Ini.Image)
                ImgRect = New Rectangle(PickList_Print_Ini.Image_Left, PickList_Print_Ini.Image_Top, IIf(PickList_Print_Ini.Image_Width <> 0, PickList_Print_Ini.Image_Width, Wid - PickList_Print_Ini.Image_Left), IIf(PickList_Print_Ini.Image_Height <> 0, PickList_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(Img, ImgRect)
                Img.Dispose()

            End If

            Dim Str As String

            Str = ""
            Str = Prop_CompName
            ' A top of -999 blanks the company name text, and the rest of the header then starts
            ' from the top of the page.
            If PickList_Print_Ini.CompName_Top = -999 Then Str = ""
            ' A bold font is built first and swapped for a regular one when CompName_Font_Bold is
            ' 0. Every font change goes through Replace_Print_Font, and the Finally disposes
            ' whichever font is current at the end.
            MyFont = New Drawing.Font(PickList_Print_Ini.CompName_Font_Name, PickList_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If PickList_Print_Ini.CompName_Font_Bold = 0 Then MyFont = Replace_Print_Font(MyFont, New Drawing.Font(PickList_Print_Ini.CompName_Font_Name, PickList_Print_Ini.CompName_Font_Size, FontStyle.Regular))
            ' A zero width is written back into PickList_Print_Ini, so later pages reuse the
            ' computed width instead of zero.
            If PickList_Print_Ini.CompName_Width = 0 Then PickList_Print_Ini.CompName_Width = Wid - PickList_Print_Ini.CompName_Left
            ImgRect = New Rectangle(PickList_Print_Ini.CompName_Left, PickList_Print_Ini.CompName_Top, PickList_Print_Ini.CompName_Width, PickList_Print_Ini.CompName_Height)
            ' Only the first letter of CompName_Align counts, case-insensitively: L gives left, R
            ' gives right, and anything else, including an empty value, centres the name.
            If Mid(PickList_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, MyFont, Brushes.Black, ImgRect, Sf)
            ElseIf Mid(PickList_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, MyFont, Brushes.Black, ImgRect, SfRight)
            Else
                e.Graphics.DrawString(Str, MyFont, Brushes.Black, ImgRect, SfCenter)
            End If
            ' The title sits 30 units (two Ft) below the company name's top, or 30 from the page
            ' top when the name is hidden.
            If PickList_Print_Ini.CompName_Top = -999 Then RecTm = 0 Else RecTm = ImgRect.Y
            RecTm = RecTm + (Ft * 2)

            Str = "Pick List"
            ImgRect = New Rectangle(0, RecTm, Wid, 15)
            MyFont = Replace_Print_Font(MyFont, New Drawing.Font(MyFontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(Str, MyFont, Brushes.Black, ImgRect, SfCenter)
            RecTm = RecTm + Ft

            e.Graphics.DrawLine(Pens.Gray, Lm, RecTm, Wid, RecTm)
            RecTm = RecTm + 4


            ' The header band splits Wid into columns of 34%, 33% and 33%. With Wid 700 they start
            ' at 0, 238 and 469, and the last two are 231 wide.
            Rectangle_Img_CrLimit = New Rectangle(Lm, RecTm, CInt(Wid * 0.34), Ft)

            ImgRect = New Rectangle(Rectangle_Img_CrLimit.Left, Rectangle_Img_CrLimit.Top, Rectangle_Img_CrLimit.Width, Rectangle_Img_CrLimit.Height)
            Str = Dv_Cust(0)("Branch_Name").ToString
            MyFont = Replace_Print_Font(MyFont, New Drawing.Font(MyFontName, 10, FontStyle.Bold))
            e.Graphics.DrawString(Str, MyFont, Brushes.Black, ImgRect, Sf)

            ' The middle column's rectangle is stepped down two rows only to place the divider
            ' below the header band. With the band top at T and Ft 15, RecTm becomes T+30+15+3 =
            ' T+48, leaving room for three rows.
            Rectangle_Img_CrLimit = New Rectangle(Rectangle_Img_CrLimit.Left + Rectangle_Img_CrLimit.Width, Rectangle_Img_CrLimit.Top, CInt(Wid * 0.33), Rectangle_Img_CrLimit.Height)

            ImgRect = New Rectangle(Rectangle_Img_CrLimit.Left, Rectangle_Img_CrLimit.Top, CInt(Rectangle_Img_CrLimit.Width * 0.4), Rectangle_Img_CrLimit.Height)
            ImgRect = New Rectangle(ImgRect.Left, ImgRect.Top + ImgRect.Height, ImgRect.Width, ImgRect.Height)
            ImgRect = New Rectangle(ImgRect.Left, ImgRect.Top + ImgRect.Height, ImgRect.Width, ImgRect.Height)

            RecTm = ImgRect.Top + ImgRect.Height + 3
            ' In the right column, the Date and Number labels take 40% of the column width and
            ' their values take the other 60%, all right-aligned. For a 231-wide column that is 92
            ' and 139, as CInt rounds 92.4 and 138.6. The values come from the first row of
            ' Dv_Head.
            Rectangle_Img_CrLimit = New Rectangle(Rectangle_Img_CrLimit.Left + Rectangle_Img_CrLimit.Width, Rectangle_Img_CrLimit.Top, CInt(Wid * 0.33), Rectangle_Img_CrLimit.Height)
            ImgRect = New Rectangle(Rectangle_Img_CrLimit.Left, Rectangle_Img_CrLimit.Top, CInt(Rectangle_Img_CrLimit.Width * 0.4), Rectangle_Img_CrLimit.Height)

            Str = "Date"
            MyFont = Replace_Print_Font(MyFont, New Drawing.Font(MyFontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(Str, MyFont, Brushes.Black, ImgRect, SfRight)

            Dim Rectangl_Img_CrLimit_AMT = New Rectangle()

            Rectangl_Img_CrLimit_AMT = New Rectangle(ImgRect.Left + ImgRect.Width, ImgRect.Top, CInt(Rectangle_Img_CrLimit.Width * 0.6), ImgRect.Height)
            Str = Format(Dv_Head(0)("Pl_Date"), "dd/MM/yyyy")
            MyFont = Replace_Print_Font(MyFont, New Drawing.Font(MyFontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(Str, MyFont, Brushes.Black, Rectangl_Img_CrLimit_AMT, SfRight)

            ImgRect = New Rectangle(ImgRect.Left, ImgRect.Top + ImgRect.Height, ImgRect.Width, ImgRect.Height)
            Str = "Number"
            MyFont = Replace_Print_Font(MyFont, New Drawing.Font(MyFontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(Str, MyFont, Brushes.Black, ImgRect, SfRight)

            Rectangl_Img_CrLimit_AMT = New Rectangle(Rectangl_Img_CrLimit_AMT.Left, Rectangl_Img_CrLimit_AMT.Top + Rectangl_Img_CrLimit_AMT.Height, Rectangl_Img_CrLimit_AMT.Width, Rectangl_Img_CrLimit_AMT.Height)
            Str = Dv_Head(0)("Pl_Ref_no").ToString
            MyFont = Replace_Print_Font(MyFont, New Drawing.Font(MyFontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(Str, MyFont, Brushes.Black, Rectangl_Img_CrLimit_AMT, SfRight)

            e.Graphics.DrawLine(Pens.Gray, Lm, RecTm, Wid, RecTm)

            Dim Rectangle_Img_CrLimit_Item_Code = New Rectangle()
            Dim Rectangle_Img_CrLimit_Item_Name = New Rectangle()
            Dim Rectangle_Img_CrLimit_Pract_Qty = New Rectangle()
            Dim Rectangle_Img_CrLimit_Rate = New Rectangle()
            Dim Rectangle_Img_CrLimit_Amount = New Rectangle()

            ' Column widths are 5, 10, 40, 15, 15 and 15 percent of Wid, filling the full width,
            ' and each column starts where the previous one ends. The same six rectangles are
            ' rebuilt for every detail row and for the footer.
            Rectangle_Img_CrLimit = New Rectangle(Lm, RecTm + 2, CInt(Wid * 0.05), Ft)
            Rectangle_Img_CrLimit_Item_Code = New Rectangle(Rectangle_Img_CrLimit.Left + Rectangle_Img_CrLimit.Width, Rectangle_Img_CrLimit.Top, CInt(Wid * 0.1), Ft)
            Rectangle_Img_CrLimit_Item_Name = New Rectangle(Rectangle_Img_CrLimit_Item_Code.Left + Rectangle_Img_CrLimit_Item_Code.Width, Rectangle_Img_CrLimit_Item_Code.Top, CInt(Wid * 0.4), Ft)
            Rectangle_Img_CrLimit_Pract_Qty = New Rectangle(Rectangle_Img_CrLimit_Item_Name.Left + Rectangle_Img_CrLimit_Item_Name.Width, Rectangle_Img_CrLimit_Item_Name.Top, CInt(Wid * 0.15), Ft)
            Rectangle_Img_CrLimit_Rate = New Rectangle(Rectangle_Img_CrLimit_Pract_Qty.Left + Rectangle_Img_CrLimit_Pract_Qty.Width, Rectangle_Img_CrLimit_Pract_Qty.Top, CInt(Wid * 0.15), Ft)
            Rectangle_Img_CrLimit_Amount = New Rectangle(Rectangle_Img_CrLimit_Rate.Left + Rectangle_Img_CrLimit_Rate.Width, Rectangle_Img_CrLimit_Rate.Top, CInt(Wid * 0.15), Ft)

            MyFont = Replace_Print_Font(MyFont, New Drawing.Font(MyFontName, 8, FontStyle.Bold))
            e.Graphics.DrawString("Sno", MyFont, Brushes.Black, Rectangle_Img_CrLimit, Sf)
            e.Graphics.DrawString("Code", MyFont, Brushes.Black, Rectangle_Img_CrLimit_Item_Code, Sf)
            e.Graphics.DrawString("Description", MyFont, Brushes.Black, Rectangle_Img_CrLimit_Item_Name, Sf)
            e.Graphics.DrawString("Qty", MyFont, Brushes.Black, Rectangle_Img_CrLimit_Pract_Qty, SfRight)
            e.Graphics.DrawString("MRP", MyFont, Brushes.Black, Rectangle_Img_CrLimit_Rate, SfRight)
            e.Graphics.DrawString("Selling", MyFont, Brushes.Black, Rectangle_Img_CrLimit_Amount, SfRight)

            ' The divider goes Ft+5 below the header's RecTm. The first data row is placed from
            ' the bottom of the header's Amount rectangle, which is one unit lower.
            RecTm = RecTm + (Ft + 5)
            e.Graphics.DrawLine(Pens.Gray, Lm, RecTm, Wid, RecTm)

            Slno = 0

            Dim iesr As Integer
            ' DetZeroCount counts only the rows drawn on this page, so the grey banding restarts
            ' on each new page.
            Dim DetZeroCount As Integer
            DetZeroCount = 0

            MyFont = Replace_Print_Font(MyFont, New Drawing.Font(MyFontName, 8, FontStyle.Regular))
            Ft = 15

            ' The loop resumes at the shared cursor, so the row that triggered a page break is
            ' drawn first on the next page. Find searches Dv_Item on its sort key and returns -1
            ' when no row matches; the row access that follows then throws and ends in the Catch.
            For iesr = More_Page_CurRow To Dv_Dtl.Count - 1
                'For Detail
                Itemcode = Val(Dv_Dtl(iesr)("Pl_Item_Code").ToString & "")
                ItemCode_Rowindex = Dv_Item.Find(Itemcode)
                ItemName = Dv_Item(ItemCode_Rowindex)("Item_Name").ToString & ""
                ItemId = Dv_Item(ItemCode_Rowindex)("Item_Id").ToString & ""
                ItemCode_Rowindex = Dv_Item.Find(Itemcode)
                ItemDec = Val(Dv_Item(ItemCode_Rowindex)("item_decimal").ToString & "")

                PracQty = Val(Dv_Dtl(iesr)("Pl_Qty").ToString & "")

                Rate = Val(Dv_Dtl(iesr)("Batch_Selling").ToString & "")

                Mrp = Val(Dv_Dtl(iesr)("Batch_Mrp").ToString & "")

                ' A zero Batch_Selling makes both the MRP and Selling columns show Pl_Mrp,
                ' replacing Batch_Mrp as well. For example, Batch_Selling 0, Batch_Mrp 50 and
                ' Pl_Mrp 45 print 45 in both columns.
                If Rate = 0 Then
                    Mrp = Val(Dv_Dtl(iesr)("Pl_Mrp").ToString & "")
                    Rate = Mrp
                End If


                ' Serial numbers come from the absolute row index, so numbering continues across
                ' pages instead of restarting at 1.
                Slno = iesr + 1

                ItemCode_Rowindex = Dv_Item.Find(Itemcode)
                ItemDec = Val(Dv_Item(ItemCode_Rowindex)("item_decimal").ToString & "")
                ' The quantity shows as many decimals as the item's item_decimal: 2 gives the
                ' pattern #0.00, turning 3.5 into 3.50, while 0 gives #0 with no decimals.
                Pract_Qty = Format(PracQty, IIf(ItemDec = 0, "#0", "#0." & New String("0", ItemDec)))

                Qty = Format(Qty1, IIf(ItemDec = 0, "#0", "#0." & New String("0", ItemDec)))

                ' Rows start 2 below RecTm with height Ft, and the next RecTm is 4 below that
                ' bottom, so with Ft 15 the rows step 21 units apart.
                RecTm = Rectangle_Img_CrLimit_Amount.Top + Rectangle_Img_CrLimit_Amount.Height + 4

                ' The break test runs before the row is drawn. Once RecTm reaches the paper height
                ' less 4*Ft, the footer line goes at the paper height less 57 and "Continue ..."
                ' goes in the right tenth. The cursor then keeps this undrawn row and the handler
                ' returns. With a paper height of 1100, a row at RecTm 1040 breaks the page and
                ' the line falls at 1043. The cast assumes sender is the PrintDocument itself.
                If RecTm >= (CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - (Ft * 4)) Then

                    e.Graphics.DrawLine(Pens.Gray, Lm, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - ((Ft + 4) * 3), Wid, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - ((Ft + 4) * 3))
                    MyFont = Replace_Print_Font(MyFont, New Drawing.Font(MyFontName, 8, FontStyle.Bold))
                    Rectangle_Img_CrLimit_Item_Code = New Rectangle(CInt(Wid - (Wid * 0.1)), RecTm + 2, CInt(Wid * 0.1), Ft + 4)
                    e.Graphics.DrawString("Continue ...", MyFont, Brushes.Black, Rectangle_Img_CrLimit_Item_Code, SfRight)

                    e.HasMorePages = True
                    More_Page_CurRow = iesr
                    Exit Sub

                End If

                DetZeroCount = DetZeroCount + 1

                ' Every second row on the page gets a light grey band 21 high starting at RecTm-2,
                ' covering the whole row. It is drawn with the reused DrawPen through
                ' Fill_Rect_With_Pen.
                If Val(DetZeroCount Mod 2) = 0 Then
                    ImgRect = New Rectangle(Lm, RecTm - 2, Wid, Ft + 6)
                    DrawPen.DashStyle = Drawing2D.DashStyle.Solid
                    DrawPen.Color = Color.LightGray
                    Fill_Rect_With_Pen(e.Graphics, DrawPen, ImgRect)
                End If

                Rectangle_Img_CrLimit = New Rectangle(Lm, RecTm + 2, CInt(Wid * 0.05), Ft)
                Rectangle_Img_CrLimit_Item_Code = New Rectangle(Rectangle_Img_CrLimit.Left + Rectangle_Img_CrLimit.Width, Rectangle_Img_CrLimit.Top, CInt(Wid * 0.1), Ft)
                Rectangle_Img_CrLimit_Item_Name = New Rectangle(Rectangle_Img_CrLimit_Item_Code.Left + Rectangle_Img_CrLimit_Item_Code.Width, Rectangle_Img_CrLimit_Item_Code.Top, CInt(Wid * 0.4), Ft)
                Rectangle_Img_CrLimit_Pract_Qty = New Rectangle(Rectangle_Img_CrLimit_Item_Name.Left + Rectangle_Img_CrLimit_Item_Name.Width, Rectangle_Img_CrLimit_Item_Name.Top, CInt(Wid * 0.15), Ft)
                Rectangle_Img_CrLimit_Rate = New Rectangle(Rectangle_Img_CrLimit_Pract_Qty.Left + Rectangle_Img_CrLimit_Pract_Qty.Width, Rectangle_Img_CrLimit_Pract_Qty.Top, CInt(Wid * 0.15), Ft)
                Rectangle_Img_CrLimit_Amount = New Rectangle(Rectangle_Img_CrLimit_Rate.Left + Rectangle_Img_CrLimit_Rate.Width, Rectangle_Img_CrLimit_Rate.Top, CInt(Wid * 0.15), Ft)

                e.Graphics.DrawString(Slno, MyFont, Brushes.Black, Rectangle_Img_CrLimit, Sf)
                e.Graphics.DrawString(ItemId, MyFont, Brushes.Black, Rectangle_Img_CrLimit_Item_Code, Sf)
                e.Graphics.DrawString(ItemName, MyFont, Brushes.Black, Rectangle_Img_CrLimit_Item_Name, Sf)

                e.Graphics.DrawString(Pract_Qty, MyFont, Brushes.Black, Rectangle_Img_CrLimit_Pract_Qty, SfRight)
                e.Graphics.DrawString(Format(Mrp, Format_AmtWithPaise), MyFont, Brushes.Black, Rectangle_Img_CrLimit_Rate, SfRight)
                e.Graphics.DrawString(Format(Rate, Format_AmtWithPaise), MyFont, Brushes.Black, Rectangle_Img_CrLimit_Amount, SfRight)
            Next
            ' A VB For loop leaves its counter one past the end bound when it finishes, so this
            ' test holds whenever the loop completes, including when the cursor already starts
            ' past the last row. Resetting the cursor to 0 makes the next print job start from the
            ' first row.
            More_Page_CurRow = iesr

            If iesr >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If

            ' The closing footer line is drawn at the same height as on continued pages, 3*(Ft+4)
            ' above the bottom of the paper.
            e.Graphics.DrawLine(Pens.Gray, Lm, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - ((Ft + 4) * 3), Wid, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - ((Ft + 4) * 3))
            MyFont = Replace_Print_Font(MyFont, New Drawing.Font(MyFontName, 8, FontStyle.Bold))
            Rectangle_Img_CrLimit = New Rectangle(Lm, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - ((Ft + 4) * 3) + 2, CInt(Wid * 0.05), Ft)
            Rectangle_Img_CrLimit_Item_Code = New Rectangle(Rectangle_Img_CrLimit.Left + Rectangle_Img_CrLimit.Width, Rectangle_Img_CrLimit.Top, CInt(Wid * 0.1), Ft)
            Rectangle_Img_CrLimit_Item_Name = New Rectangle(Rectangle_Img_CrLimit_Item_Code.Left + Rectangle_Img_CrLimit_Item_Code.Width, Rectangle_Img_CrLimit_Item_Code.Top, CInt(Wid * 0.4), Ft)
            Rectangle_Img_CrLimit_Pract_Qty = New Rectangle(Rectangle_Img_CrLimit_Item_Name.Left + Rectangle_Img_CrLimit_Item_Name.Width, Rectangle_Img_CrLimit_Item_Name.Top, CInt(Wid * 0.15), Ft)
            Rectangle_Img_CrLimit_Rate = New Rectangle(Rectangle_Img_CrLimit_Pract_Qty.Left + Rectangle_Img_CrLimit_Pract_Qty.Width, Rectangle_Img_CrLimit_Pract_Qty.Top, CInt(Wid * 0.15), Ft)
            Rectangle_Img_CrLimit_Amount = New Rectangle(Rectangle_Img_CrLimit_Rate.Left + Rectangle_Img_CrLimit_Rate.Width, Rectangle_Img_CrLimit_Rate.Top, CInt(Wid * 0.15), Ft)

            ' PC_Height ends at the paper height less 23 (57 minus 19 minus 15). It is set only on
            ' the last page, because continued pages return before reaching this point.
            RecTm = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - ((Ft + 4) * 3)
            RecTm = RecTm + Ft + 4


            PC_Height = RecTm + Ft
            Exit Sub

        Catch ex As Exception
            ShowErrorMsg("Printing", "Print_PrintPage_Indent_Request_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        Finally
            ' Finally runs after success, after an error and on both Exit Sub paths, so the last
            ' font and the pen are released in each case.
            If MyFont IsNot Nothing Then MyFont.Dispose()
            DrawPen.Dispose()
        End Try
    End Sub

#End Region

#Region " Payment_Approval"

    ''' <summary>
    ''' Loads the shared Dv_Dtl and Dv_Dist views, then builds a document only for job id 1. DOS
    ''' mode prints it at once. Otherwise it is kept in print_document and is either printed or
    ''' handed to MyDocView when Prop_Preview is set. Other job ids print nothing but still clean
    ''' up.
    ''' </summary>
    Public Sub Print_Payment_Approval()
        Dv_Dtl = Get_Payment_Approval_Print_Dtl_Dv()
        Dv_Dist = Get_Dist_Master_Print_Dv(0)
        If Prop_DosMode_Print = True Then
            If Prop_Print_Job_Id = 1 Then Payment_Approval_WinPrint_Job_01().Print()
        Else
            If Prop_Print_Job_Id = 1 Then
                print_document = Payment_Approval_WinPrint_Job_01()

                If Prop_Preview = False Then
                    print_document.Print()
                Else
                    MyDocView.DocViewer_document = print_document
                    MyDocView.Execute()
                End If

            End If
        End If


        ' The named tables are removed from Con and both views are disposed after the print or
        ' preview call returns, so these views must not be used afterwards until a later call
        ' reloads them.
        Con.Remove_DataTable("Payment_Approval_Print_Dtl", False)
        Con.Remove_DataTable("MastItem_Print", False)
        Con.Remove_DataTable("MastDist_Print", False)

        Dv_Dtl.Dispose()
        Dv_Dist.Dispose()

    End Sub

    ''' <summary>
    ''' Selects the detail rows for one approval number. The left outer join keeps approval rows
    ''' that have no matching purchase head, leaving its columns empty, and nolock reads without
    ''' waiting on row locks. Val turns the reference into a number, so a non-numeric reference
    ''' selects approval 0 instead of producing broken SQL.
    ''' </summary>
    Private Function Get_Payment_Approval_Print_Dtl_Dv() As DataView
        SqlQuery = " Select * from Tran_Out_Distributor_Approval with (nolock)"
        SqlQuery += " Left outer join Tran_purc_head with(nolock) on Purc_no=Out_App_Tranno"
        SqlQuery += " where Out_App_No = " & Val(Prop_Print_RefNo)
        SqlQuery += " Order by Out_App_No"

        ' The table is dropped and refilled under the same name on each call. The returned view
        ' covers all current rows of it in table order, with no filter or sort.
        Con.Remove_DataTable("Payment_Approval_Print_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "Payment_Approval_Print_Dtl", False)
        Get_Payment_Approval_Print_Dtl_Dv = New DataView(Con_DataSet.Tables("Payment_Approval_Print_Dtl"), "", "", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' Creates and configures the payment approval document without printing it. A configured
    ''' printer name overrides the system default printer.
    ''' </summary>
    Private Function Payment_Approval_WinPrint_Job_01() As PrintDocument
        Payment_Approval_WinPrint_Job_01 = New PrintDocument

        If PaymentConfirmation_Print_Ini.Printer_Name <> String.Empty Then
            Payment_Approval_WinPrint_Job_01.PrinterSettings.PrinterName = PaymentConfirmation_Print_Ini.Printer_Name
        End If

        Dim paperSize As System.Drawing.RectangleF = Printable_Area(Payment_Approval_WinPrint_Job_01)


        Dim bm As New System.Drawing.Bitmap(Convert.ToInt32(Math.Floor(paperSize.Width)), Convert.ToInt32(Math.Floor(paperSize.Height)))
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bm)

        Dim rc1 As New Rectangle(CInt(paperSize.X), CInt(paperSize.Y), CInt(paperSize.Width), CInt(paperSize.Height))
        Dim rc2 As New Rectangle(CInt(paperSize.X), CInt(paperSize.Y), CInt(paperSize.Width), CInt(paperSize.Height))

        Dim MyPageSettings As New System.Drawing.Printing.PageSettings

        ' Left, top and right margins come from PaymentConfirmation_Print_Ini, and the bottom
        ' margin keeps its default.
        Payment_Approval_WinPrint_Job_01.DefaultPageSettings.Margins.Left = PaymentConfirmation_Print_Ini.Margin_left
        Payment_Approval_WinPrint_Job_01.DefaultPageSettings.Margins.Top = PaymentConfirmation_Print_Ini.Margin_Top
        Payment_Approval_WinPrint_Job_01.DefaultPageSettings.Margins.Right = PaymentConfirmation_Print_Ini.Margin_Right

        ' StandardPrintController prints without the progress dialog of the default WinForms
        ' controller. OriginAtMargins puts the drawing origin at the top-left margin corner, so
        ' the page handler's coordinates are offsets from the margins.
        Payment_Approval_WinPrint_Job_01.PrintController = New Printing.StandardPrintController
        Payment_Approval_WinPrint_Job_01.OriginAtMargins = True
        g.Dispose()
        bm.Dispose()
        ' The attached handler draws each page when Print runs or when the preview renders the
        ' document.
        AddHandler Payment_Approval_WinPrint_Job_01.PrintPage, AddressOf Print_PrintPage_Payment_Approval_WinPrint_Job_01
    End Function

#End Region

End Class
