' Builds a fixed-width text purchase acknowledgement from the shared views Dv_Dtl and Dv_Cust and
' the PurchaseAck_Print_Ini settings. It writes the text to PurcAckPrint.txt under MyappPath and,
' unless preview is on, sends it raw to the printer or runs a batch file. The second routine
' instead returns a PrintDocument with the configured printer and margins and with page and
' end-of-print handlers attached. Header fields come from the first detail row, so Dv_Dtl must
' hold at least one row.
Imports System.Drawing.Printing
Imports System.IO
Imports Bp_Panel
Partial Public Class Cls_Print

    ''' <summary>
    ''' Every line starts with vbCrLf and is padded to DocumentWidth columns. Any exception is
    ''' reported through ShowErrorMsg, and the file is then neither written nor printed.
    ''' </summary>
    Private Sub Purchase_Acknowledgement_DosPrint_Job_01()

        Dim myPd As New PrintDialog
        Dim PrintFilePath As String, PrintString As String
        Dim PurAck_Ref_No As String, PurAck_Inv_No As String, PurAck_Inv_Date As String, PurAck_Inv_Amt As String
        Dim Ln As Integer, Total_Amt As Double
        Try

            myPd.PrinterSettings = New System.Drawing.Printing.PrinterSettings
            If PurchaseAck_Print_Ini.Printer_Name <> String.Empty Then myPd.PrinterSettings.PrinterName = PurchaseAck_Print_Ini.Printer_Name
            myPd.AllowSelection = True

            Dim DocumentWidth As Integer = PurchaseAck_Print_Ini.Document_Width

            PrintString = ""

            If PurchaseAck_Print_Ini.Top_Skip > 0 Then
                ' The loop is inclusive, so Top_Skip 2 gives 3 blank lines. It is skipped entirely
                ' when Top_Skip is 0 or less.
                For Ln = 0 To PurchaseAck_Print_Ini.Top_Skip
                    PrintString = PrintString & vbCrLf
                Next
            End If


            ''================ Company Title
            If Trim(Prop_CompTitle) <> String.Empty Then
                ' The padding is a Double that Space rounds to an Integer. For example, width 40
                ' and a 15-character title give 20 - 7.5 = 12.5, which rounds to 12 spaces.
                PrintString = PrintString & vbCrLf & Space(DocumentWidth / 2 - Len(Prop_CompTitle) / 2) & Prop_CompTitle
            End If
            ''================ Company Name
            PrintString = PrintString & vbCrLf & Space(DocumentWidth / 2 - Len(Prop_CompName) / 2) & Prop_CompName

            ''================ Company Address line 1 with centre
            PrintString = PrintString & vbCrLf & Space(DocumentWidth / 2 - (IIf(Len(Prop_CompAddr1) > DocumentWidth, DocumentWidth, Len(Prop_CompAddr1))) / 2) & Prop_CompAddr1

            ''================ Company GST No and Phone No
            PrintString = PrintString & vbCrLf & "GSTin : " & Prop_CompTin & RSet(" Ph " & Prop_CompPhone, DocumentWidth - Len("GSTin : " & Prop_CompTin))

            PrintString = PrintString & vbCrLf

            ''================ Document Title
            PrintString = PrintString & vbCrLf & Space(DocumentWidth / 2 - Len("ACKNOWLEDGEMENT") / 2) & "ACKNOWLEDGEMENT"

            If Prop_Duplicate Then
                PrintString = PrintString & vbCrLf
                PrintString = PrintString & vbCrLf & Space(DocumentWidth / 2 - Len("DUPLICATE") / 2) & "DUPLICATE"
                PrintString = PrintString & vbCrLf
            End If
            ' Row 0 also supplies the date and time, so an empty Dv_Dtl raises an exception that
            ' the Catch handles.
            PurAck_Ref_No = Trim(Dv_Dtl(0).Item("PurAck_Ref_No").ToString)
            ''================ Bill No, Bill Date, Time
            PrintString = PrintString & vbCrLf & "DATE : " & Format(Dv_Dtl(0).Item("PurAck_Date"), "dd/MM/yyyy")
            ' "NO.  : " is 7 characters and "TIME : HH:mm:ss" is 15, hence the 22. With width 40
            ' and a 6-character reference, 12 spaces are added and the time ends exactly at column
            ' 40.
            PrintString = PrintString & vbCrLf & "NO.  : " & Trim(PurAck_Ref_No) & New String(" ", DocumentWidth - 22 - Len(PurAck_Ref_No)) _
                                & "TIME : " & Format(Dv_Dtl(0).Item("Ts"), "HH:mm:ss")

            ''================ Line 3rd

            PrintString = PrintString & vbCrLf & New String("=", DocumentWidth)


            ''================= Customer Details

            If Dv_Cust.Count > 0 Then

                ' Each field prints only when non-empty. Mid trims it to width - 7 so that it fits
                ' after the 7-character label. DataRow column lookup ignores case, so "Dist_ID"
                ' and "Dist_Id" find the same column.
                If Dv_Cust(0)("Dist_ID").ToString <> String.Empty Then PrintString = PrintString & vbCrLf & "ID   : " & Mid(Dv_Cust(0)("Dist_Id").ToString, 1, DocumentWidth - 7)
                If Dv_Cust(0)("Dist_Name").ToString <> String.Empty Then PrintString = PrintString & vbCrLf & "Name : " & Mid(Dv_Cust(0)("Dist_Name").ToString, 1, DocumentWidth - 7)
                If Dv_Cust(0)("Dist_Address_1").ToString <> String.Empty Then PrintString = PrintString & vbCrLf & "Addr : " & Mid(Dv_Cust(0)("Dist_Address_1").ToString, 1, DocumentWidth - 7)
                If Dv_Cust(0)("Dist_Address_2").ToString <> String.Empty Then PrintString = PrintString & vbCrLf & "     : " & Mid(Dv_Cust(0)("Dist_Address_2").ToString, 1, DocumentWidth - 7)
                If Dv_Cust(0)("Dist_Place").ToString <> String.Empty Then PrintString = PrintString & vbCrLf & "Place: " & Mid(Dv_Cust(0)("Dist_Place").ToString, 1, DocumentWidth - 7)
                If Dv_Cust(0)("Dist_City").ToString <> String.Empty Then PrintString = PrintString & vbCrLf & "City : " & Mid(Dv_Cust(0)("Dist_City").ToString, 1, DocumentWidth - 7)

            End If
            PrintString = PrintString & vbCrLf & New String("=", DocumentWidth)


            ' The header uses the same column widths as the detail rows: 11 for date,
            ' DocumentWidth - 21 for invoice number, and 10 for amount.
            PrintString = PrintString & vbCrLf & "Inv Date   " & LSet("Inv No", DocumentWidth - 21) & "Inv Amount"

            PrintString = PrintString & vbCrLf & New String("=", DocumentWidth)
            Total_Amt = 0
            For Ln = 0 To (Dv_Dtl.Count - 1)
                ' Rows whose amount is zero or not numeric, where Val returns 0, are neither
                ' printed nor totalled.
                If Val(Dv_Dtl(Ln).Item("PurAck_Inv_Amt").ToString) = 0 Then Continue For
                PurAck_Inv_No = Trim(Dv_Dtl(Ln).Item("PurAck_Inv_No").ToString)
                PurAck_Inv_Date = Format(Dv_Dtl(Ln).Item("PurAck_Inv_Date"), "dd/MM/yyyy")
                PurAck_Inv_Amt = Format(Val(Dv_Dtl(Ln).Item("PurAck_Inv_Amt").ToString), Format_AmtWithPaise)
                ' The total adds the formatted text back through Val, so it sums the amounts as
                ' displayed.
                Total_Amt = Total_Amt + Val(PurAck_Inv_Amt)
                ' LSet pads or truncates to an exact width and RSet right-aligns the amount. With
                ' width 40 the row is 11 + 19 + 10 = 40 characters.
                PrintString = PrintString & vbCrLf & LSet(PurAck_Inv_Date, 11) & LSet(PurAck_Inv_No, DocumentWidth - 21) & RSet(PurAck_Inv_Amt, 10)
            Next

            PrintString = PrintString & vbCrLf & New String("_", DocumentWidth)

            ' Eleven spaces fill the date column, so "Total :" ends just before the amount column.
            PrintString = PrintString & vbCrLf & Space(11) & RSet("Total :", DocumentWidth - 21) & RSet(Format(Val(Total_Amt), Format_AmtWithPaise), 10)

            PrintString = PrintString & vbCrLf & New String("_", DocumentWidth)


            ' These blank lines leave room for a signature above the caption.
            PrintString = PrintString & vbCrLf
            PrintString = PrintString & vbCrLf
            PrintString = PrintString & vbCrLf
            PrintString = PrintString & vbCrLf
            PrintString = PrintString & vbCrLf & "Authorised signatory"

            PrintString = PrintString & vbCrLf & New String("=", DocumentWidth)

            ' Unlike the top loop, this one is not guarded, so a Bottom_Skip of 0 still adds one
            ' line.
            For Ln = 0 To PurchaseAck_Print_Ini.Bottom_Skip
                PrintString = PrintString & vbCrLf
            Next


            ' When set, the Auto_Cut text is appended verbatim as the last line.
            If PurchaseAck_Print_Ini.Auto_Cut <> String.Empty Then PrintString = PrintString & vbCrLf & PurchaseAck_Print_Ini.Auto_Cut


            ''================ Create Previewfile

            PrintFilePath = MyappPath & "\" & "PurcAckPrint.txt"
            ' CreateText overwrites the previous file. The file is written even in preview mode,
            ' where nothing is sent to a printer.
            Dim PrintFile As StreamWriter = File.CreateText(PrintFilePath)
            PrintFile.WriteLine(PrintString)
            PrintFile.Close()
            PrintFile.Dispose()

            If Prop_Preview = False Then

                ' The raw path uses the dialog's printer name: the configured name, or the default
                ' printer when none is configured.
                If PurchaseAck_Print_Ini.RawPrint Then
                    DosPrint.SendFileToPrinter(myPd.PrinterSettings.PrinterName, PrintFilePath)
                Else

                    ' The quotes keep an application path containing spaces intact.
                    CmdPromopt_Process.StartInfo.FileName = """" & MyappPath & "\PurcAckPrint.bat" & """"
                    CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    ' Close releases the process handle without waiting for the batch file to
                    ' finish.
                    CmdPromopt_Process.Close()

                End If

            End If

        Catch ex As Exception
            ShowErrorMsg("Printing", "Purchase_Acknowledgement_DosPrint_Job_01", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
            ' The dialog is disposed on both the success and the error path.
            myPd.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Only the document is prepared here. The page content is drawn by the attached PrintPage
    ''' handler when the caller prints.
    ''' </summary>
    Private Function Purchase_Acknowledgement_WinPrint_Job_01() As PrintDocument


        Dim MyPrintDocument As New PrintDocument

        If PurchaseAck_Print_Ini.Printer_Name <> String.Empty Then MyPrintDocument.PrinterSettings.PrinterName = PurchaseAck_Print_Ini.Printer_Name

        ' The printable area is read after the printer name is set, so it reflects the chosen
        ' printer.
        Dim A = Printable_Area(MyPrintDocument)
        Dim B As New Bitmap(Convert.ToInt32(Math.Floor(A.Width)), Convert.ToInt32(Math.Floor(A.Height)))
        Dim C As Graphics = Graphics.FromImage(B)
        Dim RectF As New Rectangle(A.X, A.Y, A.Width, A.Height)
        Dim X As New Rectangle(A.X, A.Y, A.Width, A.Height)
        Dim PrintPaperSize As New PageSettings


        ''================ Paper Size Settings
        MyPrintDocument.DefaultPageSettings.Margins.Left = PurchaseAck_Print_Ini.Margin_left
        ' Only the left, top and right margins are configured; the bottom margin keeps its
        ' default.
        MyPrintDocument.DefaultPageSettings.Margins.Top = PurchaseAck_Print_Ini.Margin_Top
        MyPrintDocument.DefaultPageSettings.Margins.Right = PurchaseAck_Print_Ini.Margin_Right


        ' StandardPrintController prints without the progress dialog that the default controller
        ' shows.
        MyPrintDocument.PrintController = New Printing.StandardPrintController

        ''================ Settings for Graphics 
        MyPrintDocument.OriginAtMargins = True


        C.Dispose()
        B.Dispose()
        ' A new document is created on each call, so each returned document carries exactly one
        ' PrintPage handler and one EndPrint handler.
        AddHandler MyPrintDocument.PrintPage, AddressOf Print_PrintPage_Purchase_Acknowledgement_WinPrint_Job_01
        AddHandler MyPrintDocument.EndPrint, AddressOf Save_PrintPage_Sales

        Return MyPrintDocument


    End Function
End Class
