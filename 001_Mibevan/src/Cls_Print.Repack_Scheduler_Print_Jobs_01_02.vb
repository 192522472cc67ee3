' Produces the printout of one repack schedule in two ways. The first is a fixed-width text
' version, 40 columns wide, written to a file and then sent to a printer raw or through a batch
' file. The second is a graphical version drawn page by page through a PrintDocument. Both read
' shared views: Dv_Head supplies date, reference number and distributor code, Dv_Dtl the item rows
' with quantity and batch stock, and Dv_Item and Dv_Cust the names. RepackSch_Print_Ini supplies
' printer, margins, image and company-name layout, and More_Page_CurRow carries the next unprinted
' row from one graphical page to the next.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Drawing2D
Partial Public Class Cls_Print
#Region "Print Process Variable"
#End Region
#Region "Propert Variable For Print"

    '===========================================================================
#End Region
#Region "Repack Scheduler-(Multi)"

    ''' <summary>
    ''' Loads the detail rows for the schedule numbered Prop_Print_RefNo into the shared data set
    ''' and returns a view over them. Each row gains Batch_Cur_Stock, the stock summed over all
    ''' batches of its item, and Item_Name. Both joins are inner, so an item with no batch row or no
    ''' master row drops out of the result. Rows are ordered by item name, then serial number, and
    ''' the view adds no filter or sort of its own.
    ''' </summary>
    Private Function Get_Repack_Scheduler_Print_Dtl_Dv() As DataView
        SqlQuery = " Select * from tran_RepackSch_dtl"
        SqlQuery = SqlQuery & " inner join (Select Batch_Item_Code, Sum(Batch_Cur_Stock) as Batch_Cur_Stock from Mast_Item_Batch with (nolock) group by Batch_Item_Code) b on Batch_Item_Code = RpkSch_Item_Code"
        SqlQuery = SqlQuery & " Inner join (Select Item_code,Item_Name From Mast_Item) Item on Item_code=RpkSch_Item_Code"
        ' Val turns the reference into a number before it is spliced in, so a non-numeric value
        ' becomes 0 and selects schedule 0.
        SqlQuery = SqlQuery & " where RpkSch_No = " & Val(Prop_Print_RefNo)
        SqlQuery = SqlQuery & " Order by Item_Name, RpkSch_Sno"
        ' Removing the table first keeps a second load from adding its rows to the first one's.
        Con.Remove_DataTable("Repack_Scheduler_Print_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "Repack_Scheduler_Print_Dtl", False)
        Dim DV As New DataView(Con_DataSet.Tables("Repack_Scheduler_Print_Dtl"), "", "", DataViewRowState.CurrentRows)
        Return DV
    End Function
    ''' <summary>
    ''' Renders the schedule as plain text with printer control codes, writes it to
    ''' RepackSchPrint.txt in the application folder and, unless previewing, sends that file out.
    ''' Any failure, including a lookup that finds nothing, ends in the error message at the bottom,
    ''' and nothing further is sent.
    ''' </summary>
    Private Sub Repack_Scheduler_DosPrint_Job_01()
        Dim Message As String, Temp As String, Temp1 As String
        Dim Find_index As Integer, Sno As Integer, Item_Decimal As Integer
        Dim Item_Code As Long, Item_Name As String, Qty As Double
        Dim Batch_Stock As Double, Col_Len As Integer
        ' The dialog is never shown; it only carries PrinterSettings, which stay on the system
        ' default printer unless the settings name one.
        Dim PrintDLG As New PrintDialog
        Try
            '=====================================================================================================================================
            'You Can Change The Lenght Of Dotted Lins
            PrintDLG.PrinterSettings = New Printing.PrinterSettings
            If RepackSch_Print_Ini.Printer_Name <> String.Empty Then PrintDLG.PrinterSettings.PrinterName = RepackSch_Print_Ini.Printer_Name
            PrintDLG.AllowSelection = True
            Col_Len = 40
            '=====================================================================================================================================
            Message = PC_NormalSize
            '=====================================================================================================================================
            Message = Message & vbCrLf & PC_Condensed & Space(Math.Max(0, (Col_Len / 2) - Len(Prop_CompName))) & PC_DoubleSize & Prop_CompName
            '=====================================================================================================================================
            Temp = "Repack Scheduler"
            ' The indent is 20 less half the title length, so the 16-character title gets 12
            ' spaces.
            Message = Message & vbCrLf & Space((Col_Len / 2) - (Temp.Length / 2)) & Temp
            '=====================================================================================================================================
            Temp = Dv_Head(0).Item("RpkSch_Dist_Code")
            ' Dv_Cust must be sorted on the distributor code for Find to work; a code not in the
            ' view gives -1, the indexer then throws and control drops to the Catch.
            Find_index = Dv_Cust.Find(Temp) : Temp = Dv_Cust(Find_index).Item("Dist_Name").ToString & ""
            ' The name is padded or cut to 28 characters so that, with the 12-character label, the
            ' line is exactly 40 wide.
            Message = Message & vbCrLf & "Dist Name : " & LSet(Temp, Col_Len - 12)
            Message = Message & vbCrLf & "Date      : " & Format(Dv_Head(0).Item("RpkSch_Date"), "dd/MM/yyyy")
            ' Val drops leading zeros and anything after the leading digits before LSet pads the
            ' number to 10 characters.
            Message = Message & vbCrLf & "No        : " & LSet(Val(Dv_Head(0).Item("RpkSch_Ref_no")), 10)
            Message = Message & vbCrLf & New String("="c, Col_Len)
            '=====================================================================================================================================
            Temp = "Sno Description" & New String(" ", Col_Len - 26) & "Qty   Stock"
            Message = Message & vbCrLf & Temp
            '=====================================================================================================================================
            Message = Message & vbCrLf & New String("="c, Col_Len)
            ' Rows print in Dv_Dtl order, and Sno counts up from 1 as each one is written.
            For i As Integer = 0 To Dv_Dtl.Count - 1
                Item_Code = Val(Dv_Dtl(i).Item("RpkSch_Item_Code").ToString & "")
                ' Dv_Item must be sorted on item code; the same Find is repeated on the next line
                ' only to read the decimals column.
                Find_index = Dv_Item.Find(Item_Code) : Item_Name = Dv_Item(Find_index).Item("Item_Name").ToString & ""
                Find_index = Dv_Item.Find(Item_Code) : Item_Decimal = Val(Dv_Item(Find_index).Item("item_decimal").ToString & "")
                Qty = Val(Dv_Dtl(i).Item("RpkSch_Qty").ToString & "")
                Batch_Stock = Val(Dv_Dtl(i).Item("Batch_Cur_Stock").ToString & "")
                Sno = Sno + 1
                ' The quantity gets as many decimals as the item defines: 0 gives the pattern #0,
                ' so 5 prints as 5, and 2 gives #0.00, so 5 prints as 5.00.
                Temp = Format(Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                Message = Message & vbCrLf & LSet(Sno, 3)
                Message = Message & " "
                ' The description is padded or cut to 21 characters, then quantity and stock are
                ' right-aligned in 7 and 8. The stock uses default number formatting rather than
                ' the item's decimals.
                Message = Message & LSet(Item_Name, Col_Len - 19)
                Message = Message & RSet(Temp, 7)
                Message = Message & RSet(Batch_Stock, 8)
            Next
            Message = Message & vbCrLf & New String("="c, Col_Len)
            ' Eight empty lines follow the closing rule, so the file ends with blank space after
            ' the table.
            For i As Integer = 0 To 7
                Message = Message & vbCrLf
            Next
            Dim Prn_FileName As String, writer As IO.StreamWriter
            Prn_FileName = MyappPath & "\RepackSchPrint.txt"
            ' CreateText overwrites the file from any earlier print, so it holds only this
            ' schedule.
            writer = File.CreateText(Prn_FileName)
            writer.WriteLine(Message)
            writer.Close() : writer.Dispose()
            ' In preview mode the file is written but not sent anywhere.
            If Prop_Preview = False Then
                If RepackSch_Print_Ini.RawPrint = True Then
                    DosPrint.SendFileToPrinter(PrintDLG.PrinterSettings.PrinterName, Prn_FileName)
                Else
                    ' Otherwise RepackSchPrint.bat from the application folder runs with no
                    ' visible window; the path is quoted so a folder name with spaces still works.
                    CmdPromopt_Process.StartInfo.FileName = Chr(34) & MyappPath & "\RepackSchPrint.bat" & Chr(34)
                    CmdPromopt_Process.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    ' Close only releases the Process component and does not wait for the batch
                    ' file, so the method returns while it may still be running.
                    CmdPromopt_Process.Close()
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg("Printing", "Repack_Scheduler_DosPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Prepares a PrintDocument for the graphical layout of the schedule: it selects the printer,
    ''' applies left, top and right margins from the settings and wires the PrintPage handler below.
    ''' It does not print; the caller prints or previews with the returned document. The bottom
    ''' margin keeps the printer's default.
    ''' </summary>
    Private Function Repack_Scheduler_WinPrint_Job_01() As Printing.PrintDocument
        Dim m_PrintDoc As New Printing.PrintDocument
        ' An empty printer name leaves the system default printer selected.
        If RepackSch_Print_Ini.Printer_Name <> String.Empty Then m_PrintDoc.PrinterSettings.PrinterName = RepackSch_Print_Ini.Printer_Name
        Dim formerPrintSize As Drawing.RectangleF = Printable_Area(m_PrintDoc)
        Dim Bmp As New Drawing.Bitmap(Convert.ToInt32(Math.Floor(formerPrintSize.Width)), Convert.ToInt32(Math.Floor(formerPrintSize.Height)))
        Dim ozg As Drawing.Graphics = Drawing.Graphics.FromImage(Bmp)
        Dim r1 As New Rectangle(formerPrintSize.X, formerPrintSize.Y, formerPrintSize.Width, formerPrintSize.Height)
        Dim rec As New Rectangle(formerPrintSize.X, formerPrintSize.Y, formerPrintSize.Width, formerPrintSize.Height)
        Dim m_Margins As New Drawing.Printing.PageSettings
        '--------------------------------------------
        m_PrintDoc.DefaultPageSettings.Margins.Left = RepackSch_Print_Ini.Margin_left
        m_PrintDoc.DefaultPageSettings.Margins.Top = RepackSch_Print_Ini.Margin_Top
        m_PrintDoc.DefaultPageSettings.Margins.Right = RepackSch_Print_Ini.Margin_Right
        ' StandardPrintController prints without the progress dialog that the default controller
        ' shows.
        m_PrintDoc.PrintController = New Drawing.Printing.StandardPrintController
        ' With OriginAtMargins on, drawing point 0,0 is the top-left margin corner, so every
        ' position in the page handler is measured from the margins.
        m_PrintDoc.OriginAtMargins = True
        ozg.Dispose()
        Bmp.Dispose()
        '--------------------------------------------
        AddHandler m_PrintDoc.PrintPage, AddressOf Print_PrintPage_Repack_Scheduler_WinPrint_Job_01
        Return m_PrintDoc
    End Function
    ''' <summary>
    ''' Draws one page: image, company name, title, distributor, date and number block, and column
    ''' heads, then item rows from More_Page_CurRow onward. The whole header is drawn again on every
    ''' page. When a row would come too close to the bottom, it writes Continue, records that row
    ''' and asks for another page. Once all rows fit, it resets More_Page_CurRow to 0 so the next
    ''' print starts at the top.
    ''' </summary>
    Private Sub Print_PrintPage_Repack_Scheduler_WinPrint_Job_01(sender As Object, e As Printing.PrintPageEventArgs)
        Dim Message As String
        Dim Temp As String, Sno As Integer, Find_index As Integer, Item_Decimal As Integer, Info_CurrentRow As Integer = 0
        Dim Item_Code As Long, sub_str As String, Item_Name As String, Item_Id As String
        ' Print_RowHeight of 15 is in drawing units, hundredths of an inch on a printer page, and
        ' sets the height of every band below.
        Dim Qty As Double, Stock As Double, Print_Rowcount As Integer, Print_RowHeight = 15
        Dim i As Integer

        '----------------------------------------------------------------------------------------------------------------
        Dim PrintWidth As Integer = e.MarginBounds.Width, PrintCurY As Integer = 0, PrintCurX As Integer = 0, Startx As Integer = 0, Starty As Integer = 0, EndY As Integer = 0, Endx As Integer = 0
        '----------------------------------------------------------------------------------------------------------------
        Dim Align_Near As New StringFormat, Align_Far As New StringFormat, Align_Center As New StringFormat, CurrentRect As New Rectangle
        Dim GLineRect As New Rectangle
        Dim GLinePen As New Pen(Color.Gray, 1)
        Dim GeneralFont_Name As String = "Verdana"
        '****************************************************************************************************************
        Dim FieldName_R1_C1_Rect As New Rectangle
        Dim FieldValue_R1_C2_Rect As New Rectangle
        Dim FieldName_R2_C1_Rect As New Rectangle
        Dim FieldValue_R2_C2_Rect As New Rectangle
        '****************************************************************************************************************
        Dim RepackNo_R1_C1_Rect As New Rectangle
        Dim RepackNo_R1_C2_Rect As New Rectangle
        Dim RepackNo_R1_C3_Rect As New Rectangle
        Dim RepackNo_R1_C4_Rect As New Rectangle
        Dim RepackNo_R1_C5_Rect As New Rectangle
        '****************************************************************************************************************
        Dim fnt As Font = Nothing
        '----------------------------------------------------------------------------------------------------------------
        Align_Near.Alignment = StringAlignment.Near
        Align_Near.LineAlignment = StringAlignment.Center
        Align_Far.Alignment = StringAlignment.Far
        Align_Far.LineAlignment = StringAlignment.Center
        Align_Center.Alignment = StringAlignment.Center
        Align_Center.LineAlignment = StringAlignment.Center
        Try
            '==================================================
            '============= Print Image ========================
            '==================================================
            If RepackSch_Print_Ini.Image <> String.Empty Then
                ' The image goes at its configured left and top; a width of 0 stretches it to the
                ' right edge of the print area, and a height of 0 means 50.
                Dim iVShem_Img As Image = Image.FromFile(RepackSch_Print_Ini.Image)
                GLineRect = New Rectangle(RepackSch_Print_Ini.Image_Left, RepackSch_Print_Ini.Image_Top, IIf(RepackSch_Print_Ini.Image_Width <> 0, RepackSch_Print_Ini.Image_Width, PrintWidth - RepackSch_Print_Ini.Image_Left), IIf(RepackSch_Print_Ini.Image_Height <> 0, RepackSch_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(iVShem_Img, GLineRect)
                iVShem_Img.Dispose()
            End If
            '==================================================
            '============= Print CompName =====================
            '==================================================
            Message = ""
            Message = Prop_CompName
            ' A top of -999 hides the company name: the text becomes empty, though the box is
            ' still built and drawn.
            If RepackSch_Print_Ini.CompName_Top = -999 Then Message = ""
            ' The name is bold unless CompName_Font_Bold is 0, in which case the next line swaps
            ' in a regular font.
            fnt = Replace_Print_Font(fnt, New Font(RepackSch_Print_Ini.CompName_Font_Name, RepackSch_Print_Ini.CompName_Font_Size, FontStyle.Bold))
            If RepackSch_Print_Ini.CompName_Font_Bold = 0 Then fnt = Replace_Print_Font(fnt, New Font(RepackSch_Print_Ini.CompName_Font_Name, RepackSch_Print_Ini.CompName_Font_Size, FontStyle.Regular))
            ' A width of 0 becomes the space from the name's left edge to the right edge of the
            ' print area. It is written back into the settings, so later pages and prints keep
            ' that width.
            If RepackSch_Print_Ini.CompName_Width = 0 Then RepackSch_Print_Ini.CompName_Width = PrintWidth - RepackSch_Print_Ini.CompName_Left
            CurrentRect = New Rectangle(RepackSch_Print_Ini.CompName_Left, RepackSch_Print_Ini.CompName_Top, RepackSch_Print_Ini.CompName_Width, RepackSch_Print_Ini.CompName_Height)
            ' Only the first letter of CompName_Align counts, in either case: L aligns left, R
            ' aligns right, and anything else, empty included, centres.
            If Mid(RepackSch_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Message, fnt, Brushes.Black, CurrentRect, Align_Near)
            ElseIf Mid(RepackSch_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Message, fnt, Brushes.Black, CurrentRect, Align_Far)
            Else
                e.Graphics.DrawString(Message, fnt, Brushes.Black, CurrentRect, Align_Center)
            End If
            If RepackSch_Print_Ini.CompName_Top = -999 Then PrintCurY = 0 Else PrintCurY = CurrentRect.Y
            ' The title starts two rows (30) below the top of the company name box, not below its
            ' bottom, or of the page when -999 hides the name.
            PrintCurY = PrintCurY + (Print_RowHeight * 2)
            '==================================================
            '============= Print Form Name ====================
            '==================================================
            Message = "Repack Scheduler"
            CurrentRect = New Rectangle(PrintCurX, PrintCurY, PrintWidth, Print_RowHeight)
            fnt = Replace_Print_Font(fnt, New Font(GeneralFont_Name, 8, FontStyle.Bold))
            e.Graphics.DrawString(Message, fnt, Brushes.Black, CurrentRect, Align_Center)
            PrintCurY = PrintCurY + Print_RowHeight
            e.Graphics.DrawLine(Pens.Gray, PrintCurX, PrintCurY, PrintWidth, PrintCurY)
            '==============================================================
            '==============================================================
            PrintCurY = PrintCurY + 4
            ' The distributor band has three columns of 34, 33 and 33 percent; on a 1000-wide area
            ' they span 0–340, 340–670 and 670–1000. The first column shows the distributor name
            ' in 10-point bold.
            FieldName_R1_C1_Rect = New Rectangle(PrintCurX, PrintCurY, PrintWidth * 0.34, Print_RowHeight)
            FieldValue_R1_C2_Rect = New Rectangle(FieldName_R1_C1_Rect.Left, FieldName_R1_C1_Rect.Top, FieldName_R1_C1_Rect.Width, FieldName_R1_C1_Rect.Height)
            ' The name comes from the first row of Dv_Cust rather than from a lookup by the
            ' schedule's distributor code, as in the text print.
            Message = Dv_Cust(0).Item("Dist_Name").ToString
            fnt = Replace_Print_Font(fnt, New Font(GeneralFont_Name, 10, FontStyle.Bold))
            e.Graphics.DrawString(Message, fnt, Brushes.Black, FieldValue_R1_C2_Rect, Align_Near)

            FieldName_R1_C1_Rect = New Rectangle(FieldName_R1_C1_Rect.Left + FieldName_R1_C1_Rect.Width, FieldName_R1_C1_Rect.Top, PrintWidth * 0.33, FieldName_R1_C1_Rect.Height)
            ' The middle column draws nothing; its box is stepped down twice only to set the
            ' band's depth. With the band starting at T, PrintCurY becomes T + 30 + 15 + 3 = T +
            ' 48.
            FieldValue_R1_C2_Rect = New Rectangle(FieldName_R1_C1_Rect.Left, FieldName_R1_C1_Rect.Top, FieldName_R1_C1_Rect.Width * 0.4, FieldName_R1_C1_Rect.Height)
            FieldValue_R1_C2_Rect = New Rectangle(FieldValue_R1_C2_Rect.Left, FieldValue_R1_C2_Rect.Top + FieldValue_R1_C2_Rect.Height, FieldValue_R1_C2_Rect.Width, FieldValue_R1_C2_Rect.Height)
            FieldValue_R1_C2_Rect = New Rectangle(FieldValue_R1_C2_Rect.Left, FieldValue_R1_C2_Rect.Top + FieldValue_R1_C2_Rect.Height, FieldValue_R1_C2_Rect.Width, FieldValue_R1_C2_Rect.Height)
            PrintCurY = FieldValue_R1_C2_Rect.Top + FieldValue_R1_C2_Rect.Height + 3

            FieldName_R1_C1_Rect = New Rectangle(FieldName_R1_C1_Rect.Left + FieldName_R1_C1_Rect.Width, FieldName_R1_C1_Rect.Top, PrintWidth * 0.33, FieldName_R1_C1_Rect.Height)
            ' The right column splits 60/40 into a right-aligned label box and a value box, 198
            ' and 132 wide on a 1000-wide area. Date goes on the first line and Number 15 below
            ' it.
            FieldValue_R1_C2_Rect = New Rectangle(FieldName_R1_C1_Rect.Left, FieldName_R1_C1_Rect.Top, FieldName_R1_C1_Rect.Width * 0.6, FieldName_R1_C1_Rect.Height)
            Message = "Date"
            fnt = Replace_Print_Font(fnt, New Font(GeneralFont_Name, 8, FontStyle.Regular))
            e.Graphics.DrawString(Message, fnt, Brushes.Black, FieldValue_R1_C2_Rect, Align_Far)

            RepackNo_R1_C1_Rect = New Rectangle(FieldValue_R1_C2_Rect.Left + FieldValue_R1_C2_Rect.Width, FieldValue_R1_C2_Rect.Top, FieldName_R1_C1_Rect.Width * 0.4, FieldValue_R1_C2_Rect.Height)
            ' The date is printed day first, the same as in the text print.
            Message = Format(Dv_Head(0).Item("RpkSch_Date"), "dd/MM/yyyy")
            fnt = Replace_Print_Font(fnt, New Font(GeneralFont_Name, 8, FontStyle.Bold))
            e.Graphics.DrawString(Message, fnt, Brushes.Black, RepackNo_R1_C1_Rect, Align_Far)

            FieldValue_R1_C2_Rect = New Rectangle(FieldValue_R1_C2_Rect.Left, FieldValue_R1_C2_Rect.Top + FieldValue_R1_C2_Rect.Height, FieldValue_R1_C2_Rect.Width, FieldValue_R1_C2_Rect.Height)
            Message = "Number"
            fnt = Replace_Print_Font(fnt, New Font(GeneralFont_Name, 8, FontStyle.Regular))
            e.Graphics.DrawString(Message, fnt, Brushes.Black, FieldValue_R1_C2_Rect, Align_Far)

            RepackNo_R1_C1_Rect = New Rectangle(RepackNo_R1_C1_Rect.Left, RepackNo_R1_C1_Rect.Top + RepackNo_R1_C1_Rect.Height, RepackNo_R1_C1_Rect.Width, RepackNo_R1_C1_Rect.Height)
            Message = Dv_Head(0).Item("RpkSch_Ref_no").ToString
            fnt = Replace_Print_Font(fnt, New Font(GeneralFont_Name, 8, FontStyle.Bold))
            e.Graphics.DrawString(Message, fnt, Brushes.Black, RepackNo_R1_C1_Rect, Align_Far)


            ' Column heads sit 2 below this rule. The five columns take 5, 10, 55, 15 and 15
            ' percent, the full width, or 50, 100, 550, 150 and 150 on a 1000-wide area.
            e.Graphics.DrawLine(Pens.Gray, PrintCurX, PrintCurY, PrintWidth, PrintCurY)
            FieldName_R2_C1_Rect = New Rectangle(PrintCurX, PrintCurY + 2, PrintWidth * 0.05, Print_RowHeight)
            FieldValue_R2_C2_Rect = New Rectangle(FieldName_R2_C1_Rect.Left + FieldName_R2_C1_Rect.Width, FieldName_R2_C1_Rect.Top, PrintWidth * 0.1, Print_RowHeight)
            RepackNo_R1_C3_Rect = New Rectangle(FieldValue_R2_C2_Rect.Left + FieldValue_R2_C2_Rect.Width, FieldValue_R2_C2_Rect.Top, PrintWidth * 0.55, Print_RowHeight)
            RepackNo_R1_C4_Rect = New Rectangle(RepackNo_R1_C3_Rect.Left + RepackNo_R1_C3_Rect.Width, RepackNo_R1_C3_Rect.Top, PrintWidth * 0.15, Print_RowHeight)
            RepackNo_R1_C5_Rect = New Rectangle(RepackNo_R1_C4_Rect.Left + RepackNo_R1_C4_Rect.Width, RepackNo_R1_C4_Rect.Top, PrintWidth * 0.15, Print_RowHeight)
            fnt = Replace_Print_Font(fnt, New Font(GeneralFont_Name, 8, FontStyle.Bold))
            e.Graphics.DrawString("Sno", fnt, Brushes.Black, FieldName_R2_C1_Rect, Align_Near)
            e.Graphics.DrawString("Code", fnt, Brushes.Black, FieldValue_R2_C2_Rect, Align_Near)
            e.Graphics.DrawString("Description", fnt, Brushes.Black, RepackNo_R1_C3_Rect, Align_Near)
            e.Graphics.DrawString("Qty", fnt, Brushes.Black, RepackNo_R1_C4_Rect, Align_Far)
            e.Graphics.DrawString("Stock", fnt, Brushes.Black, RepackNo_R1_C5_Rect, Align_Far)
            '==============================================================
            '==============================================================
            PrintCurY = PrintCurY + (Print_RowHeight + 5)
            ' This rule under the heads is 20 below the one above them.
            e.Graphics.DrawLine(Pens.Gray, PrintCurX, PrintCurY, PrintWidth, PrintCurY)
            '==================================================
            '============= Print Column Id =========================
            '==================================================
            Sno = 0 : Info_CurrentRow = 0 : fnt = Replace_Print_Font(fnt, New Font(GeneralFont_Name, 8, FontStyle.Regular)) : Print_RowHeight = 15
            ' Starts at the row left over from the previous page, or 0 on the first. Sno is i + 1,
            ' so numbering runs on across pages, while Info_CurrentRow restarts on each page and
            ' drives the shading.
            For i = More_Page_CurRow To Dv_Dtl.Count - 1
                Item_Code = Val(Dv_Dtl(i).Item("RpkSch_Item_Code").ToString & "")
                Find_index = Dv_Item.Find(Item_Code) : Item_Name = Dv_Item(Find_index).Item("Item_Name").ToString & ""
                Item_Id = Dv_Item(Find_index).Item("Item_Id").ToString & ""
                Find_index = Dv_Item.Find(Item_Code) : Item_Decimal = Val(Dv_Item(Find_index).Item("item_decimal").ToString & "")
                Qty = Val(Dv_Dtl(i).Item("RpkSch_Qty").ToString & "")
                Stock = Val(Dv_Dtl(i).Item("Batch_Cur_Stock").ToString & "")


                Sno = i + 1
                Find_index = Dv_Item.Find(Item_Code) : Item_Decimal = Val(Dv_Item(Find_index).Item("item_decimal").ToString & "")
                ' Quantity and stock both follow the item's decimal count, unlike the text print,
                ' which formats only the quantity that way.
                Message = Format(Qty, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))
                Temp = Format(Stock, IIf(Item_Decimal = 0, "#0", "#0." & New String("0", Item_Decimal)))

                ' Each row's top comes from the previous row's description box plus 15 + 4. That
                ' box sits 2 below its row's top, so rows advance 21 units. The first row uses the
                ' column-head box instead and lands 21 below the rule over the heads.
                PrintCurY = RepackNo_R1_C3_Rect.Top + RepackNo_R1_C3_Rect.Height + 4
                ' PaperSize.Height is in hundredths of an inch. On an 1100-high sheet the break
                ' comes once a row would start at 1040 less the top margin or lower.
                If PrintCurY >= CType(sender, Printing.PrintDocument).DefaultPageSettings.PaperSize.Height - e.MarginBounds.Top - Print_RowHeight * 4 Then
                    ' The row that does not fit is not drawn. The closing rule goes at the same
                    ' height as on a finished page, and Continue sits right-aligned in the last
                    ' tenth of the width, just under where that row would have started.
                    e.Graphics.DrawLine(Pens.Gray, PrintCurX, CType(sender, Printing.PrintDocument).DefaultPageSettings.PaperSize.Height - e.MarginBounds.Top - (Print_RowHeight + 4) * 3, PrintWidth, CType(sender, Printing.PrintDocument).DefaultPageSettings.PaperSize.Height - e.MarginBounds.Top - (Print_RowHeight + 4) * 3)
                    fnt = Replace_Print_Font(fnt, New Font(GeneralFont_Name, 8, FontStyle.Bold))
                    RepackNo_R1_C1_Rect = New Rectangle(PrintWidth - (PrintWidth * 0.1), PrintCurY + 2, PrintWidth * 0.1, Print_RowHeight + 4)
                    e.Graphics.DrawString("Continue ...", fnt, Brushes.Black, RepackNo_R1_C1_Rect, Align_Far)
                    e.HasMorePages = True
                    ' Storing i, not i + 1, makes the next page begin with the row that was
                    ' skipped here.
                    More_Page_CurRow = i
                    ' Exit Sub still runs the Finally block, so the current font is disposed on a
                    ' page break too.
                    Exit Sub
                End If
                Info_CurrentRow = Info_CurrentRow + 1
                ' The 2nd, 4th and later even rows on each page get a light gray band 21 high,
                ' starting 2 above the row. It is filled before the text is drawn, so the text
                ' stays on top.
                If Val(Info_CurrentRow Mod 2) = 0 Then
                    GLineRect = New Rectangle(PrintCurX, PrintCurY - 2, PrintWidth, Print_RowHeight + 6)
                    GLinePen.DashStyle = Drawing2D.DashStyle.Solid
                    GLinePen.Color = Color.LightGray
                    e.Graphics.FillRectangle(GLinePen.Brush, GLineRect)
                End If
                FieldName_R2_C1_Rect = New Rectangle(PrintCurX, PrintCurY + 2, PrintWidth * 0.05, Print_RowHeight)
                FieldValue_R2_C2_Rect = New Rectangle(FieldName_R2_C1_Rect.Left + FieldName_R2_C1_Rect.Width, FieldName_R2_C1_Rect.Top, PrintWidth * 0.1, Print_RowHeight)
                RepackNo_R1_C3_Rect = New Rectangle(FieldValue_R2_C2_Rect.Left + FieldValue_R2_C2_Rect.Width, FieldValue_R2_C2_Rect.Top, PrintWidth * 0.55, Print_RowHeight)
                RepackNo_R1_C4_Rect = New Rectangle(RepackNo_R1_C3_Rect.Left + RepackNo_R1_C3_Rect.Width, RepackNo_R1_C3_Rect.Top, PrintWidth * 0.15, Print_RowHeight)
                RepackNo_R1_C5_Rect = New Rectangle(RepackNo_R1_C4_Rect.Left + RepackNo_R1_C4_Rect.Width, RepackNo_R1_C4_Rect.Top, PrintWidth * 0.15, Print_RowHeight)
                e.Graphics.DrawString(Sno, fnt, Brushes.Black, FieldName_R2_C1_Rect, Align_Near)
                e.Graphics.DrawString(Item_Id, fnt, Brushes.Black, FieldValue_R2_C2_Rect, Align_Near)
                e.Graphics.DrawString(Item_Name, fnt, Brushes.Black, RepackNo_R1_C3_Rect, Align_Near)
                e.Graphics.DrawString(Message, fnt, Brushes.Black, RepackNo_R1_C4_Rect, Align_Far)
                e.Graphics.DrawString(Temp, fnt, Brushes.Black, RepackNo_R1_C5_Rect, Align_Far)
            Next
            ' After the loop runs out, i is past the last row, so the test below holds and the
            ' next print starts from row 0. With no rows, i stays at 0, which is still at least
            ' Count - 1 = -1.
            More_Page_CurRow = i
            If i >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If
            ' The bottom rule sits 3 × 19 = 57 above the paper height less the top margin, which
            ' is 1043 less that margin on an 1100-high sheet.
            e.Graphics.DrawLine(Pens.Gray, PrintCurX, CType(sender, Printing.PrintDocument).DefaultPageSettings.PaperSize.Height - e.MarginBounds.Top - (Print_RowHeight + 4) * 3, PrintWidth, CType(sender, Printing.PrintDocument).DefaultPageSettings.PaperSize.Height - e.MarginBounds.Top - (Print_RowHeight + 4) * 3)
            PrintCurY = CType(sender, Printing.PrintDocument).DefaultPageSettings.PaperSize.Height - e.MarginBounds.Top - (Print_RowHeight + 4) * 3

            fnt = Replace_Print_Font(fnt, New Font(GeneralFont_Name, 8, FontStyle.Bold))
            FieldName_R2_C1_Rect = New Rectangle(PrintCurX, PrintCurY + 2, PrintWidth * 0.05, Print_RowHeight)
            FieldValue_R2_C2_Rect = New Rectangle(FieldName_R2_C1_Rect.Left + FieldName_R2_C1_Rect.Width, FieldName_R2_C1_Rect.Top, PrintWidth * 0.1, Print_RowHeight)
            RepackNo_R1_C3_Rect = New Rectangle(FieldValue_R2_C2_Rect.Left + FieldValue_R2_C2_Rect.Width, FieldValue_R2_C2_Rect.Top, PrintWidth * 0.55, Print_RowHeight)
            RepackNo_R1_C4_Rect = New Rectangle(RepackNo_R1_C3_Rect.Left + RepackNo_R1_C3_Rect.Width, RepackNo_R1_C3_Rect.Top, PrintWidth * 0.15, Print_RowHeight)
            RepackNo_R1_C5_Rect = New Rectangle(RepackNo_R1_C4_Rect.Left + RepackNo_R1_C4_Rect.Width, RepackNo_R1_C4_Rect.Top, PrintWidth * 0.15, Print_RowHeight)
            '================================================================================================
            PrintCurY = PrintCurY + (Print_RowHeight + 4)
            ' PC_Height is paper height - top margin - 57 + 19 + 15, which is paper height - top
            ' margin - 23.
            PC_Height = PrintCurY + Print_RowHeight
        Catch ex As Exception
            ' A drawing error is reported and the page ends; HasMorePages is still false at that
            ' point, so printing stops after this page.
            ShowErrorMsg("Printing", "Print_PrintPage_RepackSch_Print_Ini_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
            ' The font in use when the page ends is released here, whether the page finished,
            ' broke early for a new page or hit an error.
            If fnt IsNot Nothing Then fnt.Dispose()
        End Try

        '============================================================================================
    End Sub
    ''' <summary>
    ''' Builds a PrintDocument the same way as Repack_Scheduler_WinPrint_Job_01, with the configured
    ''' printer, margins, silent controller and margin origin. It connects
    ''' Print_PrintPage_Repack_Scheduler_WinPrint_Job_02 as the page handler instead, so the two
    ''' builders differ only in the handler that draws each page.
    ''' </summary>
    Private Function Repack_Scheduler_WinPrint_Job_02() As Printing.PrintDocument
        Dim m_PrintDoc As New Printing.PrintDocument
        If RepackSch_Print_Ini.Printer_Name <> String.Empty Then m_PrintDoc.PrinterSettings.PrinterName = RepackSch_Print_Ini.Printer_Name
        Dim formerPrintSize As Drawing.RectangleF = Printable_Area(m_PrintDoc)
        Dim Bmp As New Drawing.Bitmap(Convert.ToInt32(Math.Floor(formerPrintSize.Width)), Convert.ToInt32(Math.Floor(formerPrintSize.Height)))
        Dim ozg As Drawing.Graphics = Drawing.Graphics.FromImage(Bmp)
        Dim r1 As New Rectangle(formerPrintSize.X, formerPrintSize.Y, formerPrintSize.Width, formerPrintSize.Height)
        Dim rec As New Rectangle(formerPrintSize.X, formerPrintSize.Y, formerPrintSize.Width, formerPrintSize.Height)
        Dim m_Margins As New Drawing.Printing.PageSettings
        '--------------------------------------------
        m_PrintDoc.DefaultPageSettings.Margins.Left = RepackSch_Print_Ini.Margin_left
        m_PrintDoc.DefaultPageSettings.Margins.Top = RepackSch_Print_Ini.Margin_Top
        m_PrintDoc.DefaultPageSettings.Margins.Right = RepackSch_Print_Ini.Margin_Right
        m_PrintDoc.PrintController = New Drawing.Printing.StandardPrintController
        m_PrintDoc.OriginAtMargins = True
        ozg.Dispose()
        Bmp.Dispose()
        '--------------------------------------------
        AddHandler m_PrintDoc.PrintPage, AddressOf Print_PrintPage_Repack_Scheduler_WinPrint_Job_02
        Return m_PrintDoc
    End Function

#End Region

End Class
