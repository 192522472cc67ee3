' Builds a payment voucher from the database and prints it, either as fixed-width text for a
' character printer or as a graphics PrintDocument. Print_Payment first loads head, detail,
' tender-payment, tender-master, adjusted-purchase, distributor and transaction-reference views
' into shared class fields, and the layout routines then read only those fields. Each loader
' removes and refills a named table in the shared Con_DataSet, and the payment and distributor
' loaders read the first head row, so the head view must be loaded first. After printing, the
' named tables are removed and the views disposed.
Imports Bp_Panel.Cls_GridView
Imports System.Drawing.Printing
Imports System.IO
Imports System.Data.SqlClient
Imports Bp_Panel
Partial Public Class Cls_Print

#Region "Payment Print"

    Public Sub Print_Payment()

        Dv_Head = Get_Payment_Print_Head_Dv()
        Dv_Dtl = Get_Payment_Print_Dtl_Dv()
        Dv_Paym = Get_Payment_Print_paym_Dv()
        Dv_Tender = Get_Tender_Master_Print_Dv()
        Dv_AdjustTranDtl = Get_Payment_Print_TranDtl_Dv()
        ' Dv_Head.Item(0) assumes the voucher was found; with no head row this indexing throws
        ' before anything is printed.
        Dv_Cust = Get_Dist_Master_Print_Dv(Val(Dv_Head.Item(0)("Out_Dist_Code").ToString))
        Dv_TranRefMast = Get_TranRef_Master_Print_Dv()
        ' In text mode both branches run the same layout, so every job id gives the job-01 text
        ' output.
        If Prop_DosMode_Print Then
            If Prop_Print_Job_Id = PrintJob.Payment_Job_01 Then
                Payment_DosPrint_Job_01()
            Else
                Payment_DosPrint_Job_01()
            End If
        Else
            If Prop_Print_Job_Id = PrintJob.Payment_Job_01 Then
                ' When previewing, the dialog gets a second, freshly built document;
                ' PrintDocument_1 is sent to the printer only when Prop_Preview is False.
                Dim PrintDocument_1 As PrintDocument = Payment_WinPrint_Job_01()
                If Prop_Preview = False Then
                    PrintDocument_1.Print()
                Else
                    Dim _PrintPreviewDialog As New PrintPreviewDialog
                    _PrintPreviewDialog.Document = Payment_WinPrint_Job_01()
                    _PrintPreviewDialog.WindowState = FormWindowState.Maximized
                    _PrintPreviewDialog.ShowDialog()
                    _PrintPreviewDialog.Dispose()
                End If
            ElseIf Prop_Print_Job_Id = PrintJob.Payment_Job_02 Then
                Dim PrintDocument_1 As PrintDocument = Payment_WinPrint_Job_02()
                If Prop_Preview = False Then
                    PrintDocument_1.Print()
                Else
                    Dim _PrintPreviewDialog As New PrintPreviewDialog
                    _PrintPreviewDialog.Document = Payment_WinPrint_Job_02()
                    _PrintPreviewDialog.WindowState = FormWindowState.Maximized
                    _PrintPreviewDialog.ShowDialog()
                    _PrintPreviewDialog.Dispose()
                End If
            Else
                ' A job id that is neither 01 nor 02 falls back to the job-01 graphics layout.
                Dim PrintDocument_1 As PrintDocument = Payment_WinPrint_Job_01()
                If Prop_Preview = False Then
                    PrintDocument_1.Print()
                Else
                    Dim _PrintPreviewDialog As New PrintPreviewDialog
                    _PrintPreviewDialog.Document = Payment_WinPrint_Job_01()
                    _PrintPreviewDialog.WindowState = FormWindowState.Maximized
                    _PrintPreviewDialog.ShowDialog()
                    _PrintPreviewDialog.Dispose()
                End If
            End If
        End If

        ' These names match the ones the loaders fill, so the shared DataSet does not keep this
        ' voucher's rows after printing.
        Con.Remove_DataTable("Payment_Print_Head")
        Con.Remove_DataTable("Payment_Print_Dtl")
        Con.Remove_DataTable("Payment_Print_Paym")
        Con.Remove_DataTable("MastTender_Print")
        Con.Remove_DataTable("Payment_Print_TranDtl")
        Con.Remove_DataTable("MastDist_Print")

        Dv_Head.Dispose()
        Dv_Dtl.Dispose()
        Dv_Tender.Dispose()
        Dv_Paym.Dispose()
        Dv_AdjustTranDtl.Dispose()
        Dv_Cust.Dispose()

    End Sub
    Private Function Get_Payment_Print_Head_Dv() As DataView

        SqlQuery = "Select * from out_distributor with (nolock) "
        ' Val turns the reference into a number, so a non-numeric reference queries Out_No = 0;
        ' only transaction types 10 and 32 are accepted. The nolock hint reads without shared
        ' locks and can see uncommitted rows.
        SqlQuery = SqlQuery + " where Out_No = " & Val(Prop_Print_RefNo) & " and (Out_Tran_Type = 10 or Out_Tran_Type = 32)"
        Con.Remove_DataTable("Payment_Print_Head")
        Con.Fill_DataSet(SqlQuery, "Payment_Print_Head")
        Dim _Dataview As New DataView(Con_DataSet.Tables("Payment_Print_Head"), "", "", DataViewRowState.CurrentRows)
        Return _Dataview

    End Function
    Private Function Get_Payment_Print_Dtl_Dv() As DataView

        SqlQuery = " Select * from out_distributor_dtl with (nolock)"
        ' Detail rows are keyed by Out_Tran_No, the same number the head is found by, with the
        ' same two transaction types.
        SqlQuery = SqlQuery + " where Out_Tran_No = " & Val(Prop_Print_RefNo) & " and (Out_Tran_Type = 10 or Out_Tran_Type = 32)"
        Con.Remove_DataTable("Payment_Print_Dtl")
        Con.Fill_DataSet(SqlQuery, "Payment_Print_Dtl")
        Dim _Dataview As New DataView(Con_DataSet.Tables("Payment_Print_Dtl"), "", "", DataViewRowState.CurrentRows)
        Return _Dataview

    End Function
    Private Function Get_Payment_Print_paym_Dv() As DataView

        ' Paym_Date is converted to datetime so the cheque and UTR lines can format it as
        ' dd/MM/yyyy.
        SqlQuery = "select convert(datetime,Bill_Paym_Ref_Date) As Paym_Date, * from Tran_Paym_Dtl"
        ' The payment number comes from the first head row, which is why the head view must be
        ' loaded before this one.
        SqlQuery = SqlQuery + " where Bill_Paym_No = " & Val(Val(Dv_Head(0)("Out_Paym_Ref_No").ToString))
        Con.Remove_DataTable("Payment_Print_Paym")
        Con.Fill_DataSet(SqlQuery, "Payment_Print_Paym")
        ' Sorting by Bill_Paym_TenderType makes tender lines print grouped by type.
        Dim _Dataview As New DataView(Con_DataSet.Tables("Payment_Print_Paym"), "", "Bill_Paym_TenderType", DataViewRowState.CurrentRows)
        Return _Dataview

    End Function
    Private Function Get_Payment_Print_TranDtl_Dv() As DataView
        Con.Remove_DataTable("Payment_Print_TranDtl")
        ' Joins purchase heads to this voucher's detail rows of reference type 1 or 2, renaming
        ' columns to Tran_Type, No, Ref_No and Date, which the text layout filters and reads by
        ' those names.
        SqlQuery = " select Out_Ref_Type as Tran_Type, Purc_no as No, Purc_Inv_no as Ref_No, Purc_Inv_Dt as Date,Purc_Inv_Amt as Inv_Amt, ctr_code from tran_purc_head"
        SqlQuery += " inner join ("
        SqlQuery += " Select Out_Ref_Type, Out_Ref_No from out_distributor_dtl"
        SqlQuery = SqlQuery + " where Out_Tran_No = " & Val(Prop_Print_RefNo) & " and (Out_Ref_Type = 1 or Out_Ref_Type = 2)"
        SqlQuery += " ) out on Out_Ref_No = Purc_no"

        Con.Fill_DataSet(SqlQuery, "Payment_Print_TranDtl")
        Dim _Dataview As New DataView(Con_DataSet.Tables("Payment_Print_TranDtl"), "", "", DataViewRowState.CurrentRows)
        Return _Dataview
    End Function
    Private Sub Payment_DosPrint_Job_01()
        Dim _Print_Dialog As New PrintDialog
        Try
            Dim Fso As StreamWriter
            Dim PayRefNo As String
            Dim PayTransDate As String
            Dim Payment As String
            Dim index As Integer
            Dim Tran_Type As Long
            ' Amounts are multiplied by -1 before formatting, so a stored -500 prints as a
            ' positive 500 and a positive value prints negative.
            Dim Sign As Integer = -1
            Dim Ref_No As String
            Dim lpPrintString As String
            Dim WkAmount As String
            Dim cl As Integer
            Dim N_Count As Integer


            ' Fresh settings point at the default printer unless the ini names one; the dialog is
            ' never shown and only carries the printer name to the raw-print call.
            _Print_Dialog.PrinterSettings = New System.Drawing.Printing.PrinterSettings()
            '==============================================================================
            If Payment_Print_Ini.Printer_Name <> String.Empty Then
                _Print_Dialog.PrinterSettings.PrinterName = Payment_Print_Ini.Printer_Name
            End If

            _Print_Dialog.AllowSelection = True

            ' cl, set just below, is the line width in characters; every centring and padding
            ' calculation depends on it.
            lpPrintString = ""
            '============================================================================== PINTING HEADER 
            cl = 40


            '==================================================================================================HEADER
            lpPrintString = ""

            ' The loop runs from 0 to Top_Skip inclusive, so Top_Skip = 2 adds three blank lines.
            If Payment_Print_Ini.Top_Skip > 0 Then
                For f As Integer = 0 To Payment_Print_Ini.Top_Skip
                    lpPrintString += vbCrLf
                Next
            End If

            If Trim(Prop_CompTitle) <> String.Empty Then
                ' Centring pads with cl/2 minus half the text length; a 10-character title gets 20
                ' - 5 = 15 spaces. A title longer than 40 characters gives a negative count, which
                ' Space rejects, sending control to the Catch.
                lpPrintString += vbCrLf & Space((cl / 2) - (Len(Prop_CompTitle) / 2)) & Prop_CompTitle
            End If
            lpPrintString = lpPrintString + vbCrLf & Space((cl / 2) - (Len(Prop_CompName) / 2)) & Prop_CompName
            ' The address length is capped at cl for centring, so an address over 40 characters
            ' starts at column 0 instead of failing.
            lpPrintString = lpPrintString + vbCrLf & Space((cl / 2) - ((IIf(Len(Prop_CompAddr1) > cl, cl, Len(Prop_CompAddr1))) / 2)) & Prop_CompAddr1
            ' RSet pads the phone part to the width left after the GSTin text, so it ends at
            ' column 40.
            lpPrintString = lpPrintString + vbCrLf & "GSTin : " & Prop_CompTin & RSet(" Ph " & Prop_CompPhone, cl - Len("GSTin : " & Prop_CompTin))
            ' Find searches on the view's sort key; a type that is not found gives -1, and the
            ' next line's indexing then throws into the Catch.
            index = Dv_TranRefMast.Find(Val(Dv_Head.Item(0)("Out_Tran_Type")))
            lpPrintString += vbCrLf
            lpPrintString = lpPrintString & vbCrLf & Space((cl / 2) - (Len(Dv_TranRefMast(index)("Tran_Ref_Desc")) / 2)) & Dv_TranRefMast(index)("Tran_Ref_Desc")
            If Prop_Duplicate Then
                lpPrintString += vbCrLf
                lpPrintString = lpPrintString + vbCrLf & Space((cl / 2) - (Len("DUPLICATE") / 2)) & "DUPLICATE"
                lpPrintString += vbCrLf
            End If


            '==================================================================================================ITEM_HEADER
            PayRefNo = Trim(Dv_Head.Item(0)("Out_Ref_No").ToString) + "/" + Trim(Dv_Head.Item(0)("Ctr_Code").ToString)
            ' The total is formatted once here and printed in the footer.
            Payment = Format(Val(Dv_Head.Item(0)("Out_Amt").ToString) * Sign, Format_AmtWithPaise)
            lpPrintString = lpPrintString & vbCrLf & "DATE : " & Format(Dv_Head.Item(0)("Out_Date"), "dd/MM/yyyy")
            ' "NO.  : " is 7 characters and the reference is padded to 13, so TIME always starts
            ' at column 20; a reference over 13 characters makes the count negative and New String
            ' throws.
            lpPrintString = lpPrintString & vbCrLf & "NO.  : " & Trim(PayRefNo) & New String(Chr(32), 13 - Len(PayRefNo)) & "TIME : " & Format(Dv_Head.Item(0)("Ts"), "HH:mm:ss")
            If Dv_Cust.Count > 0 Then
                lpPrintString += vbCrLf
                If Dv_Cust(0)("Dist_ID").ToString <> String.Empty Then
                    ' Mid keeps at most 33 characters so the 7-character label plus the value fits
                    ' the 40-column line.
                    lpPrintString = lpPrintString & vbCrLf & "ID   : " & Mid(Dv_Cust(0)("Dist_Id").ToString, 1, cl - 7)
                End If
                If Dv_Cust(0)("Dist_Name").ToString <> String.Empty Then
                    lpPrintString = lpPrintString & vbCrLf & "Name : " & Mid(Dv_Cust(0)("Dist_Name").ToString, 1, cl - 7)
                End If
            End If


            '==================================================================================================ITEM_DETAIL_10_Items
            lpPrintString += vbCrLf & "========================================"
            ' The heading lines up with the row widths below: 11 for the date, 19 for the
            ' reference and 10 for the amount.
            lpPrintString += vbCrLf & "Bill Date  Ref_No                 Amount"
            lpPrintString += vbCrLf & "========================================"

            For N_Count = 0 To Dv_Dtl.Count - 1
                ' Detail rows with a zero amount print nothing.
                If Val(Dv_Dtl(N_Count)("Out_Ref_Amt").ToString) = 0 Then Continue For
                Tran_Type = Val(Dv_Dtl(N_Count)("Out_Ref_Type").ToString)
                PayRefNo = Val(Dv_Dtl(N_Count)("Out_Ref_No").ToString)
                WkAmount = Format(Val(Dv_Dtl(N_Count)("Out_Ref_Amt").ToString) * Sign, Format_AmtWithPaise)

                Ref_No = ""
                PayTransDate = ""
                ' The filter picks the purchase row matching this detail row's type and number;
                ' only the first match is used, and with none the date and reference stay blank.
                Dv_AdjustTranDtl.RowFilter = "Tran_Type = " & Tran_Type & " and No = " & PayRefNo
                If Dv_AdjustTranDtl.Count > 0 Then
                    Ref_No = Trim(Dv_AdjustTranDtl(0)("Ref_No").ToString)
                    PayTransDate = Format(Dv_AdjustTranDtl(0)("Date"), "dd/MM/yyyy")
                End If

                ' 11 + (40 - 21) + 10 = 40 characters; LSet and RSet pad or truncate to those
                ' widths.
                lpPrintString = lpPrintString & vbCrLf & LSet(PayTransDate, 11) & LSet(Ref_No, cl - 21) & RSet(WkAmount, 10)

            Next N_Count


            '==================================================================================================FOOTER
            lpPrintString = lpPrintString & vbCrLf & New String(Chr(61), cl)

            ' RSet right-aligns the total in the 40-column line and truncates if it is longer.
            lpPrintString = lpPrintString & vbCrLf & RSet("Total Amount - " & RSet(Payment, 12), cl)


            '==================================================================================================FOOTER
            lpPrintString = lpPrintString & vbCrLf & "" & Chr(27) & "!" & Chr(43) & "Payment" & Chr(27) & "!" & Chr(1)
            ' Each tender line is wrapped in an ESC ! print-mode switch and ends with ESC ! Chr(1)
            ' to restore the mode the rest of the slip uses.
            For N_Count = 0 To Dv_Paym.Count - 1

                ' A tender code missing from Dv_Tender gives -1 here, which prints the amount
                ' with a blank tender name.
                index = Dv_Tender.Find(Dv_Paym(N_Count)("Bill_Paym_TenderCode").ToString)
                ' The tender print name is padded or cut to 6 characters so the colons line up.
                lpPrintString = lpPrintString & vbCrLf & "" & Chr(27) & "!" & Chr(39) & LSet(If(index >= 0, Dv_Tender(index)("Print_Name"), ""), 6) & " :" & Trim(Format(Val(Dv_Paym(N_Count)("Bill_Paym_Amount").ToString), Format_AmtWithPaise)) & Chr(27) & "!" & Chr(1)

                ' Extra reference lines print only when a reference number exists and the tender
                ' was found; type 2 prints cheque labels, 11 or 12 UTR labels, 14 generic ones,
                ' and any other type prints none.
                If Dv_Paym(N_Count)("Bill_Paym_Ref_Number").ToString <> "" And index >= 0 Then
                    If Val(Dv_Tender(index)("TenderType") & "") = 2 Then
                        lpPrintString = lpPrintString & vbCrLf & "" & Chr(27) & "!" & Chr(39) & "Cheque No  : " & Dv_Paym(N_Count)("Bill_Paym_Ref_Number").ToString & Chr(27) & "!" & Chr(1)
                        lpPrintString = lpPrintString & vbCrLf & "" & Chr(27) & "!" & Chr(39) & "Cheque Date  : " & Format(Dv_Paym(N_Count)("Paym_Date"), "dd/MM/yyyy") & Chr(27) & "!" & Chr(1)
                    ElseIf Val(Dv_Tender(index)("TenderType") & "") = 11 Or Val(Dv_Tender(index)("TenderType") & "") = 12 Then
                        lpPrintString = lpPrintString & vbCrLf & "" & Chr(27) & "!" & Chr(39) & "UTR No  : " & Dv_Paym(N_Count)("Bill_Paym_Ref_Number").ToString & Chr(27) & "!" & Chr(1)
                        lpPrintString = lpPrintString & vbCrLf & "" & Chr(27) & "!" & Chr(39) & "Ref Date  : " & Format(Dv_Paym(N_Count)("Paym_Date"), "dd/MM/yyyy") & Chr(27) & "!" & Chr(1)
                    ElseIf Val(Dv_Tender(index)("TenderType") & "") = 14 Then
                        lpPrintString = lpPrintString & vbCrLf & "" & Chr(27) & "!" & Chr(39) & "Ref No  : " & Dv_Paym(N_Count)("Bill_Paym_Ref_Number").ToString & Chr(27) & "!" & Chr(1)
                        lpPrintString = lpPrintString & vbCrLf & "" & Chr(27) & "!" & Chr(39) & "Ref Date  : " & Format(Dv_Paym(N_Count)("Paym_Date"), "dd/MM/yyyy") & Chr(27) & "!" & Chr(1)
                    End If
                End If
            Next N_Count
            lpPrintString += vbCrLf
            ' Appending "" turns a DBNull note into an empty string, so no Note line is printed.
            If (Dv_Head(0)("Out_paym_reF_name") & "") <> "" Then
                lpPrintString = lpPrintString & vbCrLf & "Note:" & Dv_Head(0)("out_Paym_ref_Name") & ""
            End If


            lpPrintString += vbCrLf
            lpPrintString += vbCrLf
            lpPrintString += vbCrLf
            lpPrintString = lpPrintString & vbCrLf & LSet("Paid By", 12) & RSet("Authorised signatory", cl - 12)
            ' Unlike the top skip this loop is not guarded, so at least one blank line is added
            ' even when Bottom_Skip is 0.
            For f As Integer = 0 To Payment_Print_Ini.Bottom_Skip
                lpPrintString += vbCrLf
            Next

            ' The auto-cut string from the ini is appended as it stands as the last line.
            If Payment_Print_Ini.Auto_Cut <> String.Empty Then
                lpPrintString += vbCrLf & Payment_Print_Ini.Auto_Cut
            End If

            ' File.CreateText overwrites the file on every print, so it always holds only the
            ' latest voucher.
            Dim FsoFileName As String = MyappPath + "\PaymPrint.txt"
            Fso = File.CreateText(FsoFileName)
            Fso.WriteLine(lpPrintString)
            Fso.Close()
            Fso.Dispose()

            ' In preview the file is written but not sent. RawPrint sends the file to the chosen
            ' printer; otherwise PaymPrint.bat in the application folder is run hidden, and Close
            ' releases the process handle without waiting for it.
            If Prop_Preview = False Then
                If Payment_Print_Ini.RawPrint Then
                    DosPrint.SendFileToPrinter(_Print_Dialog.PrinterSettings.PrinterName, FsoFileName)
                Else
                    CmdPromopt_Process.StartInfo.FileName = """" & MyappPath & "\PaymPrint.bat" & """"
                    CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    CmdPromopt_Process.Close()
                End If
            End If

        Catch ex As Exception
            ' Any failure in building or sending the text is reported here and not rethrown, so
            ' Print_Payment still removes its tables.
            ShowErrorMsg("Printing", "Payment_DosPrint_Job_01", ex)
        Finally
            _Print_Dialog.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Builds a configured PrintDocument whose PrintPage handler draws the voucher; for roll paper
    ''' the handler is run once beforehand to size the page.
    ''' </summary>
    Private Function Payment_WinPrint_Job_01() As PrintDocument

        Dim _Print_Document As New PrintDocument
        If Payment_Print_Ini.Printer_Name <> String.Empty Then
            _Print_Document.PrinterSettings.PrinterName = Payment_Print_Ini.Printer_Name
        End If

        Dim _Print_Area As RectangleF = Printable_Area(_Print_Document)
        ' An off-screen bitmap the size of the printable area gives the dry run a Graphics surface
        ' without touching the printer.
        Dim _Bitmap As New Bitmap(Convert.ToInt32(Math.Floor(_Print_Area.Width)), Convert.ToInt32(Math.Floor(_Print_Area.Height)))
        Dim _Graphics As Graphics = Graphics.FromImage(_Bitmap)
        Dim _PrintPageEventArgs As New PrintPageEventArgs(_Graphics, New Rectangle(CInt(_Print_Area.X), CInt(_Print_Area.Y), CInt(_Print_Area.Width), CInt(_Print_Area.Height)), New Rectangle(CInt(_Print_Area.X), CInt(_Print_Area.Y), CInt(_Print_Area.Width), CInt(_Print_Area.Height)), New PageSettings)

        _Print_Document.DefaultPageSettings.Margins.Left = Payment_Print_Ini.Margin_left
        _Print_Document.DefaultPageSettings.Margins.Top = Payment_Print_Ini.Margin_Top
        _Print_Document.DefaultPageSettings.Margins.Right = Payment_Print_Ini.Margin_Right
        ' StandardPrintController prints without the progress dialog that the default controller
        ' shows.
        _Print_Document.PrintController = New StandardPrintController()
        ' With OriginAtMargins, drawing coordinates start at the margin set above instead of the
        ' page edge.
        _Print_Document.OriginAtMargins = True
        ' Half the paper height minus the top margin, in hundredths of an inch; an 1100-high page
        ' with a 50 top margin gives 550 - 50 = 500.
        PaperSize_Height = CInt(((_Print_Document.DefaultPageSettings.PaperSize.Height) * 0.5) - (_Print_Document.DefaultPageSettings.Margins.Top))

        If Payment_Print_Ini.RollSheet Then
            ' The roll paper length is PC_Height as it stands right after this dry run of the page
            ' handler, so the page is as tall as the drawn content.
            Print_PrintPage_Payment_WinPrint_Job_01(_Print_Document, _PrintPageEventArgs)
            _Print_Document.DefaultPageSettings.PaperSize = New Drawing.Printing.PaperSize("Custom Paper Size", _Print_Document.DefaultPageSettings.PaperSize.Width, CInt(PC_Height))
        End If

        ' The bitmap surface is only needed for the dry run; the handler is attached afterwards so
        ' the real print draws the page again on the printer's Graphics.
        _Graphics.Dispose()
        _Bitmap.Dispose()
        AddHandler _Print_Document.PrintPage, AddressOf Print_PrintPage_Payment_WinPrint_Job_01
        Return _Print_Document
    End Function
#End Region

End Class
