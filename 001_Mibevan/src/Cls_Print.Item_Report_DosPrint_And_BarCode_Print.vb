' Builds and prints two kinds of output: a 40-column plain-text session report, and a barcode page
' layout. Get_SessSettle_ItemRep_Print_Item_Dv queries per-item totals for one session or a date
' range into the SessSettle_Print_Dtl table and returns a view over it.
' SessSettlement_ItemReport_DosPrint_Job_01 reads Dv_Head and Dv_Dtl, which must already be filled
' before it runs, and writes the report text to SesSettlement.txt. Unless previewing, it then
' sends that file to the printer. Print_BarCode gets a configured PrintDocument from
' BarCode_WinPrint_Job_01, whose PrintPage handler does the drawing, and either previews or prints
' it.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Imports RawPrint

Partial Public Class Cls_Print

    ''' <summary>
    ''' Returns item totals grouped by short name and by the user tied to voided or fully discounted
    ''' lines; its columns Item_Short_Name, Bill_Qty, Bill_Net_Amt, User_Id, Void and Compl match
    ''' those the report filters and prints.
    ''' </summary>
    Private Function Get_SessSettle_ItemRep_Print_Item_Dv() As DataView
        Dim MyFilter As String = String.Empty
        ' A nonzero reference number selects one payment session, and a bill with no payment row
        ' is treated as session 0.
        MyFilter = " isnull(Bill_Paym_Sess_Code, 0) = " & Val(Prop_Print_RefNo)

        ' With no session number the filter switches to bill dates: one date uses equality, and a
        ' range uses an inclusive BETWEEN on MM/dd/yyyy literals.
        If Prop_Print_RefNo = 0 Then
            If Prop_Print_FromDate = Prop_Print_ToDate Then
                MyFilter = " Bill_Date = '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "'"
            Else
                MyFilter = " Bill_Date between '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "' and '" & Format(Prop_Print_ToDate, "MM/dd/yyyy") & "'"
            End If
        End If

        ' Wrapping the existing filter in parentheses keeps the OR from binding to only part of a
        ' BETWEEN filter, so rows with Pending = 0 are added to the selection.
        If Print_Pending_Due Then
            MyFilter = "(" & MyFilter & ") or d.Pending = 0"
        End If

        SqlQuery = "select Item_Short_Name"
        SqlQuery += ", isnull(Sum(d.Bill_Qty), 0) as Bill_Qty"
        SqlQuery += ", isnull(Sum(d.Bill_Net_Amt), 0) as Bill_Net_Amt"
        ' Ordinary lines get an empty user, so they merge into one row per item; each voided or
        ' 100% discounted line keeps its user and forms a separate row. For example, two normal
        ' sales of an item plus one void by user U give two rows.
        SqlQuery += ", isnull(case when (Bill_Void_qty <> 0 or Bill_Item_Disc_Perc = 100) then User_Id else '' end, '') as User_Id"

        ' The void value is the voided quantity times the selling price, not the net amount.
        SqlQuery += ", isnull(Sum(case when Bill_Void_qty = 0 then 0 else Bill_Void_qty * d.Bill_Selling end), 0) as Void"
        ' Complimentary items are those with a 100% item discount, valued at their basic amount.
        SqlQuery += ", isnull(Sum(case when Bill_Item_Disc_Perc = 100 then d.Bill_Basic_Amt else 0 end), 0) as Compl"

        SqlQuery += " from View_Ticket_Dtl d"
        SqlQuery += " inner join Mast_Item on Item_Code = Bill_Item_Code"
        SqlQuery += " inner join View_Ticket_Head h on h.Bill_No = d.Bill_No"
        SqlQuery += " left outer join View_Bill_Payment on Bill_Paym_Tran_no = h.Bill_No"
        SqlQuery += " where " & MyFilter
        SqlQuery += " group by Item_Short_Name"
        ' The same user expression is repeated in GROUP BY because SQL cannot group by the SELECT
        ' alias.
        SqlQuery += ", isnull(case when (Bill_Void_qty <> 0 or Bill_Item_Disc_Perc = 100) then User_Id else '' end, '')"
        SqlQuery += " Order by Item_Short_Name"
        Con.Remove_DataTable("SessSettle_Print_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Dtl", False)

        Dim Dv_SessSettle_ItemRep_Print_Item As DataView
        Dv_SessSettle_ItemRep_Print_Item = New DataView(Con.Con_DataSet.Tables("SessSettle_Print_Dtl"), "", "", DataViewRowState.CurrentRows)
        Return Dv_SessSettle_ItemRep_Print_Item

    End Function

    ''' <summary>
    ''' Composes the report as one string in fixed-width columns, section by section, and skips any
    ''' section whose source view has no rows.
    ''' </summary>
    Private Sub SessSettlement_ItemReport_DosPrint_Job_01()

        Dim Width As Integer
        Dim DocStr As String
        Dim Sp As Integer
        Dim AmtStrlen As Integer = 0
        Dim media As String = ""
        Dim odr As Integer = 0
        Dim i, J As Integer
        Dim pdg As New PrintDialog

        Dim Tot_Amt As Double = 0
        Dim Tot_Amt1 As Double = 0
        Dim Tot_Qty As Double = 0
        Dim Tot_Qty1 As Double = 0

        Try
            pdg.PrinterSettings = New Printing.PrinterSettings

            ' Without a configured name, the new PrinterSettings keep the default printer, which
            ' the raw-print call then uses.
            If Session_Print_Ini.Printer_Name <> String.Empty Then pdg.PrinterSettings.PrinterName = Session_Print_Ini.Printer_Name
            pdg.AllowSelection = True

            ' Every column layout below sums to this width, e.g. 15 + 10 + 15 for the category
            ' lines and 21 + 7 + 12 for the sales lines.
            Width = 40

            DocStr = String.Empty
            Dim MyFile As StreamWriter
            Dim Path As String

            Dim HdrSkip, FtrSkip As Integer
            HdrSkip = Session_Print_Ini.Top_Skip
            ' The loop runs from 0, so it emits Top_Skip + 1 blank lines; for example, 3 gives 4.
            For i = 0 To HdrSkip
                DocStr += vbNewLine
            Next

            DocStr += vbNewLine + Space((Width / 2) - (Len(Prop_CompName) / 2)) + Prop_CompName

            Media = "Session Report"
            ' Centering divides a Double; "Session Report" has 14 characters, so (40 - 14) / 2 =
            ' 13 leading spaces, while an odd remainder such as 11.5 is rounded to an even Integer
            ' by Space.
            Media = Space(((Width - Len(Media)) / 2)) + Media
            DocStr += vbNewLine + Media
            Media = Prop_Print_Period_Title
            Media = Space(((Width - Len(Media)) / 2)) + Media
            DocStr += vbNewLine + Media

            '------------ AMOUNT REPORT
            If Dv_Head.Count > 0 Then
                DocStr += vbNewLine
                DocStr += vbNewLine

                Media = "Sales by Category"
                Media = Space(((Width - Len(Media)) / 2)) + Media
                DocStr += vbNewLine + Media

                DocStr += vbNewLine + New String("=", Width)

                Tot_Amt1 = 0
                For i = 0 To Dv_Head.Count - 1
                    Media = ""
                    ' Category names are cut to 15 characters and padded, so the percent and
                    ' amount columns stay aligned.
                    Media = LSet(Mid(Dv_Head(i)("Maj_Name") & "", 1, 15), 15)
                    Media += RSet("%" & Format(Val(Dv_Head(i)("AmtContPerc") & ""), "#0.00"), 10)
                    ' The amount column takes the remaining 15 characters (Width - 25); LSet and
                    ' RSet truncate a longer value rather than widen the line.
                    Media += RSet(Format(Val(Dv_Head(i)("Bill_Net_Amt")), Format_AmtWithPaise), Width - 25)
                    DocStr += vbNewLine + Media
                    Tot_Amt1 += Val(Dv_Head(i)("Bill_Net_Amt"))
                Next

                DocStr += vbNewLine + New String("-", Width)
                Media = LSet("Total", 25) + RSet(Format(Val(Tot_Amt1), Format_AmtWithPaise), Width - 25)
                DocStr += vbNewLine + Media
                DocStr += vbNewLine + New String("=", Width)
            End If
            '------------ AMOUNT REPORT

            '------------ QTY REPORT
            If Dv_Head.Count > 0 Then
                DocStr += vbNewLine
                DocStr += vbNewLine
                Media = "Quantities by Category"
                Media = Space(((Width - Len(Media)) / 2)) + Media
                DocStr += vbNewLine + Media

                DocStr += vbNewLine + New String("=", Width)

                Tot_Qty = 0
                For i = 0 To Dv_Head.Count - 1
                    Media = ""
                    Media = LSet(Mid(Dv_Head(i)("Maj_Name") & "", 1, 15), 15)
                    Media += RSet("%" & Format(Val(Dv_Head(i)("QtyContPerc") & ""), "#0.00"), 10)
                    ' Quantities reuse the amount format, so they print with the same decimal
                    ' places as money.
                    Media += RSet(Format(Val(Dv_Head(i)("Bill_Qty")), Format_AmtWithPaise), Width - 25)
                    DocStr += vbNewLine + Media
                    Tot_Qty += Val(Dv_Head(i)("Bill_Qty"))
                Next

                DocStr += vbNewLine + New String("-", Width)
                Media = LSet("Total", 25) + RSet(Format(Val(Tot_Qty), Format_AmtWithPaise), Width - 25)
                DocStr += vbNewLine + Media
                DocStr += vbNewLine + New String("=", Width)
            End If
            '------------ QTY REPORT

            With Dv_Dtl
                '------------ SALES REPORT
                .RowFilter = "Void = 0 and Compl = 0"
                ' Only rows that are neither voided nor complimentary count as sales, so the
                ' user-split void and complement rows are left out of these totals.
                If .Count > 0 Then
                    DocStr += vbNewLine
                    DocStr += vbNewLine
                    ' Header widths 21 + 7 + 12 line up with the row layout below.
                    Media = LSet("Product", 21) + RSet("Qty", 7) + RSet("Amount", Width - 28)
                    DocStr += vbNewLine + Media

                    DocStr += vbNewLine + New String("=", Width)

                    Tot_Qty = 0 : Tot_Amt = 0
                    For i = 0 To .Count - 1
                        Media = ""
                        Media = LSet(Mid(.Item(i)("Item_Short_Name") & "", 1, 21), 21)
                        ' Quantity has only 7 characters, so a formatted value longer than that is
                        ' cut by RSet.
                        Media += RSet(Format(Val(.Item(i)("Bill_Qty") & ""), "#0.00"), 7)
                        Media += RSet(Format(Val(.Item(i)("Bill_Net_Amt")), Format_AmtWithPaise), Width - 28)
                        DocStr += vbNewLine + Media

                        Tot_Qty += Val(.Item(i)("Bill_Qty"))
                        Tot_Amt += Val(.Item(i)("Bill_Net_Amt"))
                    Next

                    DocStr += vbNewLine + New String("-", Width)
                    Media = LSet("Total", 21) + _
                        RSet(Format(Val(Tot_Qty), Format_AmtWithPaise), 7) + _
                        RSet(Format(Val(Tot_Amt), Format_AmtWithPaise), Width - 28)
                    DocStr += vbNewLine + Media
                    DocStr += vbNewLine + New String("=", Width)
                End If
                '------------ SALES REPORT

                '------------ VOID REPORT
                .RowFilter = "Void <> 0"
                ' The view now holds only rows with a void value, and each has its own user
                ' because of the query grouping.
                If .Count > 0 Then
                    DocStr += vbNewLine
                    DocStr += vbNewLine
                    Media = "Void (" & .Count & ")"

                    DocStr += vbNewLine + Media

                    DocStr += vbNewLine + New String("=", Width)
                    Media = LSet("Product", 21) + " " + LSet("User", 6) + RSet("Amount", Width - 28)
                    DocStr += vbNewLine + Media

                    DocStr += vbNewLine + New String("=", Width)

                    Tot_Amt = 0
                    For i = 0 To .Count - 1
                        Media = ""
                        Media = LSet(Mid(.Item(i)("Item_Short_Name") & "", 1, 21), 21)
                        ' The user ID is cut to 6 characters and right-aligned after one
                        ' separating space, filling characters 22 to 28.
                        Media += " " & RSet(Mid(.Item(i)("User_Id") & "", 1, 6), 6)
                        Media += RSet(Format(Val(.Item(i)("Void")), Format_AmtWithPaise), Width - 28)
                        DocStr += vbNewLine + Media

                        Tot_Amt += Val(.Item(i)("Void"))
                    Next

                    DocStr += vbNewLine + New String("-", Width)
                    Media = LSet("Total", 25) + RSet(Format(Val(Tot_Amt), Format_AmtWithPaise), Width - 25)
                    DocStr += vbNewLine + Media

                    DocStr += vbNewLine + New String("=", Width)
                End If
                '------------ VOID REPORT

                '------------ COMPL. REPORT
                .RowFilter = "Compl <> 0"
                ' The filter is reset again so complimentary rows are listed separately from
                ' voids; a row with both values appears in both sections.
                If .Count > 0 Then
                    DocStr += vbNewLine
                    DocStr += vbNewLine
                    Media = "Complement (" & .Count & ")"

                    DocStr += vbNewLine + Media

                    DocStr += vbNewLine + New String("=", Width)
                    Media = LSet("Product", 21) + " " + LSet("User", 6) + RSet("Amount", Width - 28)
                    DocStr += vbNewLine + Media

                    DocStr += vbNewLine + New String("=", Width)

                    Tot_Amt = 0
                    For i = 0 To .Count - 1
                        Media = ""
                        Media = LSet(Mid(.Item(i)("Item_Short_Name") & "", 1, 21), 21)
                        Media += " " & RSet(Mid(.Item(i)("User_Id") & "", 1, 6), 6)
                        Media += RSet(Format(Val(.Item(i)("Compl")), Format_AmtWithPaise), Width - 28)
                        DocStr += vbNewLine + Media

                        Tot_Amt += Val(.Item(i)("Compl"))
                    Next

                    DocStr += vbNewLine + New String("-", Width)
                    Media = LSet("Total", 25) + RSet(Format(Val(Tot_Amt), Format_AmtWithPaise), Width - 25)
                    DocStr += vbNewLine + Media

                    DocStr += vbNewLine + New String("=", Width)
                End If
                '------------ COMPL. REPORT

            End With

            DocStr += vbNewLine
            Media = "*** Session Report ***"
            ' Same centering rule as the header: the 22-character footer gets 9 leading spaces.
            DocStr += vbNewLine + Space((Width - Media.Length) / 2) + Media

            FtrSkip = Session_Print_Ini.Bottom_Skip
            ' Like the header skip, this adds Bottom_Skip + 1 line breaks.
            For i = 0 To FtrSkip
                DocStr += vbNewLine
            Next

            ' The auto-cut text from the settings is appended last so the printer receives it
            ' after all content and feed lines.
            If Session_Print_Ini.Auto_Cut <> String.Empty Then DocStr += vbNewLine + Session_Print_Ini.Auto_Cut

            Path = MyAppPath & "\SesSettlement.txt"
            ' CreateText replaces any earlier SesSettlement.txt, so each run prints only the
            ' current report.
            MyFile = File.CreateText(Path)
            MyFile.WriteLine(DocStr)
            MyFile.Close()
            MyFile.Dispose()

            ' In preview mode the file is still written but nothing is sent.
            If Prop_Preview = False Then
                If Session_Print_Ini.RawPrint = True Then
                    ' The raw path sends the file's bytes straight to the named printer through
                    ' the RawPrint library.
                    DosPrint.SendFileToPrinter(pdg.PrinterSettings.PrinterName, Path)
                Else
                    ' Otherwise a batch file beside the application is started in a hidden window,
                    ' and the quotes protect paths containing spaces.
                    CmdPromopt_Process.StartInfo.FileName = Chr(34) & MyAppPath & "\SesSettlement.bat" & Chr(34)
                    CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    CmdPromopt_Process.Close()
                End If
            End If
        Catch ex As Exception
            ' Any failure while building, writing or sending the report is reported through the
            ' shared error dialog instead of being raised to the caller.
            ShowErrorMsg("Printing", "SessSettlement_ItemReport_DosPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        Finally
            pdg.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Only print job 1 is handled; other job IDs do nothing.
    ''' </summary>
    Public Sub Print_BarCode(ByVal NofCopies As Integer)

        If Prop_Print_Job_Id = 1 Then

            Dim PrintDocument As PrintDocument = BarCode_WinPrint_Job_01(NofCopies)

            ' Preview shows the document full-screen in the standard preview dialog, whose
            ' rendering raises the same PrintPage handler as a real print.
            If Prop_Preview = True Then
                Dim PrePrintDialog As New PrintPreviewDialog
                PrePrintDialog.Document = BarCode_WinPrint_Job_01(NofCopies)
                PrePrintDialog.WindowState = FormWindowState.Maximized
                PrePrintDialog.ShowDialog()
                PrePrintDialog.Dispose()
            Else
                PrintDocument.Print()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Applies barcode printer settings to a new PrintDocument and attaches the page handler; no
    ''' drawing happens until the document is printed or previewed.
    ''' </summary>
    Private Function BarCode_WinPrint_Job_01(ByVal NofCopies As Integer) As PrintDocument

        Dim printDoc As New PrintDocument()

        If Bar_Print_Ini.Printer_Name <> String.Empty Then printDoc.PrinterSettings.PrinterName = Bar_Print_Ini.Printer_Name

        Dim pageBounds As RectangleF = Printable_Area(printDoc)

        Dim memoryImage As New Bitmap(Convert.ToInt32(Math.Floor(pageBounds.Width)), Convert.ToInt32(Math.Floor(pageBounds.Height)))
        Dim g As Graphics = Graphics.FromImage(memoryImage)
        Dim sourceRectangle As New Rectangle(CInt(pageBounds.X), CInt(pageBounds.Y), CInt(pageBounds.Width), CInt(pageBounds.Height))
        Dim destinationRectangle As New Rectangle(CInt(pageBounds.X), CInt(pageBounds.Y), CInt(pageBounds.Width), CInt(pageBounds.Height))
        Dim pageSettings As New PageSettings()

        printDoc.DefaultPageSettings.Margins.Left = Bar_Print_Ini.Margin_left
        printDoc.DefaultPageSettings.Margins.Top = Bar_Print_Ini.Margin_Top
        printDoc.DefaultPageSettings.Margins.Right = Bar_Print_Ini.Margin_Right

        ' PaperSize, like the margins, is measured in hundredths of an inch, so label sizes come
        ' straight from the settings in those units.
        printDoc.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", Bar_Print_Ini.Document_Width, Bar_Print_Ini.Document_Height)

        ' StandardPrintController prints without the default progress dialog.
        printDoc.PrintController = New StandardPrintController

        printDoc.DefaultPageSettings.Landscape = Bar_Print_Ini.IsLandscape
        ' With the origin at the margins, the handler's coordinates start at the top-left margin
        ' instead of the paper corner.
        printDoc.OriginAtMargins = True
        ' Negative copy counts are raised to 0 before the conversion to Short that Copies
        ' requires.
        If NofCopies < 0 Then NofCopies = 0
        printDoc.PrinterSettings.Copies = CShort(NofCopies)

        g.Dispose()
        memoryImage.Dispose()
        AddHandler printDoc.PrintPage, AddressOf Print_PrintPage_BarCode_WinPrint_Job_01

        Return printDoc
    End Function
End Class
