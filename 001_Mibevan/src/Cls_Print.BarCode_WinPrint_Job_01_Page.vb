' Draws one row of stickers on a single printed page, using two settings objects. Bar_Print_Ini
' supplies the logo and the company-name alignment. Bar_Design_Ini supplies a layout array for
' each field plus per-sticker value lists indexed by the loop counter Job. For each sticker the
' handler finds the sticker's corner from Sticker_Width and the page orientation, then runs a
' fixed series of blocks, each gated by its own Print flag. Text blocks build a Font, a box and a
' StringFormat and pass them to printText_By_Angles, while the logo and barcode go straight to
' DrawImage. Nothing here fills the design or the value lists, so they must be loaded before
' printing starts.
Imports System.Drawing.Printing
Partial Public Class Cls_Print
    ''' <summary>
    ''' Handles one PrintPage event and draws one row of stickers, Job 0 to Sticker_Per_Row - 1, all
    ''' on this page. It never sets e.HasMorePages, which defaults to False, so printing ends after
    ''' this page. Fields are drawn in a fixed order and later ones paint over earlier ones where
    ''' boxes overlap: logo, sticker image, company name, barcode, then the text fields in the order
    ''' below. Moving a block changes which one ends up on top.
    ''' </summary>
    Private Sub Print_PrintPage_BarCode_WinPrint_Job_01(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Str holds the text of whichever field is being drawn. Every text block assigns it before
        ' its own call, so no field prints text left behind by an earlier block. The sticker image
        ' call is the one place that passes it without assigning it first.
        Dim Str As String

        ' Read once, before the loop, so every sticker and field on this page takes the same
        ' branch at each landscape test. The CType throws when the sender is not a PrintDocument,
        ' and this line sits outside the Try, so that failure never reaches ShowErrorMsg.
        Dim Landscape As Boolean
        ' Orientation comes from the document's DefaultPageSettings, not from e.PageSettings, so a
        ' per-page change made in QueryPageSettings does not reach this layout.
        Landscape = CType(sender, PrintDocument).DefaultPageSettings.Landscape
        '----------------------------------

        Dim Width As Integer = e.MarginBounds.Width
        ' Both are recomputed from Job before every field, so no block depends on where the
        ' previous one left them.
        Dim CurrentX As Integer = 0
        ' CurrentX and CurrentY hold the current sticker's top-left corner. Each field adds its
        ' own design Left and Top to them, so every design offset is measured from the sticker's
        ' corner, not from the page edge or its margins.
        Dim CurrentY As Integer = 0
        Dim LineHeight As Integer = 15
        ' The three formats below differ only in horizontal alignment (Near, Far, Center); all
        ' three centre vertically in the box.
        Dim StrFormat As New StringFormat
        ' Far is picked when an alignment setting starts with R or r. It places text at the far
        ' end of its box, the right-hand side for left-to-right text.
        Dim StrFormat_Far As New StringFormat
        ' Center is the fallback for every other first character. An alignment of C, Centre or
        ' Middle centres, and so does a value with a leading space such as " Left", because only
        ' the untrimmed first character is tested.
        Dim StrFormat_Center As New StringFormat
        ' This fresh instance only reaches the call at the top of the first pass. After that,
        ' StrFormat_Angle is made to point at one of the three shared formats; the assignment
        ' copies the reference, not the settings. Changing a property through StrFormat_Angle
        ' would change that shared format for every later field and sticker.
        Dim StrFormat_Angle As New StringFormat

        ' Reused for every item; each block builds a new rectangle before drawing.
        Dim BarCode_PrintRect As New Rectangle
        Dim GrayPen As New Pen(Color.Gray, 1)
        'Line
        Dim Line_PrintRect As New Rectangle
        Dim Line_PrintRect_1 As New Rectangle
        Dim Line_PrintRect_2 As New Rectangle
        Dim Line_PrintRect_3 As New Rectangle
        Dim Line_PrintRect_4 As New Rectangle
        ' One Angle variable serves every field. Each block reassigns it before its call, so a
        ' field whose RotateText entry is empty gets 0 from Val rather than the angle of the field
        ' drawn before it.
        Dim Angle As Integer
        ' Defaults a text field falls back to when its own font name or size is empty or invalid.
        Dim StrFont As String = "Times New Roman"
        ' FontSize is in points, because the three-argument Font constructor used in every block
        ' measures size in points. A design size of 10 prints 10-point text whatever units the
        ' page graphics use.
        Dim FontSize As Integer = 8
        ' StrBold only chooses between Regular and Bold. No block ever sets italic, underline or
        ' strikeout, so those styles can't be reached from the design.
        Dim StrBold As Boolean = False
        ' Near is chosen for alignment settings starting with L or l, putting text against the
        ' left edge for left-to-right text.
        StrFormat.Alignment = StringAlignment.Near
        StrFormat.LineAlignment = StringAlignment.Center

        StrFormat_Far.Alignment = StringAlignment.Far
        StrFormat_Far.LineAlignment = StringAlignment.Center

        StrFormat_Center.Alignment = StringAlignment.Center
        StrFormat_Center.LineAlignment = StringAlignment.Center
        ' Each text block sets this back to Regular before its own bold test, so one bold field
        ' never makes the field after it bold.
        Dim BtnFontStyle As Drawing.FontStyle

        ' The Catch does not rethrow, so the caller's Print call returns normally even when a
        ' field fails part-way through the row. The ShowErrorMsg message is then the only sign of
        ' the failure.
        Try

            ' One linear and one QR control serve every sticker in the row. Their Text is
            ' overwritten per Job before the image is read.
            Dim c1bc As New C1.Win.C1BarCode.C1BarCode
            ' qr1 only ever has its Text set, so every other QR setting stays at the control's
            ' defaults for all stickers of every row.
            Dim qr1 As New C1.Win.C1BarCode.C1QRCode
            ' Starting font. Each text field replaces it, so on every pass after the first, the
            ' sticker image call receives whatever font the last printed field of the previous
            ' sticker left here.
            Dim Font As System.Drawing.Font = New System.Drawing.Font(StrFont, FontSize, System.Drawing.FontStyle.Regular)

            '------------------------New----------------------
            For Job = 0 To Val(Bar_Design_Ini.BarDesign_Sticker_Per_Row) - 1
                ' Val turns an empty or non-numeric per-row count into 0, so the loop body never
                ' runs and the page prints blank without an error. Every *_Value(Job) lookup below
                ' is indexed by this counter, so each value list needs an entry for every sticker
                ' in the row. Str is reset here so the sticker image call below always gets empty
                ' text; nothing between here and that call assigns it.
                Str = ""
                ' A fixed 10 x 10 box at the drawing origin, not offset by Job, drawn with empty
                ' text, no image and angle 270. The same call repeats for every sticker.
                BarCode_PrintRect = New Rectangle(0, 0, 10, 10)
                ' 270 applies only to this first call of each pass. Every later block overwrites
                ' Angle from its own RotateText entry before it calls printText_By_Angles.
                Angle = 270
                printText_By_Angles(e, Angle, BarCode_PrintRect, (""), Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                '-------------------------Image-----------------
                If Bar_Print_Ini.Image <> String.Empty Then
                    ' The logo file is loaded again for each sticker in the row. A path that can't
                    ' be loaded throws, jumping to the Catch and leaving the rest of the row
                    ' undrawn.
                    Dim Img As Image = Image.FromFile(Bar_Print_Ini.Image)
                    ' Stickers sit side by side. With Sticker_Width 150 and Job 2 the sticker
                    ' starts at X = 300. Printer graphics default to hundredths of an inch, so
                    ' that is 3 inches from the drawing origin. Positions are not offset by
                    ' MarginBounds.
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    ' In portrait, CurrentY goes back to 0 so every sticker in the row shares the
                    ' same top edge and only X steps from sticker to sticker.
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        ' In landscape the row runs down the page instead of across. X stays 0 and
                        ' the sticker offset moves to Y, so with Sticker_Width 150, Job 2 starts
                        ' at Y = 300. The field's own Left and Top are still added to X and Y
                        ' without being swapped.
                        CurrentX = 0
                        ' Sticker_Width is the step in both orientations, so in landscape it
                        ' spaces the stickers down the page. A row of three with width 150 has its
                        ' corners at Y = 0, 150 and 300.
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    StrFormat_Angle = StrFormat
                    ' Logo position and size come from Bar_Print_Ini, not from the per-field
                    ' design entries, and apply to every sticker. Width 0 means "the rest of the
                    ' margin width": MarginBounds.Width 780 with Image_Left 20 gives 760. Height 0
                    ' falls back to 50. IIf evaluates both branches, which has no side effect
                    ' here.
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Bar_Print_Ini.Image_Left, Val(CurrentY) + Bar_Print_Ini.Image_Top, IIf(Bar_Print_Ini.Image_Width <> 0, Bar_Print_Ini.Image_Width, Width - Bar_Print_Ini.Image_Left), IIf(Bar_Print_Ini.Image_Height <> 0, Bar_Print_Ini.Image_Height, 50))
                    ' DrawImage scales the logo to fill the box whatever its pixel size. A 400 x
                    ' 100 bitmap in a 200 x 50 box prints at half scale, and a box with a
                    ' different aspect ratio stretches it out of proportion.
                    e.Graphics.DrawImage(Img, BarCode_PrintRect)
                    ' Image.FromFile keeps the file open until the image is disposed. Disposing
                    ' right after drawing releases the file before the next sticker opens the same
                    ' path again.
                    Img.Dispose()
                End If
                '-------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_Sticker(Bar_Design_Ini.Print)) = 1 Then
                    ' This block and every block below it runs only when the field's Print entry
                    ' parses to exactly 1. "1" or "1.0" prints; "2", "Y" or "True" does not,
                    ' because Val reads no leading digits from text and returns 0. A path that
                    ' can't be loaded throws, with the same effect as a failed logo load.
                    Dim Img As Image = Image.FromFile(Bar_Design_Ini.BarDesign_Sticker(Bar_Design_Ini.Image))
                    ' Angle is Integer, so Val's Double result is rounded; non-numeric text gives
                    ' 0.
                    Angle = Val(Bar_Design_Ini.BarDesign_Sticker(Bar_Design_Ini.RotateText))
                    ' The rectangle built next adds the field's Left and Top to this sticker
                    ' corner. Val returns Double, and storing it into the Integer rectangle parts
                    ' rounds halves to the even number: "12.5" becomes 12 and "13.5" becomes 14.
                    ' An empty entry gives 0.
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    ' The sticker image uses the same Sticker_Width step as the logo, so in
                    ' portrait the two move across the page together from one sticker to the next.
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        ' With Sticker_Width 150, Job 1 and a design Top of 20, the image box
                        ' starts at Y = 170 in landscape, and at an X equal to the design Left.
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Sticker(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Sticker(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Sticker(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Sticker(Bar_Design_Ini.Height)))

                    ' This image takes its alignment from the company name setting in
                    ' Bar_Print_Ini, not from a BarDesign_Sticker entry, so changing the company
                    ' name alignment moves this image too.
                    If Mid(Bar_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' The image goes in with empty text. Its rotation comes from the sticker's own
                    ' RotateText and its box from the BarDesign_Sticker entries.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Img)
                    ' The image file is loaded and released once per sticker, so a row of four
                    ' stickers opens the same path four times. A load that fails on the third
                    ' sticker leaves the first two already drawn.
                    Img.Dispose()
                End If
                '-------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_CompanyName(Bar_Design_Ini.Print)) = 1 Then
                    ' Company name text is the same on every sticker in the row; only its position
                    ' moves with Job.
                    Str = Prop_CompName
                    ' Rotation is read per field, so each text can turn independently. Non-numeric
                    ' text gives 0.
                    Angle = Val(Bar_Design_Ini.BarDesign_CompanyName(Bar_Design_Ini.RotateText))
                    ' The font name is used exactly as stored, with no trimming. Only a truly
                    ' empty string takes the Times New Roman fallback, so a name made only of
                    ' spaces is passed to the Font constructor as it is.
                    StrFont = Bar_Design_Ini.BarDesign_CompanyName(Bar_Design_Ini.FontName)
                    ' An empty font name falls back to Times New Roman. A name that isn't
                    ' installed doesn't throw, because GDI+ substitutes a default family.
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    ' FontSize is Integer, so "9.5" rounds to 10 and "10.5" to 10. The next line
                    ' turns 0, negative, empty or non-numeric sizes into 8.
                    FontSize = Val(Bar_Design_Ini.BarDesign_CompanyName(Bar_Design_Ini.FontSize))
                    ' The test runs after rounding. A stored size of 0.4 rounds to 0 and becomes
                    ' 8, while 0.6 rounds to 1 and prints at 1 point. No upper limit is applied.
                    If FontSize <= 0 Then FontSize = 8
                    ' Any non-zero number turns bold on, including -1. Text such as "Yes" reads as
                    ' 0 and stays regular.
                    StrBold = (Val(Bar_Design_Ini.BarDesign_CompanyName(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    ' A new Font is built for every field of every sticker, from the three
                    ' settings just read. No field inherits size or weight from the one before.
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)

                    ' Same sticker-corner rule as the logo: Sticker_Width * Job across in
                    ' portrait, down in landscape.
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    ' With Sticker_Width 200, Job 1 and a design Left of 5, the company name box
                    ' starts at X = 205 in portrait.
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        ' In landscape the same settings put the company name box at X = 5, with Y
                        ' = 200 plus the design Top.
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_CompanyName(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_CompanyName(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_CompanyName(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_CompanyName(Bar_Design_Ini.Height)))

                    ' Only the first character counts, compared case-insensitively. "Left" or "l"
                    ' gives Near, "Right" or "r" gives Far, and anything else, including an empty
                    ' setting, centres.
                    If Mid(Bar_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' StrFormat, StrFormat_Far and StrFormat_Center are passed on every call. Only
                    ' StrFormat_Angle carries this field's chosen alignment.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-----------------------------------BarCode---------------------------
                If Bar_Design_Ini.BarDesign_BarCode_Value(Job) <> String.Empty And Val(Bar_Design_Ini.BarDesign_BarCode(Bar_Design_Ini.Print)) = 1 Then
                    ' Reached only when this sticker has a barcode value and the flag is exactly
                    ' 1. VB compares Nothing as equal to String.Empty, so a missing value is
                    ' skipped like an empty one. And evaluates both sides, so the Print lookup
                    ' runs even when the value is empty.
                    Angle = Val(Bar_Design_Ini.BarDesign_BarCode(Bar_Design_Ini.RotateText))
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    ' The barcode follows the same corner rule as the text fields. For Job 0 its
                    ' design Left and Top are measured straight from the drawing origin in either
                    ' orientation.
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        ' With Sticker_Width 180 and Job 2, the barcode box in landscape starts
                        ' 360 units down, plus its design Top.
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_BarCode(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_BarCode(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_BarCode(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_BarCode(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_BarCode(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_BarCode(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' A single switch for the whole design chooses QR or linear. It does not vary
                    ' per sticker.
                    If Bar_Design_Ini.BarDesign_QR_BarCode_Type = False Then
                        ' The linear code type is set by number on every pass, so every sticker
                        ' uses the same symbology and the design has no entry for it.
                        c1bc.CodeType = 2
                        ' AutoSize lets the control size its image to the encoded text, so a
                        ' longer value gives a wider bitmap. Because DrawImage squeezes that
                        ' bitmap into the fixed design box, longer values print with narrower bars
                        ' in the same space.
                        c1bc.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
                        ' Text has to be set before Image is read so the bitmap encodes this
                        ' sticker's value and not the previous sticker's, since the control is
                        ' shared across the row.
                        c1bc.Text = Bar_Design_Ini.BarDesign_BarCode_Value(Job)
                        ' DrawImage with a rectangle stretches the bitmap to fill the box. The
                        ' configured Width and Height therefore decide the printed bar size,
                        ' whatever size the control produced.
                        e.Graphics.DrawImage(c1bc.Image, BarCode_PrintRect)
                    Else
                        ' Same order as the linear code: Text first, then Image, because the QR
                        ' control is also shared across the row.
                        qr1.Text = Bar_Design_Ini.BarDesign_BarCode_Value(Job)
                        ' The QR bitmap is stretched the same way. A box whose Width and Height
                        ' differ, such as 80 x 60, makes the printed modules rectangular rather
                        ' than square.
                        e.Graphics.DrawImage(qr1.Image, BarCode_PrintRect)
                    End If
                End If
                '-------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_ProductCode(Bar_Design_Ini.Print)) = 1 Then
                    ' Product code for this sticker. Every text block from here on follows the
                    ' company name rules for flag, rotation, font, size, bold, position and
                    ' alignment. Only the value list and the field's own settings array differ.
                    Str = (Bar_Design_Ini.BarDesign_ProductCode_Value(Job))
                    ' Rotation is read from the product code's own entry, so the code can turn
                    ' independently of the name fields beside it.
                    Angle = Val(Bar_Design_Ini.BarDesign_ProductCode(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_ProductCode(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    ' Val reads only leading digits, so a size stored as 12pt gives 12. It also
                    ' treats only a period as the decimal point, whatever the machine's culture,
                    ' so 9,5 gives 9.
                    FontSize = Val(Bar_Design_Ini.BarDesign_ProductCode(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_ProductCode(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    ' A new Font is created for each enabled text field on each sticker. A row of
                    ' three stickers with ten fields switched on builds thirty Font objects for
                    ' this page.
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)

                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0

                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_ProductCode(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_ProductCode(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_ProductCode(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_ProductCode(Bar_Design_Ini.Height)))

                    ' The product code takes its alignment from its own entry. Only the sticker
                    ' image borrows the company name's alignment setting.
                    If Mid(Bar_Design_Ini.BarDesign_ProductCode(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_ProductCode(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' The call is made even when this sticker's product code is empty, because the
                    ' block has no blank check of its own.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_ProductName(Bar_Design_Ini.Print)) = 1 Then

                    ' Product name for this sticker. It is also the fallback text for the long
                    ' name block below, so an empty value here can leave both blank.
                    Str = (Bar_Design_Ini.BarDesign_ProductName_Value(Job))
                    ' The short name's rotation is separate from the long name's, even when the
                    ' long name block ends up printing this same text.
                    Angle = Val(Bar_Design_Ini.BarDesign_ProductName(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_ProductName(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_ProductName(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_ProductName(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)

                    ' With Sticker_Width 120 and Job 2, the name box's design Left is added to X =
                    ' 240 in portrait.
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_ProductName(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_ProductName(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_ProductName(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_ProductName(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_ProductName(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_ProductName(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' This is drawn before the long name block, so where the two boxes overlap,
                    ' the long name paints over this one.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '------------------------------------BarDesign_LngProductName----------------------------
                If Val(Bar_Design_Ini.BarDesign_LngProductName(Bar_Design_Ini.Print)) = 1 Then
                    ' Long name, with its own box and font, so it can sit in a different place or
                    ' size than the short name.
                    Str = (Bar_Design_Ini.BarDesign_LngProductName_Value(Job))
                    ' An empty or missing long name falls back to the short product name (VB
                    ' string comparison treats Nothing as ""). With both blocks switched on, the
                    ' same text can print twice in two boxes.
                    If Str = "" Then Str = (Bar_Design_Ini.BarDesign_ProductName_Value(Job))
                    ' Rotation, font and box below always come from the long name's own settings,
                    ' even when the text itself fell back to the short name.
                    Angle = Val(Bar_Design_Ini.BarDesign_LngProductName(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_LngProductName(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_LngProductName(Bar_Design_Ini.FontSize))
                    ' The size fallback of 8 is fixed here as in every block. It is not borrowed
                    ' from the short name's size when the text falls back.
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_LngProductName(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_LngProductName(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_LngProductName(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_LngProductName(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_LngProductName(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_LngProductName(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_LngProductName(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' The long name's flag is independent of the short name's. The fallback text
                    ' still prints here when the short name block is switched off, and it lands on
                    ' top in any overlap because it is drawn later.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '--------------------------------------BarDesign_ItemWeightCaption---------------------------
                If Val(Bar_Design_Ini.BarDesign_ItemWeightCaption(Bar_Design_Ini.Print)) = 1 Then
                    ' Captions are looked up per sticker, like values. Unlike the packed and
                    ' expiry captions further down, this one prints whenever its flag is 1, even
                    ' if this sticker's weight is blank.
                    Str = (Bar_Design_Ini.BarDesign_ItemWeightCaption_Value(Job))
                    ' The caption's rotation is separate from the weight value's, so the two can
                    ' be set to turn the same way or differently.
                    Angle = Val(Bar_Design_Ini.BarDesign_ItemWeightCaption(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_ItemWeightCaption(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_ItemWeightCaption(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_ItemWeightCaption(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    ' Caption and weight value measure from the same sticker corner. Their design
                    ' Left and Top alone decide how they line up, since nothing here places one
                    ' relative to the other.
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_ItemWeightCaption(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_ItemWeightCaption(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_ItemWeightCaption(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_ItemWeightCaption(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_ItemWeightCaption(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_ItemWeightCaption(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' This is drawn before the item weight value, which paints over it where their
                    ' boxes overlap.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '---------------------------BarDesign_ItemWeight--------------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_ItemWeight(Bar_Design_Ini.Print)) = 1 Then
                    ' Item weight is printed as stored text. Nothing here formats it or converts
                    ' units.
                    Str = (Bar_Design_Ini.BarDesign_ItemWeight_Value(Job))
                    ' Each sticker's weight text comes from its own entry in the value list, so a
                    ' single row can show different weights.
                    Angle = Val(Bar_Design_Ini.BarDesign_ItemWeight(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_ItemWeight(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_ItemWeight(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_ItemWeight(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_ItemWeight(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_ItemWeight(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_ItemWeight(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_ItemWeight(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_ItemWeight(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_ItemWeight(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' The call runs even when the weight is blank. Its caption above is drawn
                    ' regardless as well, since neither block checks the other's value.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '---------------------------BarDesign_TranWeight--------------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_TranWeight(Bar_Design_Ini.Print)) = 1 Then
                    ' A separate weight field with its own flag and box, independent of the item
                    ' weight block above.
                    Str = (Bar_Design_Ini.BarDesign_TranWeight_Value(Job))
                    ' TranWeight's rotation, font and box are separate from the item weight's, so
                    ' switching both on prints two independent weight texts.
                    Angle = Val(Bar_Design_Ini.BarDesign_TranWeight(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_TranWeight(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_TranWeight(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_TranWeight(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_TranWeight(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_TranWeight(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_TranWeight(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_TranWeight(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_TranWeight(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_TranWeight(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' TranWeight follows the item weight in draw order, so it lands on top of it
                    ' where the two boxes overlap.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If

                ' The flag test accepts any text whose number reads as exactly 1. " 1" with a
                ' leading space and "01" both pass, because Val skips spaces and leading zeros,
                ' while "1.4" fails because the Double is compared without rounding.
                If Val(Bar_Design_Ini.BarDesign_MRPCaption(Bar_Design_Ini.Print)) = 1 Then
                    ' MRP caption, per sticker. It prints on its own flag even when the MRP value
                    ' is blank.
                    Str = (Bar_Design_Ini.BarDesign_MRPCaption_Value(Job))
                    ' Rotation comes from the caption's own entry, so the caption and the MRP
                    ' value can be turned independently.
                    Angle = Val(Bar_Design_Ini.BarDesign_MRPCaption(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_MRPCaption(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_MRPCaption(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_MRPCaption(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_MRPCaption(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_MRPCaption(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_MRPCaption(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_MRPCaption(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_MRPCaption(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_MRPCaption(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' This is drawn before the MRP value, and a value box that overlaps the
                    ' caption paints over it.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-----------------------BarDesign_MRP--------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_MRP(Bar_Design_Ini.Print)) = 1 Then

                    ' MRP value printed as stored text. No currency sign, padding or rounding is
                    ' added here.
                    Str = (Bar_Design_Ini.BarDesign_MRP_Value(Job))
                    ' The MRP block has no link to the caption's flag, so the value can print with
                    ' no caption beside it.
                    Angle = Val(Bar_Design_Ini.BarDesign_MRP(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_MRP(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    ' A size stored with an inner space, such as 1 2, gives 12, because Val
                    ' ignores spaces anywhere in the number.
                    FontSize = Val(Bar_Design_Ini.BarDesign_MRP(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_MRP(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_MRP(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_MRP(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_MRP(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_MRP(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_MRP(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_MRP(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' MRP text draws after its caption and before net cost, which sets which of
                    ' them is on top in an overlap.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '----------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_NetCost(Bar_Design_Ini.Print)) = 1 Then
                    ' Whether net cost shows is decided only by its Print flag in the design.
                    ' Nothing else here hides it.
                    Str = (Bar_Design_Ini.BarDesign_NetCost_Value(Job))
                    ' Net cost rotation is read per field like the others. An entry such as
                    ' "ninety" gives 0, because Val finds no leading digits.
                    Angle = Val(Bar_Design_Ini.BarDesign_NetCost(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_NetCost(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_NetCost(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_NetCost(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    ' With Sticker_Width 100, Job 3 and a design Left of 40, net cost starts at X
                    ' = 340 in portrait.
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_NetCost(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_NetCost(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_NetCost(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_NetCost(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_NetCost(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_NetCost(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' Net cost draws after MRP and before the wholesale slots.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If

                '----------------------------------------------------------
                '-----------------------------------------------------------Varies From Format--Start
                '----------------------------------------------------------
                '------------------------BarDesign_WholeSale1-----------------------------------------
                If Val(Bar_Design_Ini.BarDesign_WholeSale1(Bar_Design_Ini.Print)) = 1 Then

                    ' Three wholesale price slots, each with its own flag, font and box. An empty
                    ' slot does not fall back to another one.
                    Str = (Bar_Design_Ini.BarDesign_WholeSale1_Value(Job))
                    ' Each slot reads only its own settings array, so WholeSale1's rotation, size
                    ' and box have no effect on WholeSale2 or WholeSale3.
                    Angle = Val(Bar_Design_Ini.BarDesign_WholeSale1(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_WholeSale1(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_WholeSale1(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    ' The bold test compares Val's Double before any rounding, so a FontBold of
                    ' 0.4 is non-zero and turns bold on.
                    StrBold = (Val(Bar_Design_Ini.BarDesign_WholeSale1(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_WholeSale1(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_WholeSale1(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_WholeSale1(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_WholeSale1(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_WholeSale1(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_WholeSale1(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' This draws before WholeSale2, so slot 2 paints over slot 1 where their boxes
                    ' overlap.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-------------------------------------------BarDesign_WholeSale2------------------------
                If Val(Bar_Design_Ini.BarDesign_WholeSale2(Bar_Design_Ini.Print)) = 1 Then

                    ' The second wholesale slot reads from its own value list. A blank entry still
                    ' makes the call, with empty text.
                    Str = (Bar_Design_Ini.BarDesign_WholeSale2_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_WholeSale2(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_WholeSale2(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    ' A non-numeric size such as "large" gives 0 from Val, which the next line
                    ' turns into 8.
                    FontSize = Val(Bar_Design_Ini.BarDesign_WholeSale2(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_WholeSale2(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_WholeSale2(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_WholeSale2(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_WholeSale2(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_WholeSale2(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_WholeSale2(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_WholeSale2(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' WholeSale2 draws after slot 1 and before slot 3.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '--------------------------------BarDesign_WholeSale3------------------------------
                If Val(Bar_Design_Ini.BarDesign_WholeSale3(Bar_Design_Ini.Print)) = 1 Then

                    ' The third slot's text comes from BarDesign_WholeSale3_Value at the same Job
                    ' index every other field uses, so all value lists line up by sticker
                    ' position.
                    Str = (Bar_Design_Ini.BarDesign_WholeSale3_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_WholeSale3(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_WholeSale3(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_WholeSale3(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_WholeSale3(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_WholeSale3(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_WholeSale3(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_WholeSale3(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_WholeSale3(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_WholeSale3(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_WholeSale3(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' This is the last of the wholesale slots, so it is on top of the other two in
                    ' any overlap.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '------------------------STR_DistId-------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_DistId(Bar_Design_Ini.Print)) = 1 Then

                    ' The DistId text is read per sticker like the prices, so it can differ across
                    ' the row.
                    Str = (Bar_Design_Ini.BarDesign_DistId_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_DistId(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_DistId(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_DistId(Bar_Design_Ini.FontSize))
                    ' A negative size such as -12 is also caught here and replaced by 8.
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_DistId(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_DistId(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_DistId(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_DistId(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_DistId(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_DistId(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_DistId(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' DistId draws after the wholesale slots and before InvNo.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '--------------------------------BarDesign_InvNo------------------------------
                If Val(Bar_Design_Ini.BarDesign_InvNo(Bar_Design_Ini.Print)) = 1 Then

                    ' InvNo is looked up per sticker, so each sticker in a row can show a
                    ' different InvNo.
                    Str = (Bar_Design_Ini.BarDesign_InvNo_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_InvNo(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_InvNo(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_InvNo(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_InvNo(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_InvNo(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_InvNo(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_InvNo(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_InvNo(Bar_Design_Ini.Height)))

                    ' An alignment of "l" or "L" gives Near here, because the first character is
                    ' upper-cased before the compare.
                    If Mid(Bar_Design_Ini.BarDesign_InvNo(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_InvNo(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' InvNo draws before EanCode, so EanCode paints over it where their boxes
                    ' overlap.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '---------------------------BarDesign_EanCode--------------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_EanCode(Bar_Design_Ini.Print)) = 1 Then

                    ' The EAN code here is plain text only. The scannable bars come from the
                    ' barcode block, which reads BarDesign_BarCode_Value, a separate value list.
                    Str = (Bar_Design_Ini.BarDesign_EanCode_Value(Job))
                    ' The rotation comes from the EanCode entry and is independent of the barcode
                    ' block's settings.
                    Angle = Val(Bar_Design_Ini.BarDesign_EanCode(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_EanCode(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_EanCode(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_EanCode(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_EanCode(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_EanCode(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_EanCode(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_EanCode(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_EanCode(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_EanCode(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' EanCode and the human-readable line are separate blocks. Switching both on
                    ' prints two texts, even if their value lists hold the same digits.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_HumanReadable(Bar_Design_Ini.Print)) = 1 Then

                    ' The human-readable line is its own value and box and is not taken from the
                    ' barcode's text, so the two are kept in step only by whatever fills the value
                    ' lists.
                    Str = (Bar_Design_Ini.BarDesign_HumanReadable_Value(Job))
                    ' The human-readable rotation, font and box are all its own. Nothing here
                    ' copies them from the barcode or from EanCode.
                    Angle = Val(Bar_Design_Ini.BarDesign_HumanReadable(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_HumanReadable(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_HumanReadable(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_HumanReadable(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_HumanReadable(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_HumanReadable(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_HumanReadable(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_HumanReadable(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_HumanReadable(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_HumanReadable(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' This draws after EanCode, so it paints over that text where their boxes
                    ' overlap.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '---------------------------BarDesign_CustomerOffer--------------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_CustomerOffer(Bar_Design_Ini.Print)) = 1 Then

                    ' The offer text for each sticker comes straight from its value list. No
                    ' condition here hides it when the entry is empty.
                    Str = (Bar_Design_Ini.BarDesign_CustomerOffer_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_CustomerOffer(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_CustomerOffer(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_CustomerOffer(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    ' A FontBold entry of "No" reads as 0 and stays regular, while "1 " with a
                    ' trailing space reads as 1 and turns bold on.
                    StrBold = (Val(Bar_Design_Ini.BarDesign_CustomerOffer(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_CustomerOffer(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_CustomerOffer(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_CustomerOffer(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_CustomerOffer(Bar_Design_Ini.Height)))

                    ' Only L and R are recognised here. A setting such as "Justify" centres the
                    ' offer text.
                    If Mid(Bar_Design_Ini.BarDesign_CustomerOffer(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_CustomerOffer(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' The customer offer draws before the selling price caption.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-------------------------------------------BarDesign_SellingPriceCaption------------------------
                If Val(Bar_Design_Ini.BarDesign_SellingPriceCaption(Bar_Design_Ini.Print)) = 1 Then

                    ' Selling price caption, per sticker. It prints on its own flag whether or not
                    ' the price below is blank.
                    Str = (Bar_Design_Ini.BarDesign_SellingPriceCaption_Value(Job))
                    ' The caption's rotation is separate from the selling price's, so the two can
                    ' be turned independently.
                    Angle = Val(Bar_Design_Ini.BarDesign_SellingPriceCaption(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_SellingPriceCaption(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_SellingPriceCaption(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_SellingPriceCaption(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    ' The font is rebuilt from this caption's own three settings, so it never
                    ' carries over the offer text's size or weight.
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_SellingPriceCaption(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_SellingPriceCaption(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_SellingPriceCaption(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_SellingPriceCaption(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_SellingPriceCaption(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_SellingPriceCaption(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' This is drawn before the selling price value, which covers it where the
                    ' boxes overlap.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If

                ' Checked independently of the caption above: the price can print with its caption
                ' switched off, and the caption with the price switched off.
                If Val(Bar_Design_Ini.BarDesign_SellingPrice(Bar_Design_Ini.Print)) = 1 Then

                    ' Selling price value printed as stored text with its own font and box.
                    Str = (Bar_Design_Ini.BarDesign_SellingPrice_Value(Job))
                    ' The selling price rotation is read from its own entry. An empty entry gives
                    ' 0.
                    Angle = Val(Bar_Design_Ini.BarDesign_SellingPrice(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_SellingPrice(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_SellingPrice(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_SellingPrice(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_SellingPrice(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_SellingPrice(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_SellingPrice(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_SellingPrice(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_SellingPrice(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_SellingPrice(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' The price is drawn after its caption, so in an overlap the price is on top.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '------------------------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_SellingPriceTagCaption(Bar_Design_Ini.Print)) = 1 Then

                    ' Tag caption, per sticker. Like the other price captions it needs only its
                    ' own flag.
                    Str = (Bar_Design_Ini.BarDesign_SellingPriceTagCaption_Value(Job))
                    ' The tag caption's text is read per sticker, so each sticker in the row can
                    ' carry a different caption.
                    Angle = Val(Bar_Design_Ini.BarDesign_SellingPriceTagCaption(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_SellingPriceTagCaption(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_SellingPriceTagCaption(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_SellingPriceTagCaption(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    ' With Sticker_Width 160 and Job 1, the tag caption's design Left is added to
                    ' X = 160 in portrait.
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_SellingPriceTagCaption(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_SellingPriceTagCaption(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_SellingPriceTagCaption(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_SellingPriceTagCaption(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_SellingPriceTagCaption(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_SellingPriceTagCaption(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' This is drawn before the tag price, which paints over it in an overlap.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '---------------------------------BarDesign_SellingPriceTag------------------------------
                If Val(Bar_Design_Ini.BarDesign_SellingPriceTag(Bar_Design_Ini.Print)) = 1 Then
                    ' Tag price with its own settings, independent of the selling price block
                    ' above.
                    Str = (Bar_Design_Ini.BarDesign_SellingPriceTag_Value(Job))
                    ' The tag price rotation comes from the tag entry, not from the selling price
                    ' entry above.
                    Angle = Val(Bar_Design_Ini.BarDesign_SellingPriceTag(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_SellingPriceTag(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_SellingPriceTag(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_SellingPriceTag(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_SellingPriceTag(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_SellingPriceTag(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_SellingPriceTag(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_SellingPriceTag(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_SellingPriceTag(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_SellingPriceTag(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' The tag price is the last of the price fields, drawn just before the
                    ' packed-on caption.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-----------------------------------------Packed On------------------------------
                If Val(Bar_Design_Ini.BarDesign_PackedDateCaption(Bar_Design_Ini.Print)) = 1 Then

                    ' The caption text is read per sticker, but whether it appears also depends on
                    ' this sticker's packed date value, which is tested only after the box and
                    ' format are prepared.
                    Str = (Bar_Design_Ini.BarDesign_PackedDateCaption_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_PackedDateCaption(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_PackedDateCaption(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_PackedDateCaption(Bar_Design_Ini.FontSize))
                    ' The font, box and format are all built even for a sticker whose packed date
                    ' turns out blank. Only the final call is skipped.
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_PackedDateCaption(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_PackedDateCaption(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_PackedDateCaption(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_PackedDateCaption(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_PackedDateCaption(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_PackedDateCaption(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_PackedDateCaption(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        ' Centre is also what an empty alignment gives. That choice only matters
                        ' when the date check below lets the call through.
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' The caption is drawn only when this sticker's packed date is non-blank after
                    ' Trim, so a sticker without a date shows neither caption nor date. The check
                    ' reads the date's value, not the date block's Print flag, so the caption
                    ' still appears when the date field itself is switched off but a value exists.
                    If Trim(Bar_Design_Ini.BarDesign_PackedDate_Value(Job)) <> String.Empty Then printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-----------------------------------PackedDate--------------------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_PackedDate(Bar_Design_Ini.Print)) = 1 Then
                    ' The packed date prints on its own flag. A blank date still goes through the
                    ' call, with empty text.
                    Str = (Bar_Design_Ini.BarDesign_PackedDate_Value(Job))

                    ' The date's own settings are read whether or not its caption printed. The two
                    ' blocks share only the value list.
                    Angle = Val(Bar_Design_Ini.BarDesign_PackedDate(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_PackedDate(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_PackedDate(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_PackedDate(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_PackedDate(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_PackedDate(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_PackedDate(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_PackedDate(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_PackedDate(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_PackedDate(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' The date is drawn after its caption, so a date box overlapping the caption
                    ' box covers it.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-----------------------------------------expiry On ------------------------------
                If Val(Bar_Design_Ini.BarDesign_ExpiryDateCaption(Bar_Design_Ini.Print)) = 1 Then

                    ' The expiry caption text is per sticker. As with the packed caption, it is
                    ' prepared first and drawn only when the expiry value is not blank.
                    Str = (Bar_Design_Ini.BarDesign_ExpiryDateCaption_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_ExpiryDateCaption(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_ExpiryDateCaption(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_ExpiryDateCaption(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_ExpiryDateCaption(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    ' The caption's font comes from its own entry, independent of the expiry
                    ' date's font below.
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_ExpiryDateCaption(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_ExpiryDateCaption(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_ExpiryDateCaption(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_ExpiryDateCaption(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_ExpiryDateCaption(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_ExpiryDateCaption(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' Same rule as the packed caption: drawn only when this sticker's expiry date,
                    ' trimmed, is not blank. The expiry date's own Print flag plays no part in
                    ' this check.
                    If Trim(Bar_Design_Ini.BarDesign_ExpiryDate_Value(Job)) <> String.Empty Then printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-----------------------------------expiry On --------------------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_ExpiryDate(Bar_Design_Ini.Print)) = 1 Then

                    ' The expiry date prints on its own flag. Only its caption above checks for a
                    ' blank value.
                    Str = (Bar_Design_Ini.BarDesign_ExpiryDate_Value(Job))
                    ' The expiry date's rotation is separate from its caption's, so the date can
                    ' turn while the caption stays level.
                    Angle = Val(Bar_Design_Ini.BarDesign_ExpiryDate(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_ExpiryDate(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_ExpiryDate(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_ExpiryDate(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_ExpiryDate(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_ExpiryDate(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_ExpiryDate(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_ExpiryDate(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_ExpiryDate(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_ExpiryDate(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' The expiry date draws after its caption and before the batch number.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-----------------------------------BarDesign_BatchNumber--------------------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_BatchNumber(Bar_Design_Ini.Print)) = 1 Then

                    ' The batch number is per sticker and printed as stored; nothing here pads or
                    ' checks it.
                    Str = (Bar_Design_Ini.BarDesign_BatchNumber_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_BatchNumber(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_BatchNumber(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_BatchNumber(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_BatchNumber(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_BatchNumber(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_BatchNumber(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_BatchNumber(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_BatchNumber(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_BatchNumber(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_BatchNumber(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' The batch number draws before MFR, so MFR paints over it where the boxes
                    ' overlap.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '---------------------------MFR--------------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_MFR(Bar_Design_Ini.Print)) = 1 Then

                    ' The MFR text is taken per sticker from its own value list and passed on
                    ' unchanged.
                    Str = (Bar_Design_Ini.BarDesign_MFR_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_MFR(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_MFR(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_MFR(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_MFR(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_MFR(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_MFR(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_MFR(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_MFR(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_MFR(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_MFR(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' MFR draws before Brand.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '---------------------------Brand--------------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_Brand(Bar_Design_Ini.Print)) = 1 Then

                    ' Brand here and Var_Brand further down are separate settings and value lists;
                    ' each has its own flag.
                    Str = (Bar_Design_Ini.BarDesign_Brand_Value(Job))
                    ' The brand's rotation and font come from the Brand entry alone.
                    Angle = Val(Bar_Design_Ini.BarDesign_Brand(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Brand(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Brand(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Brand(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Brand(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Brand(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Brand(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Brand(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Brand(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Brand(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' Brand draws before the category fields and well before Var_Brand, so
                    ' Var_Brand paints over it if their boxes overlap.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-------------------------------------------BarDesign_MajorCategory------------------------
                If Val(Bar_Design_Ini.BarDesign_MajorCategory(Bar_Design_Ini.Print)) = 1 Then
                    ' The three category fields are drawn Major, Minor, Inter in that order, each
                    ' from its own value list and settings.
                    Str = (Bar_Design_Ini.BarDesign_MajorCategory_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_MajorCategory(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_MajorCategory(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_MajorCategory(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_MajorCategory(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_MajorCategory(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_MajorCategory(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_MajorCategory(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_MajorCategory(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_MajorCategory(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_MajorCategory(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' MajorCategory sits below both later category fields wherever their boxes
                    ' overlap.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '---------------------BarDesign_MinorCategory----------------------------------------
                If Val(Bar_Design_Ini.BarDesign_MinorCategory(Bar_Design_Ini.Print)) = 1 Then
                    ' MinorCategory rotation is read from its own entry, so it can differ from
                    ' MajorCategory's.
                    Str = (Bar_Design_Ini.BarDesign_MinorCategory_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_MinorCategory(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_MinorCategory(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_MinorCategory(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_MinorCategory(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_MinorCategory(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_MinorCategory(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_MinorCategory(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_MinorCategory(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_MinorCategory(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_MinorCategory(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' MinorCategory draws between MajorCategory and InterCategory.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If

                '---------------------------BarDesign_InterCategory--------------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_InterCategory(Bar_Design_Ini.Print)) = 1 Then
                    ' InterCategory has its own flag, and is checked whatever the other two
                    ' category flags say.
                    Str = (Bar_Design_Ini.BarDesign_InterCategory_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_InterCategory(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_InterCategory(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_InterCategory(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_InterCategory(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_InterCategory(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_InterCategory(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_InterCategory(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_InterCategory(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_InterCategory(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_InterCategory(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' InterCategory is the last category field, so it is on top of the other two
                    ' in an overlap.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '------------------------------------------------------------------------------------------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_Var_Brand(Bar_Design_Ini.Print)) = 1 Then
                    ' Var_Brand reads its own list, separate from Brand. With both switched on and
                    ' the same text stored, the text appears twice.
                    Str = (Bar_Design_Ini.BarDesign_Var_Brand_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_Var_Brand(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Var_Brand(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Var_Brand(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Var_Brand(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Var_Brand(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Var_Brand(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Var_Brand(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Var_Brand(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Var_Brand(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Var_Brand(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' Var_Brand draws before the other Var_ fields, which follow in a fixed order.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '------------------------------------BarDesign_Var_Style----------------------------
                If Val(Bar_Design_Ini.BarDesign_Var_Style(Bar_Design_Ini.Print)) = 1 Then
                    ' Var_Style comes from its own value list, indexed by Job like every other
                    ' field.
                    Str = (Bar_Design_Ini.BarDesign_Var_Style_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_Var_Style(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Var_Style(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Var_Style(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Var_Style(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Var_Style(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Var_Style(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Var_Style(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Var_Style(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Var_Style(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Var_Style(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' Var_Style draws before Var_Design.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '----------------------BarDesign_Var_Design-----------------------------------
                If Val(Bar_Design_Ini.BarDesign_Var_Design(Bar_Design_Ini.Print)) = 1 Then
                    ' Var_Design has its own flag, font and box. An empty value still reaches the
                    ' call, with empty text.
                    Str = (Bar_Design_Ini.BarDesign_Var_Design_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_Var_Design(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Var_Design(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Var_Design(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Var_Design(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Var_Design(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Var_Design(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Var_Design(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Var_Design(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Var_Design(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Var_Design(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' Var_Design draws before Var_Colour.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If

                '---------------------------BarDesign_Var_Colour--------------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_Var_Colour(Bar_Design_Ini.Print)) = 1 Then
                    ' The Var_Colour text is printed as stored. Nothing here changes the drawing
                    ' colour from it.
                    Str = (Bar_Design_Ini.BarDesign_Var_Colour_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_Var_Colour(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Var_Colour(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Var_Colour(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Var_Colour(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Var_Colour(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Var_Colour(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Var_Colour(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Var_Colour(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Var_Colour(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Var_Colour(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' Var_Colour draws before Var_Size.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '------------------------------------------------------------------------------------------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_Var_Size(Bar_Design_Ini.Print)) = 1 Then
                    ' Var_Size is looked up per sticker, so a row can mix sizes.
                    Str = (Bar_Design_Ini.BarDesign_Var_Size_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_Var_Size(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Var_Size(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Var_Size(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Var_Size(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Var_Size(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Var_Size(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Var_Size(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Var_Size(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Var_Size(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Var_Size(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' Var_Size draws before Var_Gender.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '----------------------BarDesign_Var_Gender-----------------------------------
                If Val(Bar_Design_Ini.BarDesign_Var_Gender(Bar_Design_Ini.Print)) = 1 Then
                    ' Var_Gender takes its rotation, font and box from its own entry only.
                    Str = (Bar_Design_Ini.BarDesign_Var_Gender_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_Var_Gender(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Var_Gender(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Var_Gender(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Var_Gender(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Var_Gender(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Var_Gender(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Var_Gender(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Var_Gender(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Var_Gender(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Var_Gender(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' Var_Gender draws before Var_Material.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '----------------------BarDesign_Var_Material-----------------------------------
                If Val(Bar_Design_Ini.BarDesign_Var_Material(Bar_Design_Ini.Print)) = 1 Then
                    ' Var_Material is the last of the Var_ fields and reads its own settings
                    ' array.
                    Str = (Bar_Design_Ini.BarDesign_Var_Material_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_Var_Material(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Var_Material(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Var_Material(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Var_Material(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Var_Material(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Var_Material(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Var_Material(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Var_Material(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Var_Material(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Var_Material(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' Var_Material draws before the print date, so the date is on top where the
                    ' boxes overlap.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '----------------------Date-----------------------------------
                If Val(Bar_Design_Ini.BarDesign_Print_Date(Bar_Design_Ini.Print)) = 1 Then
                    ' The print date is read per sticker from its value list like any other field.
                    ' Nothing here fills in the current date.
                    Str = (Bar_Design_Ini.BarDesign_Print_Date_Value(Job))
                    ' The print date rotation comes from its own entry. An empty entry gives 0.
                    Angle = Val(Bar_Design_Ini.BarDesign_Print_Date(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Print_Date(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Print_Date(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Print_Date(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Print_Date(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Print_Date(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Print_Date(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Print_Date(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Print_Date(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Print_Date(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' The print date draws before RefSno.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '--------------------------------BarDesign_RefSno------------------------------------
                If Val(Bar_Design_Ini.BarDesign_RefSno(Bar_Design_Ini.Print)) = 1 Then
                    ' RefSno is read per sticker from its own value list and printed as stored.
                    Str = (Bar_Design_Ini.BarDesign_RefSno_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_RefSno(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_RefSno(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_RefSno(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_RefSno(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_RefSno(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_RefSno(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_RefSno(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_RefSno(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_RefSno(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_RefSno(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' RefSno draws just before the ten caption slots.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-------------------------------BarDesign_Caption_1------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_Caption_1(Bar_Design_Ini.Print)) = 1 Then
                    ' First of ten caption slots, each with its own flag, font, box and
                    ' per-sticker value. An empty caption value still makes the call, with empty
                    ' text.
                    Str = (Bar_Design_Ini.BarDesign_Caption_1_Value(Job))
                    ' Caption_1's rotation is independent of the other nine slots.
                    Angle = Val(Bar_Design_Ini.BarDesign_Caption_1(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Caption_1(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Caption_1(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Caption_1(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Caption_1(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Caption_1(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Caption_1(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Caption_1(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Caption_1(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Caption_1(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' Caption_1 draws first of the ten slots, so any later caption slot whose box
                    ' overlaps it paints over it.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-------------------------------BarDesign_Caption_2------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_Caption_2(Bar_Design_Ini.Print)) = 1 Then
                    ' Caption_2 reads only BarDesign_Caption_2 and its own value list; no slot
                    ' borrows settings from another.
                    Str = (Bar_Design_Ini.BarDesign_Caption_2_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_Caption_2(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Caption_2(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Caption_2(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Caption_2(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Caption_2(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Caption_2(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Caption_2(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Caption_2(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Caption_2(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Caption_2(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' Caption_2 draws after Caption_1 and before Caption_3.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-------------------------------BarDesign_Caption_3------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_Caption_3(Bar_Design_Ini.Print)) = 1 Then
                    ' Caption_3's text is per sticker like the other slots, so the same slot can
                    ' read differently across the row.
                    Str = (Bar_Design_Ini.BarDesign_Caption_3_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_Caption_3(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Caption_3(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Caption_3(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Caption_3(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Caption_3(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Caption_3(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Caption_3(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Caption_3(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Caption_3(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Caption_3(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-------------------------------BarDesign_Caption_4------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_Caption_4(Bar_Design_Ini.Print)) = 1 Then
                    ' Caption_4 is switched on by its own flag, whatever the flags of the other
                    ' slots say.
                    Str = (Bar_Design_Ini.BarDesign_Caption_4_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_Caption_4(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Caption_4(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Caption_4(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Caption_4(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Caption_4(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Caption_4(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Caption_4(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Caption_4(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Caption_4(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Caption_4(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-------------------------------BarDesign_Caption_5------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_Caption_5(Bar_Design_Ini.Print)) = 1 Then
                    ' Caption_5's font size follows the same rule as every field: 0 or below
                    ' becomes 8.
                    Str = (Bar_Design_Ini.BarDesign_Caption_5_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_Caption_5(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Caption_5(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Caption_5(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Caption_5(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Caption_5(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Caption_5(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Caption_5(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Caption_5(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Caption_5(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Caption_5(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-------------------------------BarDesign_Caption_6------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_Caption_6(Bar_Design_Ini.Print)) = 1 Then
                    ' With Sticker_Width 140 and Job 1, Caption_6's design Left is added to X =
                    ' 140 in portrait, or its Top to Y = 140 in landscape.
                    Str = (Bar_Design_Ini.BarDesign_Caption_6_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_Caption_6(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Caption_6(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Caption_6(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Caption_6(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Caption_6(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Caption_6(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Caption_6(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Caption_6(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Caption_6(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Caption_6(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-------------------------------BarDesign_Caption_7------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_Caption_7(Bar_Design_Ini.Print)) = 1 Then
                    ' Caption_7 takes its alignment from the first letter of its own entry, so
                    ' "right" gives Far just as "R" does.
                    Str = (Bar_Design_Ini.BarDesign_Caption_7_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_Caption_7(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Caption_7(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Caption_7(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Caption_7(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Caption_7(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Caption_7(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Caption_7(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Caption_7(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Caption_7(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Caption_7(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-------------------------------BarDesign_Caption_8------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_Caption_8(Bar_Design_Ini.Print)) = 1 Then
                    ' Caption_8's bold follows its own FontBold entry only.
                    Str = (Bar_Design_Ini.BarDesign_Caption_8_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_Caption_8(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Caption_8(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Caption_8(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Caption_8(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Caption_8(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Caption_8(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Caption_8(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Caption_8(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Caption_8(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Caption_8(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-------------------------------BarDesign_Caption_9------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_Caption_9(Bar_Design_Ini.Print)) = 1 Then
                    ' Caption_9 draws after Caption_8 and before Caption_10.
                    Str = (Bar_Design_Ini.BarDesign_Caption_9_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_Caption_9(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Caption_9(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Caption_9(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Caption_9(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Caption_9(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Caption_9(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Caption_9(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Caption_9(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Caption_9(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Caption_9(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '-------------------------------BarDesign_Caption_10------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_Caption_10(Bar_Design_Ini.Print)) = 1 Then
                    ' Caption_10 is the last caption slot, so it is on top of all earlier slots
                    ' where their boxes overlap.
                    Str = (Bar_Design_Ini.BarDesign_Caption_10_Value(Job))
                    Angle = Val(Bar_Design_Ini.BarDesign_Caption_10(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Caption_10(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Caption_10(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Caption_10(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Caption_10(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Caption_10(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Caption_10(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Caption_10(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Caption_10(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Caption_10(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '---------------------------Per_gram--------------------------------------------------------------
                If Val(Bar_Design_Ini.BarDesign_per_gram(Bar_Design_Ini.Print)) = 1 Then

                    ' Value per gram is printed as stored text. Nothing here computes it from
                    ' weight and price.
                    Str = (Bar_Design_Ini.BarDesign_Per_Gram_Value(Job))
                    ' Per_gram's rotation is read from its own entry, as the lower-case per_gram
                    ' array name is written in the design.
                    Angle = Val(Bar_Design_Ini.BarDesign_per_gram(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_per_gram(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_per_gram(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_per_gram(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_per_gram(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_per_gram(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_per_gram(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_per_gram(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_per_gram(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_per_gram(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' Per_gram draws before Saved, the last field of each sticker.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
                '------------------------------BarDesign_Saved----------------------------------
                If Val(Bar_Design_Ini.BarDesign_Saved(Bar_Design_Ini.Print)) = 1 Then
                    ' The saved amount is printed as stored text. Nothing here derives it from MRP
                    ' and selling price.
                    Str = (Bar_Design_Ini.BarDesign_Saved_Value(Job))
                    ' The Saved value is read per sticker from its own list.
                    Angle = Val(Bar_Design_Ini.BarDesign_Saved(Bar_Design_Ini.RotateText))
                    StrFont = (Bar_Design_Ini.BarDesign_Saved(Bar_Design_Ini.FontName))
                    If StrFont = String.Empty Then StrFont = "Times New Roman"
                    FontSize = Val(Bar_Design_Ini.BarDesign_Saved(Bar_Design_Ini.FontSize))
                    If FontSize <= 0 Then FontSize = 8
                    StrBold = (Val(Bar_Design_Ini.BarDesign_Saved(Bar_Design_Ini.FontBold)) <> 0)
                    BtnFontStyle = Drawing.FontStyle.Regular
                    If (StrBold = True) Then BtnFontStyle = Drawing.FontStyle.Bold
                    Font = New System.Drawing.Font(StrFont, FontSize, BtnFontStyle)
                    CurrentX = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    CurrentY = 0
                    '-------------------------Landscape
                    If Landscape = True Then
                        CurrentX = 0
                        CurrentY = Bar_Design_Ini.BarDesign_Sticker_Width * Job
                    End If
                    '-------------------------------------
                    BarCode_PrintRect = New Rectangle(Val(CurrentX) + Val(Bar_Design_Ini.BarDesign_Saved(Bar_Design_Ini.Left)), Val(CurrentY) + Val(Bar_Design_Ini.BarDesign_Saved(Bar_Design_Ini.Top)), Val(Bar_Design_Ini.BarDesign_Saved(Bar_Design_Ini.Width)), Val(Bar_Design_Ini.BarDesign_Saved(Bar_Design_Ini.Height)))

                    If Mid(Bar_Design_Ini.BarDesign_Saved(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrFormat_Angle = StrFormat
                    ElseIf Mid(Bar_Design_Ini.BarDesign_Saved(Bar_Design_Ini.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrFormat_Angle = StrFormat_Far
                    Else
                        StrFormat_Angle = StrFormat_Center
                    End If
                    ' Saved is the last field drawn for each sticker, so it sits above every
                    ' earlier field where boxes overlap.
                    printText_By_Angles(e, Angle, BarCode_PrintRect, Str, Font, StrFormat, StrFormat_Far, StrFormat_Center, StrFormat_Angle, Nothing)
                End If
            Next Job
            ' The barcode controls are released only after every sticker has been drawn, because
            ' each pass of the loop reuses them.
            c1bc.Dispose()
            ' qr1 is disposed even when the design never used QR, since it was created before the
            ' loop regardless.
            qr1.Dispose()
        Catch ex As Exception
            ' One Try covers the whole row. The first exception, from any field of any sticker,
            ' ends drawing for everything after it. What was already drawn still goes out as this
            ' page.
            ShowErrorMsg("Printing", "Print_PrintPage_BarCode_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub
End Class
