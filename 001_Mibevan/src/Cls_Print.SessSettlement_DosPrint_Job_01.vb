' Builds a fixed-width, 40-column plain-text session settlement report for a text-mode receipt
' printer, then either leaves it on disk for preview or sends it to the printer. One procedure
' reads the class's shared data views in a fixed order: session heads, sales totals, session
' tender details, payments, denominations, card and wallet payments, pending rows, payments,
' expenses, income and voids. It appends each section to a single string. Grouped sections need
' their rows to arrive contiguous per group key, because a subtotal is written only when the key
' changes. The finished text is written to SesSettlement.txt under the application path and then
' sent to the printer as raw data or handed to a batch file.
Imports System.IO
Imports Mibevan.ModCommon_Variables
Imports Mibevan.ModConnect
Imports System.Data.SqlClient
Imports MibevanCashPOS
Imports Mibevan.Cls_Print
Imports Mibevan.Cls_LoggedDetails
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Printing
Imports Newtonsoft.Json


Partial Public Class Cls_Print

    ''' <summary>
    ''' A section is skipped when its view is empty, except the session head and sales block. Those
    ''' read row 0 directly, so Dv_Head and Dv_Sales need at least one row. Any exception is caught
    ''' and shown through ShowErrorMsg.
    ''' </summary>
    Private Sub SessSettlement_DosPrint_Job_01()
        ' Pending sums the handover differences and starts from VB's default of 0 for an
        ' unassigned Double.
        Dim Pending As Double
        ' Pending_Des is reused as the running total of several later sections and is reset to 0
        ' before each one.
        Dim Pending_Des As Double = 0
        Dim TotalPending As Double
        Dim Total_Amt As Double

        Dim Tender_Cash As Double = 0
        Dim Tender_CashOut As Double = 0
        Dim Tender_CashIn As Double = 0

        Dim PrintData As String

        ' ModeTable holds the payment transaction type of the group being printed; 0 means no
        ' group has started yet.
        Dim ModeTable As Integer = 0

        Dim RowPos As Integer
        Dim AllStr As String

        ' The dialog is not shown here. It only supplies a PrinterSettings object whose
        ' PrinterName is the system default unless Session_Print_Ini names a printer.
        Dim PrintDialog1 As New PrintDialog
        Dim PrintStr As String
        Dim FilePath As String
        Dim fl As StreamWriter

        Dim Denom_Tender_Code As Integer = 0
        Dim Denom_Tender_Type As Integer

        Dim Screen_Search As Integer

        Try
            PrintDialog1.PrinterSettings = New System.Drawing.Printing.PrinterSettings
            If Session_Print_Ini.Printer_Name <> String.Empty Then
                PrintDialog1.PrinterSettings.PrinterName = Session_Print_Ini.Printer_Name
            End If


            PrintDialog1.AllowSelection = True


            ' RowPos is the paper width in characters. Rule lines and most column widths derive
            ' from it, and the columns of each section add up to 40.
            RowPos = 40

            AllStr = String.Empty
            PrintData = String.Empty

            ' The loop runs Top_Skip + 1 times, so a Top_Skip of 2 feeds three blank lines before
            ' the header.
            For x As Integer = 0 To Session_Print_Ini.Top_Skip
                AllStr = AllStr & vbCrLf
            Next
            ' Centres the name by subtracting half its length from half the width: a 20-character
            ' name gets 20 - 10 = 10 spaces. Names longer than RowPos count as RowPos and get no
            ' padding. The Double passed to Space is rounded, so a 15-character name gives 12.5,
            ' which becomes 12.
            AllStr = AllStr & vbCrLf & Space((RowPos / 2) - ((IIf(Len(Prop_CompName) > RowPos, RowPos, Len(Prop_CompName))) / 2)) & Prop_CompName
            AllStr = AllStr & vbCrLf & Space(RowPos / 2 - (IIf(Len(Prop_CompAddr1) > RowPos, RowPos, Len(Prop_CompAddr1))) / 2) & Prop_CompAddr1
            AllStr = AllStr & vbCrLf


            AllStr = AllStr & vbCrLf & "Session Settlement"
            AllStr = AllStr & vbCrLf & New String("-", RowPos)

            ' A comma in the reference number means several sessions were selected. A
            ' one-row-per-session table then replaces the detailed single-session block.
            If InStr(Prop_Print_RefNo, ",", vbBinaryCompare) > 0 Then
                AllStr = AllStr & vbCrLf & "Date       User  Ctr   Status"
                AllStr = AllStr & vbCrLf & New String("-", RowPos)

                ' Each row holds the date (10 characters) and a space, then the user and counter
                ' padded or cut to 5, then the status word.
                For x As Integer = 0 To Dv_Head.Count - 1
                    AllStr = AllStr & vbCrLf & Format(Dv_Head.Item(x).Item("Sess_Date"), "dd/MM/yyyy") & " "
                    AllStr = AllStr & LSet(Dv_Head.Item(x).Item("Sess_User_Id").ToString, 5) & " "
                    AllStr = AllStr & LSet(Dv_Head.Item(x).Item("Sess_Ctr_Code").ToString, 5) & " "

                    ' Status codes 0, 1 and 2 map to Open, Handovered and Settled; any other value
                    ' leaves the status column blank.
                    If Val(Dv_Head.Item(x).Item("Sess_Status").ToString) = 0 Then
                        AllStr = AllStr & "Open"
                    ElseIf Val(Dv_Head.Item(x).Item("Sess_Status").ToString) = 1 Then
                        AllStr = AllStr & "Handovered"
                    ElseIf Val(Dv_Head.Item(x).Item("Sess_Status").ToString) = 2 Then
                        AllStr = AllStr & "Settled"
                    End If
                Next

            Else

                ' Single-session mode reads only row 0 of Dv_Head.
                AllStr = AllStr & vbCrLf & "Date            : " & Format(Dv_Head.Item(0).Item("Sess_Date"), "dd/MM/yyyy")
                AllStr = AllStr & vbCrLf & "User            : " & Dv_Head.Item(0).Item("Sess_User_Id").ToString
                AllStr = AllStr & vbCrLf & "Ctr             : " & Dv_Head.Item(0).Item("Sess_Ctr_Code").ToString
                AllStr = AllStr & vbCrLf & "Start Time      : " & Format(Dv_Head.Item(0).Item("Sess_Start_Time"), "HH:mm:ss")
                ' A year of 1900 is treated as "no time recorded", so the handover and settlement
                ' lines appear only once those times are set.
                If Year(Dv_Head.Item(0).Item("Sess_Handover_Time")) <> 1900 Then
                    AllStr = AllStr & vbCrLf & "Handover Time   : " & Format(Dv_Head.Item(0).Item("Sess_Handover_Time"), "HH:mm:ss")
                End If
                If Year(Dv_Head.Item(0).Item("Sess_Closing_Time")) <> 1900 Then
                    AllStr = AllStr & vbCrLf & "Settlement Time : " & Format(Dv_Head.Item(0).Item("Sess_Closing_Time"), "HH:mm:ss")
                End If
                AllStr = AllStr & vbCrLf & "Status          : "

                If Val(Dv_Head.Item(0).Item("Sess_Status").ToString) = 0 Then
                    AllStr = AllStr & "Open"
                ElseIf Val(Dv_Head.Item(0).Item("Sess_Status").ToString) = 1 Then
                    AllStr = AllStr & "Handovered"
                ElseIf Val(Dv_Head.Item(0).Item("Sess_Status").ToString) = 2 Then
                    AllStr = AllStr & "Settled"
                End If

            End If

            AllStr = AllStr & vbCrLf & New String("=", RowPos)
            ' Values are right-aligned in 6 characters, and RSet keeps only the leftmost 6 if a
            ' value is longer.
            AllStr = AllStr & vbCrLf & "Start Bill# : " & RSet(Dv_Sales.Item(0).Item("Min_Billno"), 6)
            AllStr = AllStr & vbCrLf & "End   Bill# : " & RSet(Dv_Sales.Item(0).Item("Max_Billno"), 6)
            AllStr = AllStr & vbCrLf & "No of Bills : " & RSet(Dv_Sales.Item(0).Item("Total_Bills"), 6)
            AllStr = AllStr & vbCrLf & "No of Items : " & RSet(Dv_Sales.Item(0).Item("Total_Qty"), 6)

            AllStr = AllStr & vbCrLf & "Total Sales : " & RSet(Format(Dv_Sales.Item(0).Item("Bill_Net_Amt"), Format_AmtWithPaise), 12)
            AllStr = AllStr & vbCrLf & "      Disc  : " & RSet(Format(Dv_Sales.Item(0).Item("Bill_Disc_Amt"), Format_AmtWithPaise), 12)
            AllStr = AllStr & vbCrLf & "      VatTax: " & RSet(Format(Dv_Sales.Item(0).Item("Bill_Vat_Amt"), Format_AmtWithPaise), 12)


            ' Tender codes 9001, 9002 and 9003 carry the opening cash, cash out and cash in
            ' amounts used by the Cash Summary, and the Handover Summary leaves them out. If a
            ' code appears twice, the last row wins.
            If Dv_Dtl.Count > 0 Then
                For x As Integer = 0 To Dv_Dtl.Count - 1
                    If Val(Dv_Dtl.Item(x).Item("Sess_Tender_Code").ToString) = 9001 Then
                        Tender_Cash = Val(Dv_Dtl.Item(x).Item("Sess_Collection_Amount").ToString)
                    ElseIf Val(Dv_Dtl.Item(x).Item("Sess_Tender_Code").ToString) = 9002 Then
                        Tender_CashOut = Val(Dv_Dtl.Item(x).Item("Sess_Collection_Amount").ToString)
                    ElseIf Val(Dv_Dtl.Item(x).Item("Sess_Tender_Code").ToString) = 9003 Then
                        Tender_CashIn = Val(Dv_Dtl.Item(x).Item("Sess_Collection_Amount").ToString)
                    End If
                Next
            End If

            ' Payment rows are grouped by transaction type, so rows of one type must come
            ' together. A type that reappears later would start a second group with its own
            ' heading.
            If Dv_Paym.Count > 0 Then
                For x As Integer = 0 To Dv_Paym.Count - 1
                    ' On a type change, the previous group's total is written first (not before
                    ' the first row), then a heading from Dv_Screen opens, and the total restarts
                    ' at 0.
                    If Val(ModeTable) <> Val(Dv_Paym.Item(x).Item("Bill_Paym_Tran_Type")) Then
                        If x > 0 Then
                            AllStr = AllStr & vbCrLf & New String("=", RowPos)
                            AllStr = AllStr & vbCrLf & RSet("Total", 16) & RSet(Format(Total_Amt, Format_AmtWithPaise), 12)
                            AllStr = AllStr & vbCrLf & New String("=", RowPos)
                        End If
                        AllStr = AllStr & vbCrLf
                        ' Find searches Dv_Screen on its sort key and the returned index is used
                        ' directly, so every transaction type must exist there.
                        Screen_Search = Dv_Screen.Find(Val(Dv_Paym.Item(x).Item("Bill_Paym_Tran_Type")))
                        AllStr = AllStr & vbCrLf & Dv_Screen.Item(Screen_Search).Item("Screen_Name")
                        AllStr = AllStr & vbCrLf & New String("-", RowPos)
                        AllStr = AllStr & vbCrLf & LSet("Tender", 16) & RSet("Amount", 12)
                        AllStr = AllStr & vbCrLf & New String("-", RowPos)
                        Total_Amt = 0

                        ' PrintStr keeps the group's screen name so this group's cash rows can be
                        ' labelled with it in the Cash Summary.
                        PrintStr = Dv_Screen.Item(Screen_Search).Item("Screen_Name")
                        ModeTable = Val(Dv_Paym.Item(x).Item("Bill_Paym_Tran_Type"))

                    End If

                    Screen_Search = Dv_Tender.Find(Val(Dv_Paym.Item(x).Item("Bill_Paym_TenderCode")))
                    AllStr = AllStr & vbCrLf & LSet(Dv_Tender.Item(Screen_Search).Item("Description"), 16)
                    ' The tender listing prints and totals absolute amounts, so a -100 row shows
                    ' as 100.00 and adds 100 to the group total.
                    AllStr = AllStr & RSet(Format(Math.Abs(Val(Dv_Paym.Item(x).Item("Bill_Paym_Amount"))), Format_AmtWithPaise), 12)
                    Total_Amt = Total_Amt + Math.Abs(Val(Dv_Paym.Item(x).Item("Bill_Paym_Amount")))


                    ' Tender type 1 rows also go into PrintData with their signed amounts, and
                    ' Pending_Des sums them. That signed sum is the sales cash figure in the Cash
                    ' Summary.
                    If Val(Dv_Paym.Item(x).Item("Bill_Paym_TenderType")) = 1 Then
                        PrintData = PrintData & vbCrLf & LSet(PrintStr, 16) & RSet(Format(Val(Dv_Paym.Item(x).Item("Bill_Paym_Amount")), Format_AmtWithPaise), 12)
                        Pending_Des = Val(Pending_Des) + Val(Dv_Paym.Item(x).Item("Bill_Paym_Amount"))
                    End If
                Next

                ' Closes the last group, which the change test inside the loop never reaches.
                AllStr = AllStr & vbCrLf & New String("=", RowPos)
                AllStr = AllStr & vbCrLf & RSet("Total", 16) & RSet(Format(Total_Amt, Format_AmtWithPaise), 12)
                AllStr = AllStr & vbCrLf & New String("=", RowPos)

            End If

            If Val(Pending_Des) <> 0 Or Val(Tender_Cash) Or Val(Tender_CashOut) Or Val(Tender_CashIn) Then
                AllStr = AllStr & vbCrLf
                AllStr = AllStr & vbCrLf & "Cash Summary"
                AllStr = AllStr & vbCrLf & New String("-", RowPos)
                AllStr = AllStr & vbCrLf & LSet("Transaction", 16) & RSet("Amount", 12)

                AllStr = AllStr & vbCrLf & New String("-", RowPos)
                ' Each PrintData entry already begins with a line break, so the block is appended
                ' directly under the header.
                AllStr = AllStr & PrintData


                If Tender_Cash <> 0 Then
                    AllStr = AllStr & vbCrLf & LSet("Opening Cash", 16) & RSet(Format(Val(Tender_Cash), Format_AmtWithPaise), 12)
                End If

                If Tender_CashOut <> 0 Then
                    AllStr = AllStr & vbCrLf & LSet("Cash Out (-)", 16) & RSet(Format(Val(Tender_CashOut), Format_AmtWithPaise), 12)
                End If

                If Tender_CashIn <> 0 Then
                    AllStr = AllStr & vbCrLf & LSet("Cash In", 16) & RSet(Format(Val(Tender_CashIn), Format_AmtWithPaise), 12)
                End If

                AllStr = AllStr & vbCrLf & New String("=", RowPos)
                ' Actual Cash = sales cash + opening + cash in - cash out; for example 1500 + 500
                ' + 200 - 300 = 1900.
                AllStr = AllStr & vbCrLf & LSet("Actual Cash", 16) & RSet(Format(Val(Pending_Des) + Val(Tender_Cash) + Val(Tender_CashIn) - Val(Tender_CashOut), Format_AmtWithPaise), 12)
                AllStr = AllStr & vbCrLf & New String("=", RowPos)



            End If

            ' Compares each tender's actual amount (Sess_Amount) with the amount handed over
            ' (Sess_Collection_Amount).
            If Dv_Dtl.Count > 0 Then
                AllStr = AllStr & vbCrLf
                AllStr = AllStr & vbCrLf & "Handover Summary"
                AllStr = AllStr & vbCrLf & New String("-", RowPos)
                ' Header widths 7 + 10 + 10 + 13 make 40. Data rows use 7 + 10 + 10 + 10 plus a
                ' 3-character Ex/Sh marker, also 40.
                AllStr = AllStr & vbCrLf & LSet("Tender", 7) & RSet("Actuals", 10) & RSet("Handover", 10) & RSet("Difference", 13)
                AllStr = AllStr & vbCrLf & New String("-", RowPos)
                For x As Integer = 0 To Dv_Dtl.Count - 1
                    ' Rows with both amounts zero, and the three special cash codes, fall into
                    ' empty branches and are neither printed nor totalled.
                    If Val(Dv_Dtl.Item(x).Item("Sess_Collection_Amount")) = 0 And Val(Dv_Dtl.Item(x).Item("Sess_Amount")) = 0 Then
                    ElseIf Val(Dv_Dtl.Item(x).Item("Sess_Tender_Code").ToString) = 9001 Then

                    ElseIf Val(Dv_Dtl.Item(x).Item("Sess_Tender_Code").ToString) = 9002 Then

                    ElseIf Val(Dv_Dtl.Item(x).Item("Sess_Tender_Code").ToString) = 9003 Then

                    Else
                        ' Here Find is given the code as a string, while the payment section
                        ' passes Val of the code.
                        Screen_Search = Dv_Tender.Find(Dv_Dtl.Item(x).Item("Sess_Tender_Code").ToString)
                        AllStr = AllStr & vbCrLf & LSet(Dv_Tender.Item(Screen_Search).Item("Print_Name"), 7)
                        AllStr = AllStr & RSet(Format(Dv_Dtl.Item(x).Item("Sess_Amount"), Format_AmtWithPaise), 10)
                        AllStr = AllStr & RSet(Format(Dv_Dtl.Item(x).Item("Sess_Collection_Amount"), Format_AmtWithPaise), 10)
                        AllStr = AllStr & RSet(Format(Dv_Dtl.Item(x).Item("Sess_Dif_Amount"), Format_AmtWithPaise), 10)

                        ' A positive difference is marked Ex and a negative one Sh; zero gets no
                        ' marker and leaves the row 37 characters wide.
                        If Val(Dv_Dtl.Item(x).Item("Sess_Dif_Amount")) > 0 Then
                            AllStr = AllStr & RSet("Ex", RowPos - 37)
                        ElseIf Val(Dv_Dtl.Item(x).Item("Sess_Dif_Amount")) < 0 Then
                            AllStr = AllStr & RSet("Sh", RowPos - 37)
                        End If
                        Pending = Pending + Val(Dv_Dtl.Item(x).Item("Sess_Dif_Amount"))
                    End If
                Next

                AllStr = AllStr & vbCrLf & New String("=", RowPos)
                ' Right-aligning "Total" in 27 places the summed difference under the Difference
                ' column.
                AllStr = AllStr & vbCrLf & RSet("Total", 27)
                AllStr = AllStr & RSet(Format(Pending, Format_AmtWithPaise), 10)
                If Val(Pending) > 0 Then
                    AllStr = AllStr & RSet("Ex", RowPos - 37)
                ElseIf Val(Pending) < 0 Then
                    AllStr = AllStr & RSet("Sh", RowPos - 37)
                End If
                AllStr = AllStr & vbCrLf & New String("=", RowPos)
            End If

            ' Denomination rows are grouped by tender code, and each code's rows must arrive
            ' together.
            If Dv_Denom_Handover.Count > 0 Then
                AllStr = AllStr & vbCrLf
                AllStr = AllStr & vbCrLf & "Denomination Summary"
                AllStr = AllStr & vbCrLf & "===================="

                ' Starting at 0 lets the first row open a group without a subtotal. Total_Amt
                ' still holds the last payment total here and is reset when that first group
                ' opens.
                Denom_Tender_Code = 0
                For x As Integer = 0 To (Dv_Denom_Handover.Count - 1)

                    ' The lookup runs before the group test so a new heading can use the tender's
                    ' description.
                    Screen_Search = Dv_Tender.Find(Dv_Denom_Handover.Item(x).Item("SesDen_Tender_Code").ToString)

                    If Denom_Tender_Code <> Val(Dv_Denom_Handover.Item(x).Item("SesDen_Tender_Code").ToString) Then
                        If Denom_Tender_Code > 0 Then
                            ' The 4 + 19 spaces match the Sno, Denom, " * ", Count and " = "
                            ' widths (4 + 8 + 3 + 5 + 3), so the subtotal lines up under the
                            ' amount column.
                            AllStr = AllStr & vbCrLf & Space(4) & Space(19) & New String("=", 12)
                            AllStr = AllStr & vbCrLf & Space(4) & Space(19) & RSet(Format(Val(Total_Amt), Format_AmtWithPaise), 12)
                            AllStr = AllStr & vbCrLf & Space(4) & Space(19) & New String("=", 12)
                        End If
                        Total_Amt = 0

                        Denom_Tender_Code = Val(Dv_Denom_Handover.Item(x).Item("SesDen_Tender_Code").ToString)
                        Denom_Tender_Type = Val(Dv_Denom_Handover.Item(x).Item("SesDen_Tender_Type").ToString)

                        AllStr = AllStr & vbCrLf & LSet(Dv_Tender.Item(Screen_Search).Item("Description"), 40)
                        AllStr = AllStr & vbCrLf & New String("-", RowPos)
                        ' Only tender types 1 and 5 show denomination and count; other types print
                        ' just the serial number and the amount.
                        If Denom_Tender_Type = 1 Or Denom_Tender_Type = 5 Then
                            AllStr = AllStr & vbCrLf & "Sno Denom      Count         Amount"
                        End If
                        AllStr = AllStr & vbCrLf & New String("-", RowPos)

                    End If


                    ' The serial number is x + 1 over the whole view, so it keeps counting across
                    ' tender groups instead of restarting.
                    AllStr = AllStr & vbCrLf & LSet((x + 1), 4)
                    If Denom_Tender_Type = 1 Or Denom_Tender_Type = 5 Then
                        AllStr = AllStr & LSet(Format(Dv_Denom_Handover.Item(x).Item("SesDen_Denom"), Format_AmtWithPaise), 8)
                        AllStr = AllStr & " * "
                        AllStr = AllStr & RSet(Dv_Denom_Handover.Item(x).Item("SesDen_Count").ToString, 5)

                        AllStr = AllStr & " = "
                    End If
                    ' The row amount and the group total come from SesDen_Amount, not from
                    ' denomination times count.
                    AllStr = AllStr & RSet(Format(Dv_Denom_Handover.Item(x).Item("SesDen_Amount"), Format_AmtWithPaise), 12)
                    Total_Amt = Val(Total_Amt) + Val(Dv_Denom_Handover.Item(x).Item("SesDen_Amount"))
                Next
                ' Closes the last group, which the loop never closes.
                AllStr = AllStr & vbCrLf & Space(4) & Space(19) & New String("=", 12)
                AllStr = AllStr & vbCrLf & Space(4) & Space(19) & RSet(Format(Val(Total_Amt), Format_AmtWithPaise), 12)
                AllStr = AllStr & vbCrLf & New String("=", RowPos)
            End If


            ' Card and wallet lists are printed only for a single session.
            If InStr(Prop_Print_RefNo, ",", vbBinaryCompare) = 0 Then

                If Dv_Paym_Card.Count > 0 Then
                    ModeTable = 0
                    AllStr = AllStr & vbCrLf
                    AllStr = AllStr & vbCrLf & "Credit Card Details"
                    AllStr = AllStr & vbCrLf & New String("-", RowPos)
                    ' Columns of 15 plus a space, 12 and 12 make 40. "Total" right-aligned in 28
                    ' puts the sum under Amount.
                    AllStr = AllStr & vbCrLf & LSet("Terminal", 16) & LSet("Reference", 12) & RSet("Amount", 12)
                    AllStr = AllStr & vbCrLf & New String("-", RowPos)

                    Total_Amt = 0
                    For x As Integer = 0 To Dv_Paym_Card.Count - 1
                        Screen_Search = Dv_Tender.Find(Val(Dv_Paym_Card.Item(x).Item("Bill_Paym_TenderCode")))
                        AllStr = AllStr & vbCrLf & LSet(Dv_Tender.Item(Screen_Search).Item("Description"), 15) & " "
                        ' LSet cuts a longer reference to 12 characters, which keeps the amount
                        ' column aligned.
                        AllStr = AllStr & LSet(Dv_Paym_Card.Item(x).Item("Bill_Paym_Ref_Number"), 12)
                        AllStr = AllStr & RSet(Format(Dv_Paym_Card.Item(x).Item("Bill_Paym_Amount"), Format_AmtWithPaise), 12)
                        Total_Amt = Total_Amt + Val(Dv_Paym_Card.Item(x).Item("Bill_Paym_Amount"))
                    Next
                    AllStr = AllStr & vbCrLf & New String("=", RowPos)
                    AllStr = AllStr & vbCrLf & RSet("Total", 28) & RSet(Format(Total_Amt, Format_AmtWithPaise), 12)
                    AllStr = AllStr & vbCrLf & New String("=", RowPos)
                End If

                ' Uses the same layout and total as the card list.
                If Dv_Paym_Wallet.Count > 0 Then
                    ModeTable = 0
                    AllStr = AllStr & vbCrLf
                    AllStr = AllStr & vbCrLf & "Wallet Details"
                    AllStr = AllStr & vbCrLf & New String("-", RowPos)
                    AllStr = AllStr & vbCrLf & LSet("Terminal", 16) & LSet("Reference", 12) & RSet("Amount", 12)
                    AllStr = AllStr & vbCrLf & New String("-", RowPos)

                    Total_Amt = 0
                    For x As Integer = 0 To Dv_Paym_Wallet.Count - 1
                        Screen_Search = Dv_Tender.Find(Val(Dv_Paym_Wallet.Item(x).Item("Bill_Paym_TenderCode")))
                        AllStr = AllStr & vbCrLf & LSet(Dv_Tender.Item(Screen_Search).Item("Description"), 15) & " "
                        AllStr = AllStr & LSet(Dv_Paym_Wallet.Item(x).Item("Bill_Paym_Ref_Number"), 12)
                        AllStr = AllStr & RSet(Format(Dv_Paym_Wallet.Item(x).Item("Bill_Paym_Amount"), Format_AmtWithPaise), 12)
                        Total_Amt = Total_Amt + Val(Dv_Paym_Wallet.Item(x).Item("Bill_Paym_Amount"))
                    Next
                    AllStr = AllStr & vbCrLf & New String("=", RowPos)
                    AllStr = AllStr & vbCrLf & RSet("Total", 28) & RSet(Format(Total_Amt, Format_AmtWithPaise), 12)
                    AllStr = AllStr & vbCrLf & New String("=", RowPos)
                End If

            End If


            ' Reset because the cash summary's sales total is no longer needed.
            Pending_Des = 0

            If Dv_OutPending.Count > 0 Then
                AllStr = AllStr & vbCrLf
                AllStr = AllStr & vbCrLf & "Outstanding Pending details"
                AllStr = AllStr & vbCrLf & New String("=", RowPos)
                ' The customer column is RowPos - 22 = 18 wide, so "ref/ctr" in 12 and the amount
                ' in 10 complete the 40.
                AllStr = AllStr & vbCrLf & LSet("Customer", RowPos - 22) & LSet("Bill_No", 12) & RSet("Amount", 10)
                AllStr = AllStr & vbCrLf & New String("=", RowPos)

                For x As Integer = 0 To Dv_OutPending.Count - 1
                    AllStr = AllStr & vbCrLf & LSet(Dv_OutPending.Item(x).Item("Cust_Name").ToString, RowPos - 22)
                    AllStr = AllStr & LSet(Dv_OutPending.Item(x).Item("bill_ref_no").ToString & "/" & Dv_OutPending.Item(x).Item("ctr_code").ToString, 12)
                    AllStr = AllStr & RSet(Format(Val(Dv_OutPending.Item(x).Item("Out_ref_amt").ToString), Format_AmtWithPaise), 10)
                    Pending_Des = Val(Pending_Des) + Val(Dv_OutPending.Item(x).Item("Out_ref_amt"))
                Next

                AllStr = AllStr & vbCrLf & New String("=", RowPos)
                ' The label and the total are joined first, then right-aligned together against
                ' the right margin.
                AllStr = AllStr & vbCrLf & RSet("Total : " & Format(Val(Pending_Des), Format_AmtWithPaise), RowPos)
                AllStr = AllStr & vbCrLf & New String("=", RowPos)

            End If
            ' TotalPending is a per-customer subtotal, and Pending_Des is the grand total over all
            ' due rows.
            TotalPending = 0
            Pending_Des = 0
            Dim CustomerName As String = ""

            If Dv_DuePending.Count > 0 Then
                AllStr = AllStr & vbCrLf
                AllStr = AllStr & vbCrLf & "Due Pending details"
                AllStr = AllStr & vbCrLf & New String("=", RowPos)
                ' Prop_SessionPending_Due chooses between a flat list by customer and a list
                ' grouped under customer headings with a day count per bill.
                If Prop_SessionPending_Due = False Then
                    AllStr = AllStr & vbCrLf & LSet("Customer", RowPos - 22) & LSet("Bill_No", 12) & RSet("Amount", 10)
                Else
                    ' Date 12 + Days 6 + Bill_No 12 + Amount 10 = 40.
                    AllStr = AllStr & vbCrLf & LSet("Date", 12) & LSet("Days", RowPos - 34) & LSet("Bill_No", 12) & RSet("Amount", 10)
                End If

                AllStr = AllStr & vbCrLf & New String("=", RowPos)

                For x As Integer = 0 To Dv_DuePending.Count - 1
                    If Prop_SessionPending_Due = False Then
                        AllStr = AllStr & vbCrLf & LSet(Dv_DuePending.Item(x).Item("Cust_Name").ToString, RowPos - 22)
                        AllStr = AllStr & LSet(Dv_DuePending.Item(x).Item("bill_ref_no").ToString & "/" & Dv_DuePending.Item(x).Item("ctr_code").ToString, 12)

                        AllStr = AllStr & RSet(Format(Val(Dv_DuePending.Item(x).Item("due_ref_amt").ToString), Format_AmtWithPaise), 10)
                    Else
                        ' Grouping needs rows sorted by customer name. When the name changes, the
                        ' previous customer's subtotal is printed and reset (not for the first
                        ' customer), and a heading with the new name follows.
                        If CustomerName <> Dv_DuePending.Item(x).Item("Cust_Name").ToString Then
                            If CustomerName <> "" Then
                                ' The bar is exactly as long as the total text below it, so it
                                ' sits right over it.
                                AllStr = AllStr & vbCrLf & RSet(New String("=", Len("Total : " & Format(Val(TotalPending), Format_AmtWithPaise))), RowPos)
                                AllStr = AllStr & vbCrLf & RSet("Total : " & Format(Val(TotalPending), Format_AmtWithPaise), RowPos)
                                TotalPending = 0
                            End If

                            CustomerName = Dv_DuePending.Item(x).Item("Cust_Name").ToString
                            AllStr = AllStr & vbCrLf & LSet(CustomerName, RowPos)
                            AllStr = AllStr & vbCrLf & New String("=", RowPos)
                        End If
                        ' Days run from each bill date to the first session's date: a bill on the
                        ' 10th against a session on the 15th shows 5. TotalDays is fractional if
                        ' either value carries a time of day.
                        Dim TimeSp As TimeSpan = Dv_Head.Item(0).Item("Sess_Date").Subtract(Dv_DuePending.Item(x).Item("bill_date"))
                        AllStr = AllStr & vbCrLf & LSet(Format(Dv_DuePending.Item(x).Item("bill_date"), "dd/MM/yyyy"), 12)
                        AllStr = AllStr & LSet(TimeSp.TotalDays, RowPos - 34)
                        AllStr = AllStr & LSet(Dv_DuePending.Item(x).Item("bill_ref_no").ToString & "/" & Dv_DuePending.Item(x).Item("ctr_code").ToString, 12)

                        AllStr = AllStr & RSet(Format(Val(Dv_DuePending.Item(x).Item("due_ref_amt").ToString), Format_AmtWithPaise), 10)
                    End If

                    ' TotalPending is added in both layouts but printed only in the grouped one.
                    TotalPending = Val(TotalPending) + Val(Dv_DuePending.Item(x).Item("due_ref_amt"))
                    Pending_Des = Val(Pending_Des) + Val(Dv_DuePending.Item(x).Item("due_ref_amt"))

                Next


                ' Prints the last customer's subtotal, which the loop never closes.
                If Prop_SessionPending_Due = True Then
                    AllStr = AllStr & vbCrLf & RSet(New String("=", Len("Total : " & Format(Val(TotalPending), Format_AmtWithPaise))), RowPos)
                    AllStr = AllStr & vbCrLf & RSet("Total : " & Format(Val(TotalPending), Format_AmtWithPaise), RowPos)
                End If


                AllStr = AllStr & vbCrLf & New String("=", RowPos)
                AllStr = AllStr & vbCrLf & RSet("Total Pending : " & Format(Val(Pending_Des), Format_AmtWithPaise), RowPos)
                AllStr = AllStr & vbCrLf & New String("=", RowPos)
            End If

            Pending_Des = 0

            If Dv_Payment.Count > 0 Then

                AllStr = AllStr & vbCrLf
                AllStr = AllStr & vbCrLf & "Payment details"
                AllStr = AllStr & vbCrLf & New String("=", RowPos)
                AllStr = AllStr & vbCrLf & LSet("Distributor", RowPos - 10) & RSet("Amount", 10)
                AllStr = AllStr & vbCrLf & New String("=", RowPos)

                For x As Integer = 0 To Dv_Payment.Count - 1
                    AllStr = AllStr & vbCrLf & LSet(Dv_Payment.Item(x).Item("Ledger_Name").ToString, RowPos - 10)
                    ' Out_Amt is negated for display and for the total, so a stored -250 prints as
                    ' 250.00.
                    AllStr = AllStr & RSet(Format(Val(Dv_Payment.Item(x).Item("Out_Amt").ToString) * -1, Format_AmtWithPaise), 10)
                    Pending_Des = Val(Pending_Des) + (Val(Dv_Payment.Item(x).Item("Out_Amt"))) * -1
                Next

                AllStr = AllStr & vbCrLf & New String("=", RowPos)
                ' The total has no label and is right-aligned to the full width.
                AllStr = AllStr & vbCrLf & RSet(Format(Val(Pending_Des), Format_AmtWithPaise), RowPos)
                AllStr = AllStr & vbCrLf & New String("=", RowPos)
            End If

            Pending_Des = 0

            If Dv_Expense.Count > 0 Then
                AllStr = AllStr & vbCrLf
                AllStr = AllStr & vbCrLf & "Expense details"
                AllStr = AllStr & vbCrLf & New String("=", RowPos)
                ' The ledger name gets RowPos - 10 = 30 characters and the amount 10.
                AllStr = AllStr & vbCrLf & LSet("Ledger", RowPos - 10) & RSet("Amount", 10)
                AllStr = AllStr & vbCrLf & New String("=", RowPos)

                For x As Integer = 0 To Dv_Expense.Count - 1
                    AllStr = AllStr & vbCrLf & LSet(Dv_Expense.Item(x).Item("Ledger_Name").ToString, RowPos - 10)
                    AllStr = AllStr & RSet(Format(Val(Dv_Expense.Item(x).Item("Vouch_Amt").ToString), Format_AmtWithPaise), 10)
                    Pending_Des = Val(Pending_Des) + Val(Dv_Expense.Item(x).Item("Vouch_Amt"))
                Next

                AllStr = AllStr & vbCrLf & New String("=", RowPos)
                AllStr = AllStr & vbCrLf & RSet(Format(Val(Pending_Des), Format_AmtWithPaise), RowPos)
                AllStr = AllStr & vbCrLf & New String("=", RowPos)
            End If

            Pending_Des = 0

            ' Follows the same pattern as the expense section, summing Vouch_Amt.
            If Dv_Income.Count > 0 Then
                AllStr = AllStr & vbCrLf
                AllStr = AllStr & vbCrLf & "Income details"
                AllStr = AllStr & vbCrLf & New String("=", RowPos)
                AllStr = AllStr & vbCrLf & LSet("Ledger", RowPos - 10) & RSet("Amount", 10)
                AllStr = AllStr & vbCrLf & New String("=", RowPos)

                For x As Integer = 0 To Dv_Income.Count - 1
                    AllStr = AllStr & vbCrLf & LSet(Dv_Income.Item(x).Item("Ledger_Name").ToString, RowPos - 10)
                    AllStr = AllStr & RSet(Format(Val(Dv_Income.Item(x).Item("Vouch_Amt").ToString), Format_AmtWithPaise), 10)
                    Pending_Des = Val(Pending_Des) + Val(Dv_Income.Item(x).Item("Vouch_Amt"))
                Next

                AllStr = AllStr & vbCrLf & New String("=", RowPos)
                AllStr = AllStr & vbCrLf & RSet(Format(Val(Pending_Des), Format_AmtWithPaise), RowPos)
                AllStr = AllStr & vbCrLf & New String("=", RowPos)
            End If

            Pending_Des = 0
            Dim Void_Decimal As Integer
            Dim Void_Qty As Double
            ' CenthisQty tracks the most decimal places seen so the total shows enough decimals.
            ' It starts at 0 by default.
            Dim CenthisQty As Integer


            If Dv_Void.Count > 0 Then
                AllStr = AllStr & vbCrLf
                AllStr = AllStr & vbCrLf & "Void Item details"
                AllStr = AllStr & vbCrLf & New String("=", RowPos)
                ' Name RowPos - 20 = 20, a space, counter 6, bill 6 and quantity 7 make 40.
                AllStr = AllStr & vbCrLf & LSet("Name", RowPos - 20) & " " & LSet("Ctr", 6) & LSet("Bill#", 6) & RSet("Qty", 7)
                AllStr = AllStr & vbCrLf & New String("=", RowPos)

                For x As Integer = 0 To Dv_Void.Count - 1
                    Void_Qty = Val(Dv_Void.Item(x).Item("Bill_void_Qty").ToString)
                    Void_Decimal = Val(Dv_Void.Item(x).Item("Item_decimal").ToString)
                    ' Item_decimal sets the decimal places: 0 gives "#0" and 3 gives "#0.000", so
                    ' 1.5 with 1 decimal prints as 1.5.
                    PrintStr = Format(Void_Qty, IIf(Void_Decimal = 0, "#0", "#0." & New String("0", Void_Decimal)))
                    If Void_Decimal > CenthisQty Then
                        CenthisQty = Void_Decimal
                    End If

                    AllStr = AllStr & vbCrLf & LSet(Dv_Void.Item(x).Item("Item_Short_Name").ToString, RowPos - 20)
                    AllStr = AllStr & " "
                    AllStr = AllStr & LSet(Dv_Void.Item(x).Item("Ctr_Code").ToString, 6)
                    AllStr = AllStr & LSet(Dv_Void.Item(x).Item("Bill_Ref_no").ToString, 6)
                    AllStr = AllStr & RSet(PrintStr, 7)
                    Pending_Des = Val(Pending_Des) + Val(Dv_Void.Item(x).Item("Bill_void_Qty"))
                Next

                AllStr = AllStr & vbCrLf & New String("=", RowPos)
                ' For rows of 1.5 (1 decimal) and 2 (0 decimals), the total 3.5 prints with
                ' "#0.0".
                PrintStr = "Total Qty : " & Format(Pending_Des, IIf(CenthisQty = 0, "#0", "#0." & New String("0", CenthisQty)))
                AllStr = AllStr & vbCrLf & RSet(PrintStr, RowPos)

                AllStr = AllStr & vbCrLf & New String("=", RowPos)
            End If
            AllStr = AllStr & vbCrLf
            AllStr = AllStr & vbCrLf

            ' "Session Handover by" is 19 characters, and RSet pads the signatory label to the
            ' remaining 21. The line fills 40, so the centring below adds no spaces.
            PrintStr = "Session Handover by"
            PrintStr = PrintStr & RSet("Authorised Signatory", RowPos - PrintStr.Length)
            AllStr = AllStr & vbCrLf & Space((RowPos - PrintStr.Length) / 2) & PrintStr
            AllStr = AllStr & vbCrLf

            ' This text is 26 characters, so (40 - 26) / 2 = 7 leading spaces.
            PrintStr = "*** Session Settlement ***"
            AllStr = AllStr & vbCrLf & Space((RowPos - PrintStr.Length) / 2) & PrintStr


            ' As with the top margin, Bottom_Skip + 1 line breaks are added.
            For x As Integer = 0 To Session_Print_Ini.Bottom_Skip
                AllStr = AllStr & vbCrLf
            Next
            ' The Auto_Cut string is appended unchanged after the feed lines, so it reaches the
            ' printer at the very end of the text.
            If Session_Print_Ini.Auto_Cut <> String.Empty Then
                AllStr = AllStr & vbCrLf & Session_Print_Ini.Auto_Cut
            End If

            FilePath = MyappPath & "\SesSettlement.txt"
            ' CreateText overwrites any earlier SesSettlement.txt, so only the latest report is
            ' kept.
            fl = File.CreateText(FilePath)
            fl.WriteLine(AllStr)
            fl.Close()
            fl.Dispose()


            ' In preview mode the file is written but nothing is sent to a printer.
            If Prop_Preview = False Then

                If Session_Print_Ini.RawPrint Then
                    ' Sends the file to the printer chosen at the start: the configured name, or
                    ' the default.
                    DosPrint.SendFileToPrinter(PrintDialog1.PrinterSettings.PrinterName, FilePath)
                Else
                    ' The path is quoted so a folder with spaces still runs. Close releases the
                    ' process component without waiting for the batch file to finish.
                    CmdPromopt_Process.StartInfo.FileName = """" & MyappPath & "\SesSettlement.bat" & """"
                    CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    CmdPromopt_Process.Close()
                End If
            End If

        Catch ex As Exception
            ' A failure anywhere, such as a missing row or a lookup with no match, ends up here.
            ' Sections not yet built and any later file write or print are then skipped.
            ShowErrorMsg("Printing", "SessSettlement_DosPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        Finally
            ' The dialog is disposed on both success and error.
            PrintDialog1.Dispose()
        End Try
    End Sub

End Class
