' Prints two documents, a one-page loyalty redeem slip and a price list. The slip is drawn by a
' PrintPage handler from three sources: the first row of Dv_Head, the company properties, and the
' layout settings in Loyalty_Print_Ini. It moves a running top coordinate, ihdrtop, down the page
' as it draws each block, and anchors the footer to PaperSize_Height. Print_PriceList first fills
' Dv_Dtl through Get_PriceList_Print_Dtl_Dv and then hands off to either the DOS job or the
' Windows print job. Afterward it removes the PriceList_Print_Dtl table and disposes the view, so
' every call reloads the items from Mast_Item.
Partial Public Class Cls_Print

#Region "Print Layout Param List"
#End Region

#Region "Print Property List"
#End Region

    ''' <summary>
    ''' Draws the whole slip in one PrintPage call and never sets e.HasMorePages, so the document
    ''' ends after this page. Any exception, including a Dv_Head with no rows, is caught below and
    ''' reported, which leaves the page partly drawn.
    ''' </summary>
    Private Sub Print_PrintPage_Loyalty_WinPrint_Job_01(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim ihdrleft As Integer
        Dim ihdrtop As Integer
        Dim ihdrHeight As Integer
        Dim dateVal As String
        Dim sixth As String
        Dim ReportWidth As Integer
        Dim drawFont As Font = Nothing

        ' Every width and horizontal position below is a share of this margin width, so the layout
        ' scales with the paper's printable width.
        ReportWidth = e.MarginBounds.Width

        Dim printRectangle As Rectangle
        printRectangle = New Rectangle()

        Dim myPen As Pen = New Pen(Color.Gray, 1)

        ihdrleft = 0
        ihdrtop = 0
        ' Header rows are 15 units tall. Later this changes to 20 for the body rows, and every
        ' offset after that change uses 20.
        ihdrHeight = 15

        Dim drawStringFormat1 As StringFormat = New StringFormat()
        Dim drawStringFormat2 As StringFormat = New StringFormat()
        Dim drawStringFormat3 As StringFormat = New StringFormat()

        Dim Font_Name As String = "Times New Roman"

        ' The three formats centre text vertically in their rectangle. Format 1 aligns left,
        ' format 2 aligns right and format 3 centres horizontally, and every DrawString below
        ' picks one of them.
        drawStringFormat1.Alignment = StringAlignment.Near
        drawStringFormat1.LineAlignment = StringAlignment.Center
        drawStringFormat2.Alignment = StringAlignment.Far
        drawStringFormat2.LineAlignment = StringAlignment.Center
        drawStringFormat3.Alignment = StringAlignment.Center
        drawStringFormat3.LineAlignment = StringAlignment.Center


        Try

            ' The logo is optional. A width of 0 stretches it from Image_Left to the right edge,
            ' and a height of 0 uses 50. For example, with ReportWidth 700, Image_Left 20 and
            ' width 0, the image is drawn 680 wide and 50 tall.
            If Loyalty_Print_Ini.Image <> String.Empty Then
                Dim newImage As Image = Image.FromFile(Loyalty_Print_Ini.Image)
                printRectangle = New Rectangle(Loyalty_Print_Ini.Image_Left, Loyalty_Print_Ini.Image_Top, IIf(Loyalty_Print_Ini.Image_Width <> 0, Loyalty_Print_Ini.Image_Width, (ReportWidth - Loyalty_Print_Ini.Image_Left)), IIf(Loyalty_Print_Ini.Image_Height <> 0, Loyalty_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(newImage, printRectangle)
                ' Disposing right after drawing releases the image file that Image.FromFile holds
                ' open.
                newImage.Dispose()
            End If

            sixth = ""
            sixth = Prop_CompName
            ' A top of -999 hides the company name. The text becomes empty, but DrawString is
            ' still called with it.
            If Loyalty_Print_Ini.CompName_Top = -999 Then
                sixth = ""
            End If

            ' A size of 0 falls back to 12. The value is written back into Loyalty_Print_Ini, so
            ' later prints of this layout read 12 as well.
            If Loyalty_Print_Ini.CompName_Font_Size = 0 Then
                Loyalty_Print_Ini.CompName_Font_Size = 12
            End If

            ' The bold font is built first. If CompName_Font_Bold is 0, a regular font of the same
            ' name and size replaces it. Either way, the font Replace_Print_Font returns becomes
            ' drawFont.
            drawFont = Replace_Print_Font(drawFont, New Font(Loyalty_Print_Ini.CompName_Font_Name, Loyalty_Print_Ini.CompName_Font_Size, FontStyle.Bold))
            If Loyalty_Print_Ini.CompName_Font_Bold = 0 Then
                drawFont = Replace_Print_Font(drawFont, New Font(Loyalty_Print_Ini.CompName_Font_Name, Loyalty_Print_Ini.CompName_Font_Size, FontStyle.Regular))
            End If

            ' A width of 0 extends the box to the right edge of the report, and that width is
            ' stored back into the settings.
            If Loyalty_Print_Ini.CompName_Width = 0 Then
                Loyalty_Print_Ini.CompName_Width = ReportWidth - Loyalty_Print_Ini.CompName_Left
            End If

            printRectangle = New Rectangle(Loyalty_Print_Ini.CompName_Left, Loyalty_Print_Ini.CompName_Top, Loyalty_Print_Ini.CompName_Width, Loyalty_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment setting counts, compared without case. "L"
            ' aligns left, "R" aligns right, and anything else, including an empty setting,
            ' centres the text. For example, "right" aligns right.
            If Mid(Loyalty_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)
            ElseIf Mid(Loyalty_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat2)
            Else
                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat3)
            End If


            ' The first address line repeats the company-name rules: size 0 becomes 12, bold
            ' unless the bold flag is 0, width 0 reaches the right edge, and alignment comes from
            ' the first letter.
            If Loyalty_Print_Ini.CompAddr1_Font_Size = 0 Then
                Loyalty_Print_Ini.CompAddr1_Font_Size = 12
            End If

            drawFont = Replace_Print_Font(drawFont, New Font(Loyalty_Print_Ini.CompAddr1_Font_Name, Loyalty_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold))
            If Loyalty_Print_Ini.CompAddr1_Font_Bold = 0 Then
                drawFont = Replace_Print_Font(drawFont, New Font(Loyalty_Print_Ini.CompAddr1_Font_Name, Loyalty_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular))
            End If


            ' Prop_CompAddr is used untrimmed while the other parts are trimmed. An empty part
            ' still leaves its separating space, for example "Main St  City 600001" when the place
            ' is blank.
            sixth = Prop_CompAddr & " " & Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Loyalty_Print_Ini.CompAddr1_Width = 0 Then
                Loyalty_Print_Ini.CompAddr1_Width = ReportWidth - Loyalty_Print_Ini.CompAddr1_Left
            End If

            printRectangle = New Rectangle(Loyalty_Print_Ini.CompAddr1_Left, Loyalty_Print_Ini.CompAddr1_Top, Loyalty_Print_Ini.CompAddr1_Width, Loyalty_Print_Ini.CompAddr1_Height)
            If Mid(Loyalty_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)
            ElseIf Mid(Loyalty_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat2)
            Else
                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat3)
            End If


            ihdrleft = 0

            ' The next row is placed relative to the top of the address box, not its bottom. With
            ' CompAddr1_Top 40, the GSTin row starts at 55, one 15-unit row lower, whatever
            ' CompAddr1_Height is.
            ihdrtop = printRectangle.Y
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 8.0, FontStyle.Regular))

            sixth = "GSTin : " & Prop_CompTin.Trim
            ihdrtop = ihdrtop + ihdrHeight
            printRectangle = New Rectangle(ihdrleft, ihdrtop, ReportWidth, ihdrHeight)
            ' The GSTin text (left-aligned) and the phone text (right-aligned, next) share one
            ' rectangle, so both sit on the same row at opposite edges.
            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

            sixth = "Ph " & Prop_CompPhone.Trim

            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat2)


            ' A gray rule is drawn one row below the GSTin/phone row, across the full report
            ' width, to separate the company header from the slip body.
            ihdrtop = ihdrtop + ihdrHeight
            e.Graphics.DrawLine(Pens.Gray, ihdrleft, ihdrtop, ReportWidth, ihdrtop)

            ' From here every row is 20 units tall. The title starts one row below the rule.
            ihdrHeight = 20
            ihdrtop = ihdrtop + ihdrHeight

            'group
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Bold))
            sixth = "Loyalty Redeem"
            ' The title box covers the middle half of the width. With ReportWidth 700 it starts at
            ' x 175 and is 350 wide. The Double products are converted to the Integer arguments
            ' that Rectangle takes.
            printRectangle = New Rectangle(ReportWidth * 0.25, ihdrtop, ReportWidth * 0.5, ihdrHeight)
            myPen.DashStyle = Drawing2D.DashStyle.Solid
            myPen.Color = Color.Black
            ' Filling with the black pen's brush and then drawing the text with a white brush
            ' gives reversed-out title text.
            e.Graphics.FillRectangle(myPen.Brush, printRectangle)
            e.Graphics.DrawString(sixth, drawFont, Brushes.White, printRectangle, drawStringFormat3)
            ihdrtop = ihdrtop + ihdrHeight

            ' On a duplicate print an extra centred row is added, which pushes every following
            ' block down by 20.
            If Prop_Duplicate = True Then
                sixth = "(DUPLICATE)"
                drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
                printRectangle = New Rectangle(ihdrleft, ihdrtop, ReportWidth, ihdrHeight)
                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat3)
                ihdrtop = ihdrtop + ihdrHeight
            End If

            'Info

            sixth = "No."
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
            ' Each info row is a pair of label/value boxes. The label box is filled light gray and
            ' outlined in black, and its value box follows outlined in gray. The widths are 20%,
            ' 25%, a 10% gap, 17% and 28%, which add up to the full width. With 700 that is 140,
            ' 175, 70, 119 and 196.
            printRectangle = New Rectangle(ihdrleft, ihdrtop, ReportWidth * 0.2, ihdrHeight)
            myPen.Color = Color.LightGray
            e.Graphics.FillRectangle(myPen.Brush, printRectangle)
            myPen.Color = Color.Black
            e.Graphics.DrawRectangle(myPen, printRectangle)
            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)


            ' Reads the first header row. Dv_Head must hold at least one row, or this throws and
            ' the Catch block reports the error.
            dateVal = Trim(Dv_Head(0).Item("LoyRed_RefNo").ToString)

            sixth = dateVal.Trim
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 12.0, FontStyle.Bold))
            ' Each value box starts where the previous box ends, at its Left plus its Width.
            printRectangle = New Rectangle(printRectangle.Left + printRectangle.Width, ihdrtop, ReportWidth * 0.25, ihdrHeight)
            myPen.Color = Color.Gray
            e.Graphics.DrawRectangle(myPen, printRectangle)
            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat3)

            sixth = "Date"
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
            printRectangle = New Rectangle(printRectangle.Left + printRectangle.Width + ReportWidth * 0.1, ihdrtop, ReportWidth * 0.17, ihdrHeight)
            myPen.Color = Color.LightGray
            e.Graphics.FillRectangle(myPen.Brush, printRectangle)
            myPen.Color = Color.Black
            e.Graphics.DrawRectangle(myPen, printRectangle)
            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

            ' The date is formatted day first, with a four-digit year.
            sixth = Format(Dv_Head(0).Item("LoyRed_Dt"), "dd/MM/yyyy")
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
            printRectangle = New Rectangle(printRectangle.Left + printRectangle.Width, ihdrtop, ReportWidth * 0.28, ihdrHeight)
            myPen.Color = Color.Gray
            e.Graphics.DrawRectangle(myPen, printRectangle)
            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

            ' The next info row starts at the bottom of the box just drawn, so the two info rows
            ' touch.
            ihdrtop = printRectangle.Top + printRectangle.Height

            sixth = "Cashier"
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
            printRectangle = New Rectangle(ihdrleft, ihdrtop, ReportWidth * 0.2, ihdrHeight)
            myPen.Color = Color.LightGray
            e.Graphics.FillRectangle(myPen.Brush, printRectangle)
            myPen.Color = Color.Black
            e.Graphics.DrawRectangle(myPen, printRectangle)
            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

            sixth = Trim(Dv_Head(0).Item("User_Id").ToString)
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
            printRectangle = New Rectangle(printRectangle.Left + printRectangle.Width, ihdrtop, ReportWidth * 0.25, ihdrHeight)
            myPen.Color = Color.Gray
            e.Graphics.DrawRectangle(myPen, printRectangle)
            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

            sixth = "Ctr"
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
            printRectangle = New Rectangle(printRectangle.Left + printRectangle.Width + ReportWidth * 0.1, ihdrtop, ReportWidth * 0.17, ihdrHeight)
            myPen.Color = Color.LightGray
            e.Graphics.FillRectangle(myPen.Brush, printRectangle)
            myPen.Color = Color.Black
            e.Graphics.DrawRectangle(myPen, printRectangle)
            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

            sixth = Trim(Dv_Head(0).Item("Ctr_Code").ToString)
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
            printRectangle = New Rectangle(printRectangle.Left + printRectangle.Width, ihdrtop, ReportWidth * 0.28, ihdrHeight)
            myPen.Color = Color.Gray
            e.Graphics.DrawRectangle(myPen, printRectangle)
            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

            ' A gray rule closes the info block one row below the cashier row.
            ihdrtop = ihdrtop + ihdrHeight
            e.Graphics.DrawLine(Pens.Gray, ihdrleft, ihdrtop, ReportWidth, ihdrtop)


            ' Val turns the stored amount text into a number, so non-numeric text prints as 0. The
            ' amount sits in a black box in the rightmost quarter, from 75% to 100% of the width,
            ' in white text.
            sixth = Format(Val(Dv_Head(0).Item("LoyRed_Amt").ToString), Format_AmtWithPaise)
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 12.0, FontStyle.Bold))
            printRectangle = New Rectangle(ReportWidth * 0.75, ihdrtop, ReportWidth * 0.25, ihdrHeight)
            myPen.DashStyle = Drawing2D.DashStyle.Solid
            myPen.Color = Color.Black
            e.Graphics.FillRectangle(myPen.Brush, printRectangle)
            e.Graphics.DrawString(sixth, drawFont, Brushes.White, printRectangle, drawStringFormat3)

            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Bold))

            ihdrtop = ihdrtop + ihdrHeight
            ihdrtop = printRectangle.Top + printRectangle.Height


            ' Adds one blank 20-unit row between the amount box and the customer block.
            ihdrtop = ihdrtop + ihdrHeight * 1


            sixth = "Name"

            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
            ' Customer rows are a 17% light-gray label followed by a 75% value. Unlike the info
            ' rows, neither box is outlined.
            printRectangle = New Rectangle(ihdrleft, ihdrtop, ReportWidth * 0.17, ihdrHeight)
            myPen.Color = Color.LightGray
            e.Graphics.FillRectangle(myPen.Brush, printRectangle)
            myPen.Color = Color.Black

            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

            sixth = Trim(Dv_Head(0).Item("Cust_Name").ToString)
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
            printRectangle = New Rectangle(printRectangle.Left + printRectangle.Width, ihdrtop, ReportWidth * 0.75, ihdrHeight)
            myPen.Color = Color.Gray
            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

            ihdrtop = ihdrtop + ihdrHeight + 5

            ' Each optional customer row is drawn only when its trimmed field is non-empty. Each
            ' one is stacked from the bottom of the last rectangle drawn, so a skipped field
            ' leaves no gap. For example, with no ID but an Address 1, the Address row sits
            ' directly under the Name row.
            If Trim(Dv_Head(0).Item("Cust_Id").ToString) <> "" Then


                ihdrtop = printRectangle.Top + printRectangle.Height
                sixth = "ID"

                drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
                printRectangle = New Rectangle(ihdrleft, ihdrtop, ReportWidth * 0.17, ihdrHeight)
                myPen.Color = Color.LightGray
                e.Graphics.FillRectangle(myPen.Brush, printRectangle)
                myPen.Color = Color.Black

                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

                sixth = Trim(Dv_Head(0).Item("Cust_Id").ToString)
                drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
                printRectangle = New Rectangle(printRectangle.Left + printRectangle.Width, ihdrtop, ReportWidth * 0.75, ihdrHeight)
                myPen.Color = Color.Gray
                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

            End If

            If Trim(Dv_Head(0).Item("Cust_Address_1").ToString) <> "" Then


                ihdrtop = printRectangle.Top + printRectangle.Height
                sixth = "Address"

                drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
                printRectangle = New Rectangle(ihdrleft, ihdrtop, ReportWidth * 0.17, ihdrHeight)
                myPen.Color = Color.LightGray
                e.Graphics.FillRectangle(myPen.Brush, printRectangle)
                myPen.Color = Color.Black

                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

                sixth = Trim(Dv_Head(0).Item("Cust_Address_1").ToString)
                drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
                printRectangle = New Rectangle(printRectangle.Left + printRectangle.Width, ihdrtop, ReportWidth * 0.75, ihdrHeight)
                myPen.Color = Color.Gray
                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)
            End If

            If Trim(Dv_Head(0).Item("Cust_Address_2").ToString) <> "" Then


                ihdrtop = printRectangle.Top + printRectangle.Height
                ' The label is empty, so the second address line reads as a continuation of the
                ' Address row above it.
                sixth = ""

                drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
                printRectangle = New Rectangle(ihdrleft, ihdrtop, ReportWidth * 0.17, ihdrHeight)
                myPen.Color = Color.LightGray
                e.Graphics.FillRectangle(myPen.Brush, printRectangle)
                myPen.Color = Color.Black

                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

                sixth = Trim(Dv_Head(0).Item("Cust_Address_2").ToString)
                drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
                printRectangle = New Rectangle(printRectangle.Left + printRectangle.Width, ihdrtop, ReportWidth * 0.75, ihdrHeight)
                myPen.Color = Color.Gray
                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)
            End If

            If Trim(Dv_Head(0).Item("Cust_Address_3").ToString) <> "" Then

                ihdrtop = printRectangle.Top + printRectangle.Height
                ' The third address line also has an empty label, so it reads as another
                ' continuation of the Address row.
                sixth = ""

                drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
                printRectangle = New Rectangle(ihdrleft, ihdrtop, ReportWidth * 0.17, ihdrHeight)
                myPen.Color = Color.LightGray
                e.Graphics.FillRectangle(myPen.Brush, printRectangle)
                myPen.Color = Color.Black

                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

                sixth = Trim(Dv_Head(0).Item("Cust_Address_3").ToString)
                drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
                printRectangle = New Rectangle(printRectangle.Left + printRectangle.Width, ihdrtop, ReportWidth * 0.75, ihdrHeight)
                myPen.Color = Color.Gray
                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)
            End If

            If Trim(Dv_Head(0).Item("Cust_Place").ToString) <> "" Then

                ihdrtop = printRectangle.Top + printRectangle.Height
                sixth = "Place"

                drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
                printRectangle = New Rectangle(ihdrleft, ihdrtop, ReportWidth * 0.17, ihdrHeight)
                myPen.Color = Color.LightGray
                e.Graphics.FillRectangle(myPen.Brush, printRectangle)
                myPen.Color = Color.Black

                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

                sixth = Trim(Dv_Head(0).Item("Cust_Place").ToString)
                drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
                printRectangle = New Rectangle(printRectangle.Left + printRectangle.Width, ihdrtop, ReportWidth * 0.75, ihdrHeight)
                myPen.Color = Color.Gray
                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)
            End If

            If Trim(Dv_Head(0).Item("Cust_Mobile").ToString) <> "" Then

                ihdrtop = printRectangle.Top + printRectangle.Height
                sixth = "Mobile"

                drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
                printRectangle = New Rectangle(ihdrleft, ihdrtop, ReportWidth * 0.17, ihdrHeight)
                myPen.Color = Color.LightGray
                e.Graphics.FillRectangle(myPen.Brush, printRectangle)
                myPen.Color = Color.Black

                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

                sixth = Trim(Dv_Head(0).Item("Cust_Mobile").ToString)
                drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
                printRectangle = New Rectangle(printRectangle.Left + printRectangle.Width, ihdrtop, ReportWidth * 0.75, ihdrHeight)
                myPen.Color = Color.Gray
                e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)
            End If

            ' The Gift row starts one blank row below whichever customer row was drawn last, from
            ' Name through Mobile.
            ihdrtop = printRectangle.Top + printRectangle.Height
            ihdrtop = ihdrtop + ihdrHeight * 1

            sixth = "Gift"

            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
            ' The Gift label takes 15% of the width and its outlined value box takes 60%, leaving
            ' the last quarter empty.
            printRectangle = New Rectangle(ihdrleft, ihdrtop, ReportWidth * 0.15, ihdrHeight)
            myPen.Color = Color.LightGray
            e.Graphics.FillRectangle(myPen.Brush, printRectangle)
            myPen.Color = Color.Black
            e.Graphics.DrawRectangle(myPen, printRectangle)
            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

            sixth = Trim(Dv_Head(0).Item("LoyRed_Gift").ToString)
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
            printRectangle = New Rectangle(printRectangle.Left + printRectangle.Width, ihdrtop, ReportWidth * 0.6, ihdrHeight)
            myPen.Color = Color.Gray
            e.Graphics.DrawRectangle(myPen, printRectangle)
            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

            ' The footer is placed from the bottom of the paper, not from ihdrtop, so its position
            ' stays the same however many customer rows were printed. With PaperSize_Height 500
            ' and rows of 20, the signature row is at 420, the message at 460 and the closing rule
            ' at 500.
            ihdrtop = PaperSize_Height - ihdrHeight * 4

            ' The leading spaces here and the trailing spaces on the next label keep both captions
            ' off the edges. The two captions share one full-width rectangle, one aligned left and
            ' one aligned right.
            sixth = "  Received By"
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
            printRectangle = New Rectangle(ihdrleft, ihdrtop, ReportWidth, ihdrHeight)
            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat1)

            sixth = "Authorised signatory  "
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Regular))
            printRectangle = New Rectangle(ihdrleft, ihdrtop, ReportWidth, ihdrHeight)
            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat2)


            ihdrtop = PaperSize_Height - ihdrHeight * 2
            ' The footer message comes from the layout settings and is printed in italics, centred
            ' across the full width.
            sixth = Loyalty_Print_Ini.Message_1
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 10.0, FontStyle.Italic))
            printRectangle = New Rectangle(0, ihdrtop, ReportWidth, ihdrHeight)
            e.Graphics.DrawString(sixth, drawFont, Brushes.Black, printRectangle, drawStringFormat3)

            ihdrtop = PaperSize_Height
            ihdrleft = 0
            drawFont = Replace_Print_Font(drawFont, New Font(Font_Name, 8.0, FontStyle.Regular))
            e.Graphics.DrawLine(Pens.Gray, ihdrleft, ihdrtop, ReportWidth, ihdrtop)
        Catch ex As Exception
            ' The error report names this handler, so a failure on the slip can be told apart from
            ' failures in other print jobs.
            Mod_Message.ShowErrorMsg("Printing", "Print_PrintPage_Loyalty_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        Finally
            ' Runs on success and on error alike. It disposes the last font held in drawFont, the
            ' pen and the three string formats.
            If drawFont IsNot Nothing Then drawFont.Dispose()
            myPen.Dispose()
            drawStringFormat1.Dispose()
            drawStringFormat2.Dispose()
            drawStringFormat3.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Loads the price list rows into Dv_Dtl, prints them, then drops the table. Both values of
    ''' Prop_Print_Job_Id lead to the same job-01 routine in each mode, so the job id does not
    ''' change the output.
    ''' </summary>
    Public Sub Print_PriceList()

        Dv_Dtl = Get_PriceList_Print_Dtl_Dv()


        ' DOS mode always goes to PriceList_DosPrint_Job_01, whatever the job id.
        If Prop_DosMode_Print = True Then
            If Prop_Print_Job_Id = 1 Then
                PriceList_DosPrint_Job_01()
            Else
                PriceList_DosPrint_Job_01()
            End If
        Else
            If Prop_Print_Job_Id = 1 Then
                Dim prn As System.Drawing.Printing.PrintDocument
                ' When preview is off, the PrintDocument built by PriceList_WinPrint_Job_01 is
                ' sent straight to the printer.
                prn = PriceList_WinPrint_Job_01()
                If Prop_Preview = False Then
                    prn.Print()
                Else
                    ' The preview is maximised and modal. ShowDialog blocks until the user closes
                    ' the dialog, and the dialog is then disposed.
                    Dim printPreviewDialog1 As New PrintPreviewDialog()
                    printPreviewDialog1.Document = PriceList_WinPrint_Job_01()
                    printPreviewDialog1.WindowState = FormWindowState.Maximized
                    printPreviewDialog1.ShowDialog()
                    printPreviewDialog1.Dispose()
                End If
            Else
                Dim prn As System.Drawing.Printing.PrintDocument
                prn = PriceList_WinPrint_Job_01()
                If Prop_Preview = False Then
                    prn.Print()
                Else
                    Dim printPreviewDialog1 As New PrintPreviewDialog()
                    printPreviewDialog1.Document = PriceList_WinPrint_Job_01()
                    printPreviewDialog1.WindowState = FormWindowState.Maximized
                    printPreviewDialog1.ShowDialog()
                    printPreviewDialog1.Dispose()
                End If
            End If

        End If

        ' Cleanup runs after printing or preview in every mode, so the next call queries Mast_Item
        ' again.
        Con.Remove_DataTable("PriceList_Print_Dtl", False)
        Dv_Dtl.Dispose()
    End Sub

    ''' <summary>
    ''' Only items with Item_Selling_Type 1 are listed. A non-empty Prop_Print_RefNo is inserted as
    ''' it stands inside IN (...), so it must be a comma-separated list of item codes, for example
    ''' "12,15,40". An empty value lists every such item.
    ''' </summary>
    Private Function Get_PriceList_Print_Dtl_Dv() As DataView
        SqlQuery = "select Item_Code, Item_Id, Item_Name, Item_Selling, Item_Is_Weighable"
        SqlQuery += " from Mast_Item"
        SqlQuery += " where Item_Selling_Type = 1 "
        If Prop_Print_RefNo <> String.Empty Then
            SqlQuery += " and Item_Code in (" & Prop_Print_RefNo & ")"
        End If
        ' The table is removed before the fill, the same way Print_PriceList removes it afterward.
        Con.Remove_DataTable("PriceList_Print_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "PriceList_Print_Dtl", False)
        ' The view applies no row filter, keeps only current rows and sorts the items by
        ' Item_Name, so the list prints in name order.
        Dim Dv As New DataView(Con_DataSet.Tables("PriceList_Print_Dtl"), "", "Item_Name", DataViewRowState.CurrentRows)

        Get_PriceList_Print_Dtl_Dv = Dv
    End Function

End Class
