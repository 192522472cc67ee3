' Builds fixed-width, 40-column text reports for a cash session and sends them to a printer.
' SessHandover_DosPrint_Job_01 reads the class-level DataViews (Dv_Head, Dv_Dtl, Dv_Tender,
' Dv_Denom_Handover, the pending, payment, expense and income views) and appends one section after
' another to a single string. It writes that string to SesHandover.txt in the application folder,
' then either sends the file raw to a printer or runs a batch file. Print_Session_Settlement fills
' those same shared view fields through loader functions such as Get_SessSettle_Print_Head_Dv,
' runs the settlement print, and then drops the tables and disposes the views. The views must
' therefore be loaded before any print routine reads them, and removed only after printing.
Imports RawPrint

Partial Public Class Cls_Print
    ''' <summary>
    ''' Reads Dv_Head(0), so the head view needs at least one row. Every other section is printed
    ''' only when its view has rows. Any exception is reported through ShowErrorMsg, and the printer
    ''' dialog is disposed in Finally.
    ''' </summary>
    Private Sub SessHandover_DosPrint_Job_01()
        Dim Print_String As String
        Dim Den_Code_Pre As Integer
        Dim Den_Type_Pre As Integer
        Dim Total_Amt, Den_Total_Amt As Double
        Dim Pos As Integer
        Dim i As Integer
        Dim RePrint_Msg As String
        Dim Comp_Name_Pre As String = ""
        Dim Print_Width As Integer
        Dim Due_Days As TimeSpan
        ' The dialog is never shown. It only carries PrinterSettings, whose PrinterName starts as
        ' the system default and is replaced only when Session_Print_Ini names a printer.
        Dim TmpPrinterDlg As PrintDialog = New PrintDialog()
        Try
            TmpPrinterDlg.PrinterSettings = New System.Drawing.Printing.PrinterSettings()
            If Session_Print_Ini.Printer_Name <> String.Empty Then
                TmpPrinterDlg.PrinterSettings.PrinterName = Session_Print_Ini.Printer_Name
            End If
            TmpPrinterDlg.AllowSelection = True
            Print_Width = 40

            Print_String = String.Empty
            ' The loop runs from 0 to Top_Skip inclusive, so it adds Top_Skip + 1 blank lines. For
            ' example, a Top_Skip of 2 feeds 3 lines.
            For i = 0 To Session_Print_Ini.Top_Skip
                Print_String = Print_String & vbNewLine
            Next
            ' Centres the name in 40 columns. The padding is 20 minus half the length, converted
            ' to an Integer for Space. A 15-character name gives 20 - 7.5 = 12.5, which rounds to
            ' even, giving 12 spaces.
            Print_String = Print_String & vbNewLine & Space(Print_Width / 2 - Len(Prop_CompName) / 2) & Prop_CompName
            ' The address length is capped at Print_Width for the centring, so an address longer
            ' than 40 characters gets no padding and prints from column one.
            Print_String = Print_String & vbNewLine & Space(Print_Width / 2 - (IIf(Len(Prop_CompAddr1) > Print_Width, Print_Width, Len(Prop_CompAddr1))) / 2) & Prop_CompAddr1
            Print_String = Print_String & vbNewLine
            Print_String = Print_String & vbNewLine & "Session Handover"
            Print_String = Print_String & vbNewLine & New String("-", Print_Width)
            Print_String = Print_String & vbNewLine & "Date          : " & Format(Dv_Head(0).Item("Sess_Date"), "dd/MM/yyyy")
            Print_String = Print_String & vbNewLine & "User          : " & Dv_Head(0).Item("Sess_User_Id").ToString
            Print_String = Print_String & vbNewLine & "Ctr           : " & Dv_Head(0).Item("Sess_Ctr_Code").ToString
            Print_String = Print_String & vbNewLine & "Start Time    : " & Format(Dv_Head(0).Item("Sess_Start_Time"), "HH:mm:ss")
            Print_String = Print_String & vbNewLine & "Handover Time : " & Format(Dv_Head(0).Item("Sess_Handover_Time"), "HH:mm:ss")
            Print_String = Print_String & vbNewLine & "Status        : "
            ' Status 0, 1 and 2 map to the three labels. Any other value leaves the Status line
            ' blank after the colon.
            If Val(Dv_Head(0).Item("Sess_Status").ToString) = 0 Then
                Print_String = Print_String & "Open"
            ElseIf Val(Dv_Head(0).Item("Sess_Status").ToString) = 1 Then
                Print_String = Print_String & "Handovered"
            ElseIf Val(Dv_Head(0).Item("Sess_Status").ToString) = 2 Then
                Print_String = Print_String & "Settled"
            End If
            '----------------
            '---Collection Summary
            If Dv_Dtl.Count > 0 Then
                Print_String = Print_String & vbNewLine
                Print_String = Print_String & vbNewLine & "Handover Summary"
                Print_String = Print_String & vbNewLine & New String("-", Print_Width)
                ' LSet pads or cuts the text to 15 characters and RSet right-aligns it in 12, so
                ' the summary rows are 27 columns wide.
                Print_String = Print_String & vbNewLine & LSet("Tender", 15) & RSet("Amount", 12)
                Print_String = Print_String & vbNewLine & New String("-", Print_Width)
                Total_Amt = 0
                For i = 0 To Dv_Dtl.Count - 1
                    ' Rows with a zero collection are neither printed nor added to the total.
                    If Val(Dv_Dtl(i).Item("Sess_Collection_Amount")) = 0 Then Continue For
                    ' Pos is the row index that Find returns for the tender code, matched against
                    ' the tender view's sort key. It selects which tender description is printed.
                    Pos = Dv_Tender.Find(Dv_Dtl(i).Item("Sess_Tender_Code").ToString)
                    Print_String = Print_String & vbNewLine & LSet(Dv_Tender(Pos).Item("Description"), 15)
                    Print_String = Print_String & RSet(Format(Dv_Dtl(i).Item("Sess_Collection_Amount"), Format_AmtWithPaise), 12)
                    Total_Amt = Total_Amt + Val(Dv_Dtl(i).Item("Sess_Collection_Amount"))
                Next
                Print_String = Print_String & vbNewLine & Space(15) & New String("=", 12)
                Print_String = Print_String & vbNewLine & Space(15) & RSet(Format(Val(Total_Amt), Format_AmtWithPaise), 12)
                Print_String = Print_String & vbNewLine & Space(15) & New String("=", 12)
            End If
            '-------------
            '---Handover
            If Dv_Denom_Handover.Count > 0 Then
                Print_String = Print_String & vbNewLine
                Print_String = Print_String & vbNewLine & "Handover Breakup"
                Print_String = Print_String & vbNewLine & "================"
                Den_Code_Pre = 0
                Comp_Name_Pre = ""
                For i = 0 To Dv_Denom_Handover.Count - 1
                    Pos = Dv_Tender.Find(Dv_Denom_Handover(i).Item("SesDen_Tender_Code").ToString)
                    ' On a new tender code, the previous company subtotal is closed first, then
                    ' the previous tender total. Den_Code_Pre starts at 0, so no total is printed
                    ' before the first block.
                    If Den_Code_Pre <> Val(Dv_Denom_Handover(i).Item("SesDen_Tender_Code").ToString) Then
                        If Comp_Name_Pre <> "" Then
                            Print_String = Print_String & vbNewLine & Space(4) & Space(19) & New String("-", 12)
                            Print_String = Print_String & vbNewLine & Space(4) & Space(19) & RSet(Format(Val(Den_Total_Amt), Format_AmtWithPaise), 12)
                        End If
                        If Den_Code_Pre > 0 Then
                            Print_String = Print_String & vbNewLine & Space(4) & Space(19) & New String("=", 12)
                            Print_String = Print_String & vbNewLine & Space(4) & Space(19) & RSet(Format(Val(Total_Amt), Format_AmtWithPaise), 12)
                            Print_String = Print_String & vbNewLine & Space(4) & Space(19) & New String("=", 12)
                        End If
                        Total_Amt = 0
                        Den_Total_Amt = 0
                        Comp_Name_Pre = ""
                        Den_Code_Pre = Val(Dv_Denom_Handover(i).Item("SesDen_Tender_Code").ToString)
                        Den_Type_Pre = Val(Dv_Denom_Handover(i).Item("SesDen_Tender_Type").ToString)
                        ' Codes 9001, 9002 and 9003 print fixed labels. Any other code prints the
                        ' description of the tender found at Pos.
                        If Val(Dv_Denom_Handover(i).Item("SesDen_Tender_Code").ToString) = 9001 Then
                            Print_String = Print_String & vbNewLine & LSet("Opening Cash", 40)
                        ElseIf Val(Dv_Denom_Handover(i).Item("SesDen_Tender_Code").ToString) = 9002 Then
                            Print_String = Print_String & vbNewLine & LSet("Cash Out", 40)
                        ElseIf Val(Dv_Denom_Handover(i).Item("SesDen_Tender_Code").ToString) = 9003 Then
                            Print_String = Print_String & vbNewLine & LSet("Cash In", 40)
                        Else
                            Print_String = Print_String & vbNewLine & LSet(Dv_Tender(Pos).Item("Description"), 40)
                        End If
                        Print_String = Print_String & vbNewLine & New String("-", Print_Width)
                        ' Tender types 1 and 5, and code 9001, use the denomination layout. All
                        ' others list references. The choice is made once per block and reused for
                        ' every row through Den_Type_Pre and Den_Code_Pre.
                        If Den_Type_Pre = 1 Or Den_Type_Pre = 5 Or Den_Code_Pre = 9001 Then
                            Print_String = Print_String & vbNewLine & "Sno Denom      Count         Amount"
                        Else
                            Print_String = Print_String & vbNewLine & "Sno Reference                Amount"
                        End If
                        Print_String = Print_String & vbNewLine & New String("-", Print_Width)
                    End If
                    ' Comp_Name_Pre is cleared at each tender change, so the first row of every
                    ' tender prints its company line. When a row's company name is empty, no
                    ' company line or subtotal is printed for it.
                    If Comp_Name_Pre <> Dv_Denom_Handover(i).Item("SesDen_Comp_Name").ToString Then
                        If Comp_Name_Pre <> "" Then
                            Print_String = Print_String & vbNewLine & Space(4) & Space(19) & New String("-", 12)
                            Print_String = Print_String & vbNewLine & Space(4) & Space(19) & RSet(Format(Val(Den_Total_Amt), Format_AmtWithPaise), 12)
                        End If
                        Den_Total_Amt = 0
                        Comp_Name_Pre = Dv_Denom_Handover(i).Item("SesDen_Comp_Name").ToString
                        Print_String = Print_String & vbNewLine & Comp_Name_Pre
                    End If
                    ' Both row layouts fill 23 columns before the amount. The denomination layout
                    ' uses Sno 4 + denom 8 + " * " 3 + count 5 + " = " 3, and the reference layout
                    ' uses Sno 4 + reference 19. That is why the subtotal lines pad with Space(4)
                    ' & Space(19), which puts the 12-character figures under the amount column.
                    Print_String = Print_String & vbNewLine & LSet(Dv_Denom_Handover(i).Item("SesDen_Sno").ToString, 4)
                    If Den_Type_Pre = 1 Or Den_Type_Pre = 5 Or Den_Code_Pre = 9001 Then
                        Print_String = Print_String & LSet(Format(Dv_Denom_Handover(i).Item("SesDen_Denom"), Format_AmtWithPaise), 8)
                        Print_String = Print_String & " * "
                        Print_String = Print_String & RSet(Dv_Denom_Handover(i).Item("SesDen_Count").ToString, 5)
                        Print_String = Print_String & " = "
                    Else
                        Print_String = Print_String & LSet(Dv_Denom_Handover(i).Item("SesDen_Ref").ToString, 19)
                    End If
                    Print_String = Print_String & RSet(Format(Dv_Denom_Handover(i).Item("SesDen_Amount"), Format_AmtWithPaise), 12)
                    ' The same amount feeds both running sums. The tender total resets only on a
                    ' tender change, while the company subtotal also resets on each company
                    ' change.
                    Total_Amt = Val(Total_Amt) + Val(Dv_Denom_Handover(i).Item("SesDen_Amount"))
                    Den_Total_Amt = Val(Den_Total_Amt) + Val(Dv_Denom_Handover(i).Item("SesDen_Amount"))
                Next
                ' After the loop, the last company subtotal and the last tender total are printed,
                ' because no further code change is left to trigger them.
                If Comp_Name_Pre <> "" Then
                    Print_String = Print_String & vbNewLine & Space(4) & Space(19) & New String("-", 12)
                    Print_String = Print_String & vbNewLine & Space(4) & Space(19) & RSet(Format(Val(Den_Total_Amt), Format_AmtWithPaise), 12)
                End If
                Print_String = Print_String & vbNewLine & Space(4) & Space(19) & New String("=", 12)
                Print_String = Print_String & vbNewLine & Space(4) & Space(19) & RSet(Format(Val(Total_Amt), Format_AmtWithPaise), 12)
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
            End If
            '-------------
            '---Pending Details
            Total_Amt = 0
            If Dv_OutPending.Count > 0 Then
                Print_String = Print_String & vbNewLine
                Print_String = Print_String & vbNewLine & "Outstanding Pending details"
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)

                ' The columns are Customer 18 (40 - 22), Bill_No 12 and Amount 10, which adds up
                ' to exactly 40.
                Print_String = Print_String & vbNewLine & LSet("Customer", Print_Width - 22) & LSet("Bill_No", 12) & RSet("Amount", 10)
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
                For i = 0 To Dv_OutPending.Count - 1
                    Print_String = Print_String & vbNewLine & LSet(Dv_OutPending(i).Item("Cust_Name").ToString, Print_Width - 22)
                    ' The bill number is shown as reference/counter and cut to 12 characters by
                    ' LSet.
                    Print_String = Print_String & LSet(Dv_OutPending(i).Item("bill_ref_no").ToString & "/" & Dv_OutPending(i).Item("ctr_code").ToString, 12)
                    Print_String = Print_String & RSet(Format(Val(Dv_OutPending(i).Item("Out_ref_amt").ToString), Format_AmtWithPaise), 10)
                    Total_Amt = Val(Total_Amt) + Val(Dv_OutPending(i).Item("Out_ref_amt"))
                Next
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
                Print_String = Print_String & vbNewLine & RSet("Total : " & Format(Val(Total_Amt), Format_AmtWithPaise), Print_Width)
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
            End If
            '-----------------------
            '----PREP FOR DUE PENDING FOR SESSION;
            Den_Total_Amt = 0
            Total_Amt = 0
            Comp_Name_Pre = ""
            If Dv_DuePending.Count > 0 Then
                Print_String = Print_String & vbNewLine
                Print_String = Print_String & vbNewLine & "Due Pending details"
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
                ' When Prop_SessionPending_Due is False, this prints a flat customer list. When it
                ' is True, it prints rows grouped under each customer with date and day-count
                ' columns: Date 12, Days 6 (40 - 34), Bill_No 12 and Amount 10.
                If Prop_SessionPending_Due = False Then
                    Print_String = Print_String & vbNewLine & LSet("Customer", Print_Width - 22) & LSet("Bill_No", 12) & RSet("Amount", 10)
                Else
                    Print_String = Print_String & vbNewLine & LSet("Date", 12) & LSet("Days", Print_Width - 34) & LSet("Bill_No", 12) & RSet("Amount", 10)
                End If
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
                For i = 0 To Dv_DuePending.Count - 1
                    If Prop_SessionPending_Due = False Then
                        Print_String = Print_String & vbNewLine & LSet(Dv_DuePending(i).Item("Cust_Name").ToString, Print_Width - 22)
                        Print_String = Print_String & LSet(Dv_DuePending(i).Item("bill_ref_no").ToString & "/" & Dv_DuePending(i).Item("ctr_code").ToString, 12)
                        Print_String = Print_String & RSet(Format(Val(Dv_DuePending(i).Item("due_ref_amt").ToString), Format_AmtWithPaise), 10)
                    Else
                        ' A customer subtotal is printed only when the name changes from a
                        ' non-empty previous name, so the first customer gets just a heading.
                        ' Grouping depends on the rows arriving sorted by customer.
                        If Comp_Name_Pre <> Dv_DuePending(i).Item("Cust_Name").ToString Then
                            If Comp_Name_Pre <> "" Then
                                ' The underline is as long as the total text and right-aligned.
                                ' For example, "Total : 1250.00" is 15 characters, so 15 "=" signs
                                ' end at column 40.
                                Print_String = Print_String & vbNewLine & RSet(New String("=", Len("Total : " & Format(Val(Den_Total_Amt), Format_AmtWithPaise))), Print_Width)
                                Print_String = Print_String & vbNewLine & RSet("Total : " & Format(Val(Den_Total_Amt), Format_AmtWithPaise), Print_Width)
                                Den_Total_Amt = 0
                            End If
                            Comp_Name_Pre = Dv_DuePending(i).Item("Cust_Name").ToString
                            Print_String = Print_String & vbNewLine & LSet(Comp_Name_Pre, Print_Width)
                            Print_String = Print_String & vbNewLine & New String("=", Print_Width)
                        End If
                        ' The age is the session date minus the bill date. A session on 10/03 and
                        ' a bill on 01/03 give 9 days. TotalDays is a Double, and LSet cuts it to
                        ' 6 characters.
                        Due_Days = Dv_Head(0).Item("Sess_Date").Subtract(Dv_DuePending(i).Item("bill_date"))
                        Print_String = Print_String & vbNewLine & LSet(Format(Dv_DuePending(i).Item("bill_date"), "dd/MM/yyyy"), 12)
                        Print_String = Print_String & LSet(Due_Days.TotalDays, Print_Width - 34)
                        Print_String = Print_String & LSet(Dv_DuePending(i).Item("bill_ref_no").ToString & "/" & Dv_DuePending(i).Item("ctr_code").ToString, 12)
                        Print_String = Print_String & RSet(Format(Val(Dv_DuePending(i).Item("due_ref_amt").ToString), Format_AmtWithPaise), 10)
                    End If
                    ' The per-customer sum grows in both modes but is printed only in grouped
                    ' mode. Total_Amt carries the grand total across all customers.
                    Den_Total_Amt = Val(Den_Total_Amt) + Val(Dv_DuePending(i).Item("due_ref_amt"))
                    Total_Amt = Val(Total_Amt) + Val(Dv_DuePending(i).Item("due_ref_amt"))
                Next
                ' Prints the final customer's subtotal, which no later name change would trigger.
                If Prop_SessionPending_Due = True Then
                    Print_String = Print_String & vbNewLine & RSet(New String("=", Len("Total : " & Format(Val(Den_Total_Amt), Format_AmtWithPaise))), Print_Width)
                    Print_String = Print_String & vbNewLine & RSet("Total : " & Format(Val(Den_Total_Amt), Format_AmtWithPaise), Print_Width)
                End If
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
                Print_String = Print_String & vbNewLine & RSet("Total Pending : " & Format(Val(Total_Amt), Format_AmtWithPaise), Print_Width)
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
            End If
            '-----------------------
            '--- Payment 
            Total_Amt = 0
            If Dv_Payment.Count > 0 Then
                Print_String = Print_String & vbNewLine
                Print_String = Print_String & vbNewLine & "Payment details"
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)

                ' The name column is 30 wide (40 - 10) and the amount column 10, making 40.
                Print_String = Print_String & vbNewLine & LSet("Distributor", Print_Width - 10) & RSet("Amount", 10)
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
                For i = 0 To Dv_Payment.Count - 1
                    Print_String = Print_String & vbNewLine & LSet(Dv_Payment(i).Item("Ledger_Name").ToString, Print_Width - 10)
                    ' Out_Amt is negated for printing and for the total, so a stored -500 prints
                    ' as 500.
                    Print_String = Print_String & RSet(Format(Val(Dv_Payment(i).Item("Out_Amt").ToString) * -1, Format_AmtWithPaise), 10)
                    Total_Amt = Val(Total_Amt) + (Val(Dv_Payment(i).Item("Out_Amt")) * -1)
                Next
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
                Print_String = Print_String & vbNewLine & RSet(Format(Val(Total_Amt), Format_AmtWithPaise), Print_Width)
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
            End If
            '-----------------------
            '--- Expense
            Total_Amt = 0
            If Dv_Expense.Count > 0 Then
                Print_String = Print_String & vbNewLine
                Print_String = Print_String & vbNewLine & "Expense details"
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)

                Print_String = Print_String & vbNewLine & LSet("Ledger", Print_Width - 10) & RSet("Amount", 10)
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
                For i = 0 To Dv_Expense.Count - 1
                    Print_String = Print_String & vbNewLine & LSet(Dv_Expense(i).Item("Ledger_Name").ToString, Print_Width - 10)
                    Print_String = Print_String & RSet(Format(Val(Dv_Expense(i).Item("Vouch_Amt").ToString), Format_AmtWithPaise), 10)
                    Total_Amt = Val(Total_Amt) + Val(Dv_Expense(i).Item("Vouch_Amt"))
                Next
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
                Print_String = Print_String & vbNewLine & RSet(Format(Val(Total_Amt), Format_AmtWithPaise), Print_Width)
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
            End If
            '-----------------------
            '--- Income 
            Total_Amt = 0
            If Dv_Income.Count > 0 Then
                Print_String = Print_String & vbNewLine
                Print_String = Print_String & vbNewLine & "Income details"
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)

                Print_String = Print_String & vbNewLine & LSet("Ledger", Print_Width - 10) & RSet("Amount", 10)
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
                For i = 0 To Dv_Income.Count - 1
                    Print_String = Print_String & vbNewLine & LSet(Dv_Income(i).Item("Ledger_Name").ToString, Print_Width - 10)
                    Print_String = Print_String & RSet(Format(Val(Dv_Income(i).Item("Vouch_Amt").ToString), Format_AmtWithPaise), 10)
                    Total_Amt = Val(Total_Amt) + Val(Dv_Income(i).Item("Vouch_Amt"))
                Next
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
                Print_String = Print_String & vbNewLine & RSet(Format(Val(Total_Amt), Format_AmtWithPaise), Print_Width)
                Print_String = Print_String & vbNewLine & New String("=", Print_Width)
            End If
            '-----------------------
            Print_String = Print_String & vbNewLine
            Print_String = Print_String & vbNewLine
            RePrint_Msg = "Session Handover by"
            ' "Session Handover by" is 19 characters, and RSet puts "Authorised Signatory" at the
            ' right of the remaining 21, so the line fills 40 columns and the centring pad below
            ' is 0.
            RePrint_Msg = RePrint_Msg & RSet("Authorised Signatory", Print_Width - RePrint_Msg.Length)
            Print_String = Print_String & vbNewLine & Space((Print_Width - RePrint_Msg.Length) / 2) & RePrint_Msg
            ' As at the top, Bottom_Skip + 1 lines are fed before the cut.
            For int_ii As Integer = 0 To Session_Print_Ini.Bottom_Skip
                Print_String = Print_String & vbNewLine
            Next
            ' The Auto_Cut setting is appended exactly as stored, on its own line, as the last
            ' thing in the print data.
            If Session_Print_Ini.Auto_Cut <> String.Empty Then Print_String = Print_String & vbNewLine & Session_Print_Ini.Auto_Cut
            Dim Str_FileName As String = MyappPath & "\SesHandover.txt"
            ' CreateText replaces any earlier SesHandover.txt, so the file always holds only the
            ' latest report. The writer is closed before the file is handed to the printer or
            ' batch file.
            Dim sWrite As IO.StreamWriter = IO.File.CreateText(Str_FileName)
            sWrite.WriteLine(Print_String)
            sWrite.Close()
            sWrite.Dispose()
            ' In preview mode the text file is still written, but nothing is sent to a printer.
            If Prop_Preview = False Then
                If Session_Print_Ini.RawPrint = True Then
                    ' Raw mode sends the file's bytes straight to the named printer. That name
                    ' comes from Session_Print_Ini, or from the default printer when no name is
                    ' set.
                    DosPrint.SendFileToPrinter(TmpPrinterDlg.PrinterSettings.PrinterName, Str_FileName)
                Else
                    ' Otherwise SesHandover.bat is run from the application folder. The path is
                    ' quoted so that spaces in it survive. Close frees the process component
                    ' without waiting for the batch file to finish.
                    CmdPromopt_Process.StartInfo.FileName = """" & MyappPath & "\SesHandover.bat" & """"
                    CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    CmdPromopt_Process.Close()
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg("Printing", "SessHandover_DosPrint_Job_01", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
            TmpPrinterDlg.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Loads every view the settlement print reads into the shared fields, prints only when the job
    ''' id is 1 and DOS mode is on, and then cleans up. For any other job id or mode, the data is
    ''' loaded and removed without printing anything.
    ''' </summary>
    Public Sub Print_Session_Settlement()
        Dv_Head = Get_SessSettle_Print_Head_Dv()
        Dv_Dtl = Get_SessSettle_Print_Dtl_Dv()
        Dv_Tender = Get_Tender_Master_Print_Dv()
        Dv_Sales = Get_SessSettle_Sales_Print_Dv()
        Dv_Void = Get_SessSettle_Print_Void_Dv()
        Dv_Paym = Get_SessSettle_Paym_Print_Dv()
        ' The same card loader is called with two different arguments, which fill two separate
        ' views.
        Dv_Paym_Card = Get_SessSettle_Paym_Card_Print_Dv(4)
        Dv_Paym_Wallet = Get_SessSettle_Paym_Card_Print_Dv(14)
        Dv_Denom_Handover = Get_SessSettle_CashDenom_Print_Dtl_Dv()
        Dv_Screen = Get_Screen_Master_Print_Dv()
        Dv_DuePending = Get_SessSettle_Print_DuePending_Dv()
        Dv_OutPending = Get_SessSettle_Print_OutPending_Dv()
        Dv_Payment = Get_SessSettle_Print_Payment_Dv()
        Dv_Expense = Get_SessSettle_Print_Expense_Dv()
        Dv_Income = Get_SessSettle_Print_Income_Dv()
        If Prop_Print_Job_Id = 1 Then
            If Prop_DosMode_Print = True Then
                SessSettlement_DosPrint_Job_01()
            End If
        End If
        ' Tables are removed from the shared dataset only after printing, because the views above
        ' read from them. The views themselves are disposed afterwards.
        Con.Remove_DataTable("SessSettle_Print_Head", False)
        Con.Remove_DataTable("SessSettle_Print_Dtl", False)
        Con.Remove_DataTable("MastTender_Print", False)
        Con.Remove_DataTable("SessSettle_Print_Sales", False)
        Con.Remove_DataTable("SessSettle_Print_Paym", False)
        Con.Remove_DataTable("SessSettle_Print_Paym_Card", False)
        Con.Remove_DataTable("SessSettle_Print_DuePending", False)
        Con.Remove_DataTable("SessSettle_Print_OutPending", False)
        Con.Remove_DataTable("SessSettle_CashDenom_Print_Dtl", False)
        Con.Remove_DataTable("SessSettle_Print_Expense", False)
        Con.Remove_DataTable("SessSettle_Print_Income", False)
        Con.Remove_DataTable("SessSettle_Print_Payment", False)
        Con.Remove_DataTable("MastScreen_Print", False)
        Dv_Head.Dispose()
        Dv_Dtl.Dispose()
        Dv_Tender.Dispose()
        Dv_Sales.Dispose()
        Dv_Paym.Dispose()
        Dv_Void.Dispose()
        Dv_Paym_Card.Dispose()
        Dv_Paym_Wallet.Dispose()
        Dv_Denom_Handover.Dispose()
        Dv_Screen.Dispose()
        Dv_DuePending.Dispose()
        Dv_OutPending.Dispose()
        Dv_Expense.Dispose()
        Dv_Income.Dispose()
        Dv_Payment.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a filter from Prop_Print_RefNo, loads the matching session head rows into the
    ''' SessSettle_Print_Head table of the shared dataset, and returns an unfiltered, unsorted view
    ''' over its current rows.
    ''' </summary>
    Private Function Get_SessSettle_Print_Head_Dv() As DataView
        Dim Ref_Nos As String = String.Empty
        Dim Dv As DataView
        ' A single reference is passed through Val, so "12" becomes Sess_Code = 12 and a
        ' non-numeric value becomes 0.
        Ref_Nos = " Sess_Code = " & Val(Prop_Print_RefNo)
        ' A comma-separated list becomes an IN list, with Val applied to each part. For example,
        ' "12, 15" gives Sess_Code in (12,15), and any non-numeric part becomes 0.
        If InStr(Prop_Print_RefNo, ",") > 0 Then
            Ref_Nos = " Sess_Code in (" & String.Join(",", Prop_Print_RefNo.Split(","c).Select(Function(Ref_No) CStr(Val(Ref_No)))) & ")"
        End If
        SqlQuery = "Select * from Tran_Session_Head "
        SqlQuery = SqlQuery & " where " & Ref_Nos
        ' The old table is dropped first, so Fill_DataSet loads fresh rows instead of keeping rows
        ' from an earlier print.
        Con.Remove_DataTable("SessSettle_Print_Head", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Head", False)
        Dv = New DataView(Con_DataSet.Tables("SessSettle_Print_Head"), "", "", DataViewRowState.CurrentRows)
        Return Dv
    End Function
End Class
