' Builds plain-text receipts for a customer due payment and for a chit instalment, laid out for a
' 40-column printer, and sends them out. Each public entry point first loads its rows into
' DataViews held in shared class fields such as Dv_Head, Dv_Dtl, Dv_Paym and Dv_Cust. The head row
' loads first because the later queries take their keys from it. A DosPrint job then reads its
' data from those fields and joins header, customer block, detail lines, payments and footer into
' one string. It writes that string to a text file under MyappPath and, unless Prop_Preview is
' set, either sends the file raw to the configured printer or runs a batch file of the same base
' name.
Imports System.Drawing.Printing
Imports System.IO
Partial Public Class Cls_Print

    ''' <summary>
    ''' A due receipt (Due_Customer type 11, or another book's type): its rows, tender lines, the bills it
    ''' pays, the customer and the customer's due still pending, printed by Due_Receipt_DosPrint_Job_01.
    ''' </summary>
    Public Sub Print_Due_Receipt()
        ' Shared loader for the queries below. It drops any earlier table of the same name before
        ' filling, so rows of a previous receipt are not appended to this one. Values are bound to
        ' @P0, @P1 in array order.
        Dim View = Function(Table As String, Query As String, Values As Object())
                       Con.Remove_DataTable(Table)
                       Con.Fill_DataSet_Params(Query, Table, Values)
                       Return New DataView(Con_DataSet.Tables(Table))
                   End Function
        ' Val returns 0 for a non-numeric reference, so a bad Prop_Print_RefNo looks up receipt 0
        ' rather than raising here.
        Dim No As Long = CLng(Val(Prop_Print_RefNo))
        ' A sale's due (type 3 or 4) may hold the same number as the receipt.
        Dv_Head = View("DueRecpt_Print_Head", "Select * from Due_Customer with (nolock) where Due_No = @P0 and Due_Tran_Type not in (3, 4)", {No})
        ' The detail, payment, customer and pending-due lookups all key off row 0 of the head, so
        ' the head must load first. With no head row, Dv_Head(0) throws, and with no Try in this
        ' method the exception reaches the caller. Appending "" before Val turns a DBNull column
        ' into 0.
        Dv_Dtl = View("DueRecpt_Print_Dtl", "Select * from Due_Customer_Dtl with (nolock) where Due_Tran_No = @P0 and Due_Tran_Type = @P1", {No, Val(Dv_Head(0)("Due_Tran_Type") & "")})
        ' Payment rows are linked through the head's Due_Paym_Ref_No, not through the receipt
        ' number.
        Dv_Paym = View("DueRecpt_Print_Paym", "Select * from Tran_Paym_Dtl where Bill_Paym_No = @P0", {Val(Dv_Head(0)("Due_Paym_Ref_No") & "")})
        ' Only detail rows that settle sales bills (ref type 3 or 4) are joined to
        ' Tran_Sales_Head. Columns are renamed to Tran_Type, No, Ref_No and Date so the job can
        ' filter this view per detail row. Details of other types find no match here.
        Dv_AdjustTranDtl = View("DueRecpt_Print_TranDtl", "Select Due_Ref_Type as Tran_Type, Bill_No as No, Bill_Ref_No as Ref_No, Bill_Date as Date, Ctr_Code from Tran_Sales_Head inner join (Select Due_Ref_Type, Due_Ref_No from Due_Customer_Dtl where Due_Tran_No = @P0 and Due_Ref_Type in (3, 4)) Due on Due_Ref_No = Bill_No", {No})
        ' The tender and transaction masters are searched in the job with DataView.Find, which
        ' matches against each view's sort key.
        Dv_Tender = Get_Tender_Master_Print_Dv()
        Dv_Cust = Get_Cust_Master_Print_Dv(CLng(Val(Dv_Head(0)("Due_Cust_Code") & "")))
        Dv_TranRefMast = Get_TranRef_Master_Print_Dv()
        ' Pending due for the same customer; the job reads only due_Amt from its first row.
        Dv_CustDue_Pend = Get_Sales_Print_CustDue_Dv(CLng(Val(Dv_Head(0)("Due_Cust_Code") & "")))
        ' Due receipts always go through job 01; Prop_Preview is checked inside the job.
        Due_Receipt_DosPrint_Job_01()
    End Sub

    ''' <summary>
    ''' Every padded line assumes a fixed 40-column width. Centring example: a 12-character company
    ''' name gets Space(20 - 6) = 14 leading spaces, and an odd length gives a half column that is
    ''' rounded to a whole count of spaces.
    ''' </summary>
    Private Sub Due_Receipt_DosPrint_Job_01()
        Dim PrintDoc As New System.Windows.Forms.PrintDialog
        Dim Ls_PrnStr As String
        Dim i As Integer
        Dim j As Integer
        Dim V_Pos As Integer
        Dim Ls_Head_Ref_No As String
        Dim Ls_Ref_No As String
        Dim Ls_Ref_Date As String
        Dim L_Ref_Type As Long
        Dim L_Ref_No As String

        Dim Ls_Print_Total_Amount As String
        Dim Ls_Print_Ref_Total_Amount As String
        Dim Ln_Tender_Amount As Double
        Dim Ln_Tender_Balance As Double


        ' Stored amounts are multiplied by -1 before formatting, so a stored -500 prints as 500
        ' and a stored positive amount prints with a minus sign.
        Dim V_Sign As Integer = -1

        Dim Sw As System.IO.StreamWriter
        Dim File_Name As String

        Dim Printer_Page_Width As Integer

        Try
            ' A new PrinterSettings starts on the system default printer. The configured name
            ' replaces it only when one is set, and the resulting name is the one used for raw
            ' printing below.
            PrintDoc.PrinterSettings = New System.Drawing.Printing.PrinterSettings
            If Receipt_Print_Ini.Printer_Name <> String.Empty Then
                PrintDoc.PrinterSettings.PrinterName = Receipt_Print_Ini.Printer_Name
            End If
            PrintDoc.AllowSelection = True
            Printer_Page_Width = 40

            Ls_PrnStr = ""

            ' For a Top_Skip of n above zero the loop adds n + 1 line breaks; zero or a negative
            ' value adds none.
            If Receipt_Print_Ini.Top_Skip > 0 Then
                For i = 0 To Receipt_Print_Ini.Top_Skip
                    Ls_PrnStr = Ls_PrnStr & vbCrLf
                Next
            End If

            If Trim(Prop_CompTitle) <> String.Empty Then
                Ls_PrnStr = Ls_PrnStr & vbCrLf & Space((Printer_Page_Width / 2) - (Len(Prop_CompTitle) / 2)) & Prop_CompTitle
            End If

            Ls_PrnStr = Ls_PrnStr & vbCrLf & Space((Printer_Page_Width / 2) - (Len(Prop_CompName) / 2)) & Prop_CompName
            ' An address longer than the width is treated as 40 characters, so the padding becomes
            ' zero instead of negative. The address itself is not cut.
            Ls_PrnStr = Ls_PrnStr & vbCrLf & Space((Printer_Page_Width / 2) - ((IIf(Len(Prop_CompAddr1) > Printer_Page_Width, Printer_Page_Width, Len(Prop_CompAddr1))) / 2)) & Prop_CompAddr1
            ' The phone is right-aligned into whatever remains after the tax number. With a
            ' 15-character number, 40 - 23 = 17 columns remain, and RSet keeps only the leftmost
            ' 17 characters when " Ph " plus the phone is longer.
            Ls_PrnStr = Ls_PrnStr & vbCrLf & "GSTin : " & Prop_CompTin & RSet(" Ph " & Prop_CompPhone, Printer_Page_Width - Len("GSTin : " & Prop_CompTin))

            ' The title is the description of the head's transaction type. A type missing from the
            ' master makes Find return -1, and the row access below then throws into the Catch.
            V_Pos = Dv_TranRefMast.Find(Val(Dv_Head.Item(0).Item("Due_Tran_Type")))

            Ls_PrnStr = Ls_PrnStr & vbCrLf
            Ls_PrnStr = Ls_PrnStr & vbCrLf & Space((Printer_Page_Width / 2) - (Len(Dv_TranRefMast(V_Pos).Item("Tran_Ref_Desc")) / 2)) & Dv_TranRefMast(V_Pos).Item("Tran_Ref_Desc")

            If Prop_Duplicate = True Then
                Ls_PrnStr = Ls_PrnStr & vbCrLf
                Ls_PrnStr = Ls_PrnStr & vbCrLf & Space((Printer_Page_Width / 2) - (Len("DUPLICATE") / 2)) & "DUPLICATE"
                Ls_PrnStr = Ls_PrnStr & vbCrLf
            End If

            ' The printed number is the reference number and counter code joined by a slash, e.g.
            ' 125/2.
            Ls_Head_Ref_No = Trim(Dv_Head.Item(0).Item("Due_Ref_No").ToString) & "/" & Trim(Dv_Head.Item(0).Item("Ctr_Code").ToString)
            Ls_Print_Total_Amount = Format(Val(Dv_Head.Item(0).Item("Due_Amt").ToString) * V_Sign, Format_AmtWithPaise)

            Ls_PrnStr = Ls_PrnStr & vbCrLf & "DATE : " & Format(Dv_Head.Item(0).Item("Due_Date"), "dd/MM/yyyy")
            ' Pads the number to 13 characters so TIME always starts at the same column: "125/2"
            ' (5 characters) gets 8 spaces. A number longer than 13 characters makes the count
            ' negative, which New String rejects with an exception handled by the Catch.
            Ls_PrnStr = Ls_PrnStr & vbCrLf & "NO.  : " & Trim(Ls_Head_Ref_No) & New String(" ", 13 - Len(Ls_Head_Ref_No)) & "TIME : " & Format(Dv_Head.Item(0).Item("Ts"), "HH:mm:ss")


            ' When this setting is non-zero, both the customer block and the pending-due section
            ' are left out. The receipt rows and tenders still print.
            If Val(Prop_Collection_Management_Print_DueReceipt) = 0 Then
                If Dv_Cust.Count > 0 Then
                    Ls_PrnStr = Ls_PrnStr & vbCrLf
                    ' Each customer line prints only when its column is non-empty, cut to 33
                    ' characters so it fits after the 7-character label.
                    If Dv_Cust.Item(0).Item("Cust_Id").ToString <> String.Empty Then Ls_PrnStr = Ls_PrnStr & vbCrLf & "ID   : " & Mid(Dv_Cust.Item(0).Item("Cust_Id").ToString, 1, Printer_Page_Width - 7)
                    If Dv_Cust.Item(0).Item("Cust_Name").ToString <> String.Empty Then Ls_PrnStr = Ls_PrnStr & vbCrLf & "Name : " & Mid(Dv_Cust.Item(0).Item("Cust_Name").ToString, 1, Printer_Page_Width - 7)
                    If Dv_Cust.Item(0).Item("Cust_Address_1").ToString <> String.Empty Then Ls_PrnStr = Ls_PrnStr & vbCrLf & "Addr : " & Mid(Dv_Cust.Item(0).Item("Cust_Address_1").ToString, 1, Printer_Page_Width - 7)
                    If Dv_Cust.Item(0).Item("Cust_Address_2").ToString <> String.Empty Then Ls_PrnStr = Ls_PrnStr & vbCrLf & "     : " & Mid(Dv_Cust.Item(0).Item("Cust_Address_2").ToString, 1, Printer_Page_Width - 7)
                    If Dv_Cust.Item(0).Item("Cust_Address_3").ToString <> String.Empty Then Ls_PrnStr = Ls_PrnStr & vbCrLf & "     : " & Mid(Dv_Cust.Item(0).Item("Cust_Address_3").ToString, 1, Printer_Page_Width - 7)
                    If Dv_Cust.Item(0).Item("Cust_Place").ToString <> String.Empty Then Ls_PrnStr = Ls_PrnStr & vbCrLf & "Place: " & Mid(Dv_Cust.Item(0).Item("Cust_Place").ToString, 1, Printer_Page_Width - 7)
                    If Dv_Cust.Item(0).Item("Cust_Mobile").ToString <> String.Empty Then Ls_PrnStr = Ls_PrnStr & vbCrLf & "Phone: " & Mid(Dv_Cust.Item(0).Item("Cust_Mobile").ToString, 1, Printer_Page_Width - 7)
                End If
            End If

            Ls_PrnStr = Ls_PrnStr & vbCrLf & "========================================"
            Ls_PrnStr = Ls_PrnStr & vbCrLf & "Bill Date  Ref_No                 Amount"
            Ls_PrnStr = Ls_PrnStr & vbCrLf & "========================================"

            ' Each non-zero detail row becomes one 40-column line: date in 11 columns, reference
            ' in 19 and amount right-aligned in 10. Rows whose amount is zero are skipped.
            For j = 0 To Dv_Dtl.Count - 1
                If Val(Dv_Dtl.Item(j).Item("Due_Ref_Amt").ToString & "") = 0 Then Continue For

                L_Ref_Type = Val(Dv_Dtl.Item(j).Item("Due_Ref_Type").ToString & "")
                ' Val reduces the reference to a number, so the filter below compares it
                ' numerically with the No column.
                L_Ref_No = Val(Dv_Dtl.Item(j).Item("Due_Ref_No").ToString & "")
                Ls_Print_Ref_Total_Amount = Format(Val(Dv_Dtl.Item(j).Item("Due_Ref_Amt").ToString & "") * V_Sign, Format_AmtWithPaise)

                Ls_Ref_No = ""
                Ls_Ref_Date = ""
                ' The view is re-filtered for every row. Date and reference stay blank when no
                ' sales bill matches.
                Dv_AdjustTranDtl.RowFilter = "Tran_Type = " & L_Ref_Type & " and No = " & L_Ref_No
                If Dv_AdjustTranDtl.Count > 0 Then
                    Ls_Ref_No = Trim(Dv_AdjustTranDtl.Item(0).Item("Ref_No").ToString & "") & "/" & Trim(Dv_AdjustTranDtl.Item(0).Item("Ctr_Code").ToString)
                    Ls_Ref_Date = Format(Dv_AdjustTranDtl.Item(0).Item("Date"), "dd/MM/yyyy")
                End If

                ' A row pointing back at this same receipt (same type and number) prints as an
                ' on-account amount. Its type is the head's, which the head query keeps out of 3
                ' and 4, so no sales bill matches it and its date stays blank.
                If Val(Dv_Dtl.Item(j).Item("Due_Tran_Type").ToString & "") = Val(Dv_Dtl.Item(j).Item("Due_Ref_Type").ToString & "") And Val(Dv_Dtl.Item(j).Item("Due_Tran_No").ToString & "") = Val(Dv_Dtl.Item(j).Item("Due_Ref_No").ToString & "") Then
                    Ls_Ref_No = "On Account"
                End If
                ' LSet pads or cuts to width, so a 25-character reference prints as its first 19
                ' characters.
                Ls_PrnStr = Ls_PrnStr & vbCrLf & LSet(Ls_Ref_Date, 11) & LSet(Ls_Ref_No, Printer_Page_Width - 21) & RSet(Ls_Print_Ref_Total_Amount, 10)
            Next
            Ls_PrnStr = Ls_PrnStr & vbCrLf & New String("=", Printer_Page_Width)
            ' The total comes from the head's Due_Amt, not from summing the printed rows. "Total
            ' Amount - " (15 characters) plus a 12-column amount is right-aligned to the page
            ' edge.
            Ls_PrnStr = Ls_PrnStr & vbCrLf & RSet("Total Amount - " & RSet(Ls_Print_Total_Amount, 12), Printer_Page_Width)

            Ln_Tender_Amount = 0
            Ln_Tender_Balance = 0

            ' The heading and tender lines are wrapped in Chr(27) Chr(33) escape sequences that
            ' are sent to the printer unchanged. The opening sequence is followed by a mode
            ' character, the closing one by Chr(1).
            Ls_PrnStr = Ls_PrnStr & vbCrLf & Chr(27) & Chr(33) & "+Tender Type" & Chr(27) & Chr(33) & Chr(1)
            For j = 0 To Dv_Paym.Count - 1
                ' Tender names come from Dv_Tender by code. An unknown code gives -1 and a blank
                ' name, and the name is padded or cut to 6 columns.
                V_Pos = Dv_Tender.Find(Dv_Paym.Item(j).Item("Bill_Paym_TenderCode").ToString)
                Ls_PrnStr = Ls_PrnStr & vbCrLf & Chr(27) & Chr(33) & "'" & LSet(If(V_Pos >= 0, Dv_Tender.Item(V_Pos).Item("Print_Name"), ""), 6) & " :" & Trim(Format(Val(Dv_Paym.Item(j).Item("Bill_Paym_Amount").ToString), Format_AmtWithPaise)) & Chr(27) & Chr(33) & Chr(1)

                ' Only tender type 1 rows add to the tendered and balance totals; other types
                ' print their line but are not summed.
                If Val(Dv_Paym.Item(j).Item("Bill_Paym_TenderType") & "") = 1 Then
                    Ln_Tender_Amount = Val(Ln_Tender_Amount) + Val(Dv_Paym.Item(j).Item("Bill_Paym_Tender") & "")
                    Ln_Tender_Balance = Val(Ln_Tender_Balance) + Val(Dv_Paym.Item(j).Item("Bill_Paym_Balance") & "")
                End If
            Next

            ' Both lines print only when the summed balance is non-zero. For example, a row with
            ' tender 1000 and balance 150 prints both, while a row with zero balance prints
            ' neither.
            If Val(Ln_Tender_Balance) <> 0 Then
                Ls_PrnStr = Ls_PrnStr & vbCrLf & RSet("Tender " & RSet(Format(Ln_Tender_Amount, Format_AmtWithPaise), 10), Printer_Page_Width)
                Ls_PrnStr = Ls_PrnStr & vbCrLf & RSet("Balance " & RSet(Format(Ln_Tender_Balance, Format_AmtWithPaise), 10), Printer_Page_Width)
            End If

            If Val(Prop_Collection_Management_Print_DueReceipt) = 0 Then
                ' Row 0 is read without a count check, so an empty pending-due view throws into
                ' the Catch. A zero due prints no section.
                If Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString & "") <> 0 Then
                    Ls_PrnStr = Ls_PrnStr & vbCrLf
                    Ls_PrnStr = Ls_PrnStr & vbCrLf & "Due Pending"
                    Ls_PrnStr = Ls_PrnStr & vbCrLf & "==========="
                    Ls_PrnStr = Ls_PrnStr & vbCrLf & Chr(27) & Chr(33) & "'" & Format(Val(Dv_CustDue_Pend.Item(0).Item("due_Amt").ToString & ""), Format_AmtWithPaise) & Chr(27) & Chr(33) & Chr(1)
                End If
            End If

            Ls_PrnStr = Ls_PrnStr & vbCrLf
            Ls_PrnStr = Ls_PrnStr & vbCrLf
            Ls_PrnStr = Ls_PrnStr & vbCrLf
            Ls_PrnStr = Ls_PrnStr & vbCrLf
            ' Four blank lines leave signing space above the two labels.
            Ls_PrnStr = Ls_PrnStr & vbCrLf & LSet("Received By", 12) & RSet("Authorised signatory", Printer_Page_Width - 12)

            ' This loop adds Bottom_Skip + 1 breaks, so a value of 0 still feeds one line.
            For i = 0 To Receipt_Print_Ini.Bottom_Skip
                Ls_PrnStr = Ls_PrnStr & vbCrLf
            Next

            ' The configured cut string is appended as-is after the feed lines.
            If Receipt_Print_Ini.Auto_Cut <> String.Empty Then
                Ls_PrnStr = Ls_PrnStr & vbCrLf & Receipt_Print_Ini.Auto_Cut
            End If

            File_Name = MyappPath & "\DueRecptPrint.txt"
            ' CreateText overwrites the file from any earlier receipt, and WriteLine adds a final
            ' line break.
            Sw = File.CreateText(File_Name)
            Sw.WriteLine(Ls_PrnStr)
            Sw.Close()
            Sw.Dispose()

            ' With preview on, the file is still written but nothing is sent.
            If Prop_Preview = False Then
                If Receipt_Print_Ini.RawPrint = True Then
                    ' Raw mode hands the file to DosPrint for the printer chosen above.
                    DosPrint.SendFileToPrinter(PrintDoc.PrinterSettings.PrinterName, File_Name)
                Else
                    ' Otherwise a batch file beside the executable runs in a hidden window. Close
                    ' releases only this Process object's resources and does not wait for the
                    ' batch to finish.
                    CmdPromopt_Process.StartInfo.FileName = Chr(34) & MyappPath & "\DueRecptPrint.bat" & Chr(34)
                    CmdPromopt_Process.StartInfo.WindowStyle = Diagnostics.ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    CmdPromopt_Process.Close()
                End If
            End If

        Catch ex As System.Exception
            ' Any failure while building, writing or sending is reported here and not rethrown.
            Call ShowErrorMsg("Printing", "Due_Receipt_DosPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        Finally
            PrintDoc.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Loads the chit receipt's views in order, prints only when Prop_DosMode_Print is set, then
    ''' drops the cached tables and disposes the views.
    ''' </summary>
    Public Sub Print_Chit_Receipt()
        Dv_Head = Get_Chit_Receipt_Print_Head_Dv()
        Dv_Dtl = Get_Chit_Receipt_Print_Dtl_Dv()
        ' This must follow the head load, because the payment query reads Chit_Paym_Ref_No from
        ' Dv_Head row 0.
        Dv_Paym = Get_Chit_Receipt_Print_paym_Dv()

        Dv_Tender = Get_Tender_Master_Print_Dv()
        ' An empty head view throws here, outside any Try, so the exception reaches the caller.
        Dv_Cust = Get_Cust_Master_Print_Dv(Val(Dv_Head.Item(0).Item("Chit_Cust_Code").ToString))
        Dv_TranRefMast = Get_TranRef_Master_Print_Dv()

        If Prop_DosMode_Print = True Then
            If Prop_Print_Job_Id = 1 Then
                Chit_Receipt_DosPrint_Job_01()
            Else
                Chit_Receipt_DosPrint_Job_01()
            End If
        End If


        ' Removing the tables after printing means the next print refills them from the database.
        Con.Remove_DataTable("Chit_Receipt_Print_Head", False)
        Con.Remove_DataTable("Chit_Receipt_Print_Dtl", False)
        Con.Remove_DataTable("Chit_Receipt_Print_Paym", False)

        Con.Remove_DataTable("MastTender_Print", False)
        Con.Remove_DataTable("MastDist_Print", False)

        Dv_Head.Dispose()
        Dv_Dtl.Dispose()
        Dv_Tender.Dispose()
        Dv_Paym.Dispose()

        Dv_Cust.Dispose()

    End Sub

    ''' <summary>
    ''' Val puts only a number into the SQL text, so a non-numeric reference queries chit 0.
    ''' </summary>
    Private Function Get_Chit_Receipt_Print_Head_Dv() As System.Data.DataView
        SqlQuery = "Select * from Tran_Chit_Head with (nolock) "
        SqlQuery = SqlQuery & " where Chit_No = " & Val(Prop_Print_RefNo)

        ' Dropping the old table before Fill keeps rows from an earlier print out of this view.
        Con.Remove_DataTable("Chit_Receipt_Print_Head", False)
        Con.Fill_DataSet(SqlQuery, "Chit_Receipt_Print_Head", False)

        Get_Chit_Receipt_Print_Head_Dv = New System.Data.DataView(Con_DataSet.Tables("Chit_Receipt_Print_Head"), "", "", DataViewRowState.CurrentRows)
    End Function

    Private Function Get_Chit_Receipt_Print_Dtl_Dv() As System.Data.DataView
        SqlQuery = " Select * from Tran_Chit_dtl with (nolock)"
        SqlQuery = SqlQuery & " where Chit_No = " & Val(Prop_Print_RefNo)

        Con.Remove_DataTable("Chit_Receipt_Print_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "Chit_Receipt_Print_Dtl", False)

        Get_Chit_Receipt_Print_Dtl_Dv = New System.Data.DataView(Con_DataSet.Tables("Chit_Receipt_Print_Dtl"), "", "", DataViewRowState.CurrentRows)
    End Function

    Private Function Get_Chit_Receipt_Print_paym_Dv() As System.Data.DataView
        SqlQuery = "select * from Tran_Paym_Dtl"
        SqlQuery = SqlQuery & " where Bill_Paym_No = " & Val(Val(Dv_Head.Item(0).Item("Chit_Paym_Ref_No").ToString))

        Con.Remove_DataTable("Chit_Receipt_Print_Paym", False)
        Con.Fill_DataSet(SqlQuery, "Chit_Receipt_Print_Paym", False)

        ' Sorted on Bill_Paym_TenderType, so payment lines print grouped in tender-type order.
        Get_Chit_Receipt_Print_paym_Dv = New System.Data.DataView(Con_DataSet.Tables("Chit_Receipt_Print_Paym"), "", "Bill_Paym_TenderType", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' Uses the same 40-column layout, file output and dispatch as the due receipt job. Detail
    ''' lines are chit periods, and there is no tender balance, customer-block setting or
    ''' pending-due section.
    ''' </summary>
    Private Sub Chit_Receipt_DosPrint_Job_01()
        Dim PrintDoc As New System.Windows.Forms.PrintDialog
        Dim Ls_PrnStr As String
        Dim i As Integer
        Dim j As Integer
        Dim V_Pos As Integer
        Dim Ls_Chit_Period As String
        Dim Ls_Chit_Amount As String
        Dim Ls_Print_Total_Amount As String

        Dim V_Sign As Integer = -1

        Dim Sw As System.IO.StreamWriter
        Dim File_Name As String

        Dim Printer_Page_Width As Integer

        Try
            PrintDoc.PrinterSettings = New System.Drawing.Printing.PrinterSettings
            If Receipt_Print_Ini.Printer_Name <> String.Empty Then
                PrintDoc.PrinterSettings.PrinterName = Receipt_Print_Ini.Printer_Name
            End If
            PrintDoc.AllowSelection = True
            Printer_Page_Width = 40

            Ls_PrnStr = ""

            If Receipt_Print_Ini.Top_Skip > 0 Then
                For i = 0 To Receipt_Print_Ini.Top_Skip
                    Ls_PrnStr = Ls_PrnStr & vbCrLf
                Next
            End If

            If Trim(Prop_CompTitle) <> String.Empty Then
                Ls_PrnStr = Ls_PrnStr & vbCrLf & Space((Printer_Page_Width / 2) - (Len(Prop_CompTitle) / 2)) & Prop_CompTitle
            End If

            Ls_PrnStr = Ls_PrnStr & vbCrLf & Space((Printer_Page_Width / 2) - (Len(Prop_CompName) / 2)) & Prop_CompName
            Ls_PrnStr = Ls_PrnStr & vbCrLf & Space((Printer_Page_Width / 2) - ((IIf(Len(Prop_CompAddr1) > Printer_Page_Width, Printer_Page_Width, Len(Prop_CompAddr1))) / 2)) & Prop_CompAddr1

            Ls_PrnStr = Ls_PrnStr & vbCrLf & "GSTin : " & Prop_CompTin & RSet(" Ph " & Prop_CompPhone, Printer_Page_Width - Len("GSTin : " & Prop_CompTin))

            ' The title always uses reference type 21 rather than a type read from the head row.
            ' If that type is missing from the master, Find returns -1 and the row access throws
            ' into the Catch.
            V_Pos = Dv_TranRefMast.Find(21)

            Ls_PrnStr = Ls_PrnStr & vbCrLf
            Ls_PrnStr = Ls_PrnStr & vbCrLf & Space((Printer_Page_Width / 2) - (Len(Dv_TranRefMast(V_Pos).Item("Tran_Ref_Desc")) / 2)) & Dv_TranRefMast(V_Pos).Item("Tran_Ref_Desc")

            If Prop_Duplicate = True Then
                Ls_PrnStr = Ls_PrnStr & vbCrLf
                Ls_PrnStr = Ls_PrnStr & vbCrLf & Space((Printer_Page_Width / 2) - (Len("DUPLICATE") / 2)) & "DUPLICATE"
                Ls_PrnStr = Ls_PrnStr & vbCrLf
            End If

            ' The number prints as Chit_RefNo/Ctr_Code, with the same 13-column padding rule as
            ' the due receipt.
            Dim Ls_Ref_No As String = Trim(Dv_Head.Item(0).Item("Chit_RefNo").ToString) & "/" & Trim(Dv_Head.Item(0).Item("Ctr_Code").ToString)
            Ls_Print_Total_Amount = Format(Val(Dv_Head.Item(0).Item("Chit_Amount").ToString) * V_Sign, Format_AmtWithPaise)

            Ls_PrnStr = Ls_PrnStr & vbCrLf & "DATE : " & Format(Dv_Head.Item(0).Item("Chit_Date"), "dd/MM/yyyy")
            Ls_PrnStr = Ls_PrnStr & vbCrLf & "NO.  : " & Trim(Ls_Ref_No) & New String(" ", 13 - Len(Ls_Ref_No)) & "TIME : " & Format(Dv_Head.Item(0).Item("Ts"), "HH:mm:ss")

            ' The customer block prints whenever a customer row exists; no setting turns it off
            ' here.
            If Dv_Cust.Count > 0 Then
                Ls_PrnStr = Ls_PrnStr & vbCrLf
                If Dv_Cust.Item(0).Item("Cust_Id").ToString <> String.Empty Then Ls_PrnStr = Ls_PrnStr & vbCrLf & "ID   : " & Mid(Dv_Cust.Item(0).Item("Cust_Id").ToString, 1, Printer_Page_Width - 7)
                If Dv_Cust.Item(0).Item("Cust_Name").ToString <> String.Empty Then Ls_PrnStr = Ls_PrnStr & vbCrLf & "Name : " & Mid(Dv_Cust.Item(0).Item("Cust_Name").ToString, 1, Printer_Page_Width - 7)
                If Dv_Cust.Item(0).Item("Cust_Address_1").ToString <> String.Empty Then Ls_PrnStr = Ls_PrnStr & vbCrLf & "Addr : " & Mid(Dv_Cust.Item(0).Item("Cust_Address_1").ToString, 1, Printer_Page_Width - 7)
                If Dv_Cust.Item(0).Item("Cust_Address_2").ToString <> String.Empty Then Ls_PrnStr = Ls_PrnStr & vbCrLf & "     : " & Mid(Dv_Cust.Item(0).Item("Cust_Address_2").ToString, 1, Printer_Page_Width - 7)
                If Dv_Cust.Item(0).Item("Cust_Address_3").ToString <> String.Empty Then Ls_PrnStr = Ls_PrnStr & vbCrLf & "     : " & Mid(Dv_Cust.Item(0).Item("Cust_Address_3").ToString, 1, Printer_Page_Width - 7)
                If Dv_Cust.Item(0).Item("Cust_Place").ToString <> String.Empty Then Ls_PrnStr = Ls_PrnStr & vbCrLf & "Place: " & Mid(Dv_Cust.Item(0).Item("Cust_Place").ToString, 1, Printer_Page_Width - 7)
                If Dv_Cust.Item(0).Item("Cust_Mobile").ToString <> String.Empty Then Ls_PrnStr = Ls_PrnStr & vbCrLf & "Phone: " & Mid(Dv_Cust.Item(0).Item("Cust_Mobile").ToString, 1, Printer_Page_Width - 7)
            End If
            Ls_PrnStr = Ls_PrnStr & vbCrLf & "========================================"
            Ls_PrnStr = Ls_PrnStr & vbCrLf & "Period                            Amount"
            Ls_PrnStr = Ls_PrnStr & vbCrLf & "========================================"

            For j = 0 To Dv_Dtl.Count - 1
                If Val(Dv_Dtl.Item(j).Item("Chit_Amount").ToString & "") = 0 Then Continue For

                ' Each period prints as full month name and year, left-aligned in 30 columns
                ' beside a 10-column amount. Zero-amount periods are skipped above.
                Ls_Chit_Period = Format(Dv_Dtl.Item(j).Item("Chit_Period"), "MMMM yyyy")
                Ls_Chit_Amount = Format(Val(Dv_Dtl.Item(j).Item("Chit_Amount").ToString & "") * V_Sign, Format_AmtWithPaise)

                Ls_PrnStr = Ls_PrnStr & vbCrLf & LSet(Ls_Chit_Period, Printer_Page_Width - 10) & RSet(Ls_Chit_Amount, 10)
            Next
            Ls_PrnStr = Ls_PrnStr & vbCrLf & New String("=", Printer_Page_Width)
            ' The total comes from the head's Chit_Amount with the same sign flip, not from the
            ' printed periods.
            Ls_PrnStr = Ls_PrnStr & vbCrLf & RSet("Total Amount - " & RSet(Ls_Print_Total_Amount, 12), Printer_Page_Width)

            Ls_PrnStr = Ls_PrnStr & vbCrLf & Chr(27) & Chr(33) & "+Payment" & Chr(27) & Chr(33) & Chr(1)
            ' Payment lines use the same tender lookup and escape wrapping as the due receipt but
            ' are not summed.
            For j = 0 To Dv_Paym.Count - 1
                V_Pos = Dv_Tender.Find(Dv_Paym.Item(j).Item("Bill_Paym_TenderCode").ToString)
                Ls_PrnStr = Ls_PrnStr & vbCrLf & Chr(27) & Chr(33) & "'" & LSet(If(V_Pos >= 0, Dv_Tender.Item(V_Pos).Item("Print_Name"), ""), 6) & " :" & Trim(Format(Val(Dv_Paym.Item(j).Item("Bill_Paym_Amount").ToString), Format_AmtWithPaise)) & Chr(27) & Chr(33) & Chr(1)
            Next

            Ls_PrnStr = Ls_PrnStr & vbCrLf
            Ls_PrnStr = Ls_PrnStr & vbCrLf
            Ls_PrnStr = Ls_PrnStr & vbCrLf
            Ls_PrnStr = Ls_PrnStr & vbCrLf
            Ls_PrnStr = Ls_PrnStr & vbCrLf & LSet("Received By", 12) & RSet("Authorised signatory", Printer_Page_Width - 12)

            For i = 0 To Receipt_Print_Ini.Bottom_Skip
                Ls_PrnStr = Ls_PrnStr & vbCrLf
            Next

            If Receipt_Print_Ini.Auto_Cut <> String.Empty Then
                Ls_PrnStr = Ls_PrnStr & vbCrLf & Receipt_Print_Ini.Auto_Cut
            End If

            ' The chit receipt has its own file name, so a due receipt file is not overwritten.
            File_Name = MyappPath & "\ChitRecptPrint.txt"
            Sw = File.CreateText(File_Name)
            Sw.WriteLine(Ls_PrnStr)
            Sw.Close()
            Sw.Dispose()

            If Prop_Preview = False Then
                If Receipt_Print_Ini.RawPrint = True Then
                    DosPrint.SendFileToPrinter(PrintDoc.PrinterSettings.PrinterName, File_Name)
                Else
                    ' When raw printing is off, ChitRecptPrint.bat runs in a hidden window, and
                    ' Close does not wait for it.
                    CmdPromopt_Process.StartInfo.FileName = Chr(34) & MyappPath & "\ChitRecptPrint.bat" & Chr(34)
                    CmdPromopt_Process.StartInfo.WindowStyle = Diagnostics.ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    CmdPromopt_Process.Close()
                End If
            End If

        Catch ex As System.Exception
            Call ShowErrorMsg("Printing", "Chit_Receipt_DosPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        Finally
            PrintDoc.Dispose()
        End Try

    End Sub

End Class
