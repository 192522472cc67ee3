' Builds a plain-text session settlement report for a 40-column printer from DataViews held on the
' class (Dv_Head, Dv_Tender, Dv_Sales, Dv_Dtl, Dv_Category, Dv_Paym). The report is written to a
' text file under MyappPath and then sent to the printer, either as raw bytes or by running a
' batch file. Print_Session_Item_Report refills Dv_Head and Dv_Dtl through query functions, runs
' the item report job, then drops the cached DataTables and disposes the views.
' Get_SessSettle_ItemRep_Print_Categ_Dv selects either by session code or by date range and groups
' detail rows by major category. Each view must be filled before a print job reads it, because the
' job reads row 0 directly.
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Security.Cryptography
Imports C1.C1Report
Imports C1.Win.C1BarCode
Imports RawPrint

Partial Public Class Cls_Print

#Region "Session Settlement Print"

    ''' <summary>
    ''' Builds the whole report in one string, Vsql, section by section; a section is printed only
    ''' when its view has rows. Each row is a 25-character label followed by a value right-aligned
    ''' in the remaining 15 characters.
    ''' </summary>
    Private Sub SessSettlement_Restaurant_DosPrint_Job_01()
        Dim Vsql As String
        Dim I As Integer = 0
        Dim stitle As String = ""
        Dim i_space As Integer = 0
        Dim J As Integer, Y As Integer
        Dim Try_Print_Pos As Integer
        ' The dialog is never shown; it only carries the printer settings, which use the default
        ' printer unless Session_Print_Ini names one.
        Dim ps As New PrintDialog()

        Dim Head_NetAmt_Final As Double = 0
        Dim Head_NetAmt_Round As Double = 0
        Dim Head_RoundOff_Amt As Double = 0
        Dim Vat_Tot_Amount As Double = 0
        Try
            ps.PrinterSettings = New PrinterSettings
            If Session_Print_Ini.Printer_Name <> String.Empty Then
                ps.PrinterSettings.PrinterName = Session_Print_Ini.Printer_Name
            End If
            ps.AllowSelection = True


            ' Line width in characters; every rule, centring step and the 25 + 15 column split is
            ' derived from it.
            Try_Print_Pos = 40

            Vsql = String.Empty
            ' For is inclusive, so Top_Skip of 2 emits three blank lines before the heading.
            For J = 0 To Session_Print_Ini.Top_Skip
                Vsql = Vsql + ChrW(13) + ChrW(10)
            Next
            ' Centres the company name. With a name of length 11, 20 - 5.5 = 14.5, and the
            ' conversion to Integer rounds to even, giving 14 spaces. A name longer than 40 gives
            ' a negative count, which makes Space throw, and the Catch reports it.
            Vsql = Vsql + vbCrLf + Space((Try_Print_Pos / 2) - (Len(Prop_CompName) / 2)) + Prop_CompName

            stitle = "Session Report"
            ' For "Session Report" (14 characters), (40 - 14) / 2 = 13 leading spaces; the same
            ' centring is used for every section heading.
            stitle = Space((Try_Print_Pos - Len(stitle)) / 2) + stitle
            Vsql = Vsql + vbCrLf + stitle

            stitle = Prop_Print_Period_Title
            stitle = Space((Try_Print_Pos - Len(stitle)) / 2) + stitle
            Vsql = Vsql + vbCrLf + stitle

            If Dv_Head.Count > 0 Then
                Vsql = Vsql + vbCrLf
                Vsql = Vsql + vbCrLf

                stitle = "SALES"
                stitle = Space((Try_Print_Pos - Len(stitle)) / 2) + stitle
                Vsql = Vsql + vbCrLf + stitle

                Vsql = Vsql + vbCrLf + New String("="c, Try_Print_Pos)


                ' The plain Sales line and the dashed rule below the adjustments appear only when
                ' basic and net differ, so a session with no adjustments shows just Total Sales.
                If Val(Dv_Head(0).Item("Bill_Basic_Amt")) <> Val(Dv_Head(0).Item("Bill_Net_Amt")) Then
                    ' LSet pads or cuts the label to exactly 25 characters; RSet right-aligns the
                    ' formatted amount in 15 and keeps only its leftmost 15 characters if it is
                    ' longer.
                    stitle = LSet("Sales", 25) + RSet(Format(Val(Dv_Head(0).Item("Bill_Basic_Amt")), Format_AmtWithPaise), Try_Print_Pos - 25)
                    Vsql = Vsql + vbCrLf + stitle
                End If

                If Val(Dv_Head(0).Item("Bill_Item_Disc_Amt")) <> 0 Then
                    stitle = LSet("   (-) Discount ", 25) + RSet(Format(Val(Dv_Head(0).Item("Bill_Item_Disc_Amt")), Format_AmtWithPaise), Try_Print_Pos - 25)
                    Vsql = Vsql + vbCrLf + stitle
                End If

                If Val(Dv_Head(0).Item("Bill_Cash_Disc1_Amt")) <> 0 Then
                    stitle = LSet("   (-) Cash Discount ", 25) + RSet(Format(Val(Dv_Head(0).Item("Bill_Cash_Disc1_Amt")), Format_AmtWithPaise), Try_Print_Pos - 25)
                    Vsql = Vsql + vbCrLf + stitle
                End If

                If Val(Dv_Head(0).Item("Bill_Vat_Amt")) <> 0 Then
                    stitle = LSet("   (+) Tax ", 25) + RSet(Format(Val(Dv_Head(0).Item("Bill_Vat_Amt")), Format_AmtWithPaise), Try_Print_Pos - 25)
                    Vsql = Vsql + vbCrLf + stitle
                End If

                If Val(Dv_Head(0).Item("Bill_SrvTax_Amt")) <> 0 Then
                    stitle = LSet("   (+) Service Tax ", 25) + RSet(Format(Val(Dv_Head(0).Item("Bill_SrvTax_Amt")), Format_AmtWithPaise), Try_Print_Pos - 25)
                    Vsql = Vsql + vbCrLf + stitle
                End If

                If Val(Dv_Head(0).Item("Bill_SrvChrg_Amt")) <> 0 Then
                    stitle = LSet("   (+) Service Charge ", 25) + RSet(Format(Val(Dv_Head(0).Item("Bill_SrvChrg_Amt")), Format_AmtWithPaise), Try_Print_Pos - 25)
                    Vsql = Vsql + vbCrLf + stitle
                End If

                If Val(Dv_Head(0).Item("Bill_Round_Off_Amt")) <> 0 Then
                    stitle = LSet("   RoundOff ", 25) + RSet(Format(Val(Dv_Head(0).Item("Bill_Round_Off_Amt")), Format_AmtWithPaise), Try_Print_Pos - 25)
                    Vsql = Vsql + vbCrLf + stitle
                End If

                If Val(Dv_Head(0).Item("Bill_Basic_Amt")) <> Val(Dv_Head(0).Item("Bill_Net_Amt")) Then
                    Vsql = Vsql + vbCrLf + New String("-"c, Try_Print_Pos)
                End If
                stitle = LSet("Total Sales", 25) + RSet(Format(Val(Dv_Head(0).Item("Bill_Net_Amt")), Format_AmtWithPaise), Try_Print_Pos - 25)
                Vsql = Vsql + vbCrLf + stitle

                Vsql = Vsql + vbCrLf + New String("="c, Try_Print_Pos)
            End If

            If Dv_Tender.Count > 0 Then
                Vsql = Vsql + vbCrLf
                Vsql = Vsql + vbCrLf

                stitle = "Tender"
                stitle = Space((Try_Print_Pos - Len(stitle)) / 2) + stitle
                Vsql = Vsql + vbCrLf + stitle

                Vsql = Vsql + vbCrLf + New String("="c, Try_Print_Pos)

                Dim TotTenderAmt As Double = 0
                For Y = 0 To Dv_Tender.Count - 1
                    ' Tender row layout: name cut to 15 characters, the contribution share
                    ' prefixed with "%" and right-aligned in 10, and the amount in the last 15
                    ' columns.
                    stitle = LSet(Mid(Dv_Tender(Y).Item("Print_Name") & "", 1, 15), 15) + RSet("%" & Format(Val(Dv_Tender(Y).Item("ContPerc") & ""), "#0.00"), 10) + RSet(Format(Val(Dv_Tender(Y).Item("Bill_Paym_Amount")), Format_AmtWithPaise), Try_Print_Pos - 25)
                    Vsql = Vsql + vbCrLf + stitle
                    TotTenderAmt = Val(TotTenderAmt) + Val(Dv_Tender(Y).Item("Bill_Paym_Amount"))
                Next

                Vsql = Vsql + vbCrLf + New String("-"c, Try_Print_Pos)
                ' The total is summed from the printed rows in the loop above rather than read
                ' from the query.
                stitle = LSet("Total", 25) + RSet(Format(Val(TotTenderAmt), Format_AmtWithPaise), Try_Print_Pos - 25)
                Vsql = Vsql + vbCrLf + stitle

                Vsql = Vsql + vbCrLf + New String("="c, Try_Print_Pos)
            End If

            If Dv_Sales.Count > 0 Then
                Vsql = Vsql + vbCrLf
                Vsql = Vsql + vbCrLf

                stitle = "User"
                stitle = Space((Try_Print_Pos - Len(stitle)) / 2) + stitle
                Vsql = Vsql + vbCrLf + stitle

                Vsql = Vsql + vbCrLf + New String("="c, Try_Print_Pos)

                For Y = 0 To Dv_Sales.Count - 1
                    stitle = LSet(Mid(Dv_Sales(Y).Item("User_Name") & "", 1, 25), 25) + RSet(Format(Val(Dv_Sales(Y).Item("Bill_Net_Amt")), Format_AmtWithPaise), Try_Print_Pos - 25)
                    Vsql = Vsql + vbCrLf + stitle
                Next

                Vsql = Vsql + vbCrLf + New String("="c, Try_Print_Pos)
            End If

            If Dv_Dtl.Count > 0 Then
                Vsql = Vsql + vbCrLf
                Vsql = Vsql + vbCrLf

                stitle = "Orders & Tickets"
                stitle = Space((Try_Print_Pos - Len(stitle)) / 2) + stitle
                Vsql = Vsql + vbCrLf + stitle

                Vsql = Vsql + vbCrLf + New String("="c, Try_Print_Pos)

                stitle = "Orders"
                Vsql = Vsql + vbCrLf + stitle
                Vsql = Vsql + vbCrLf + New String("-"c, Len(stitle))
                ' The count is printed as a bare number, without the amount format used for the
                ' other values.
                stitle = LSet("Order Count", 25) + RSet(Val(Dv_Dtl(0).Item("Order_Count") & ""), Try_Print_Pos - 25)
                Vsql = Vsql + vbCrLf + stitle

                If Val(Dv_Dtl(0).Item("Submitted")) <> 0 Then
                    stitle = LSet("   Submitted (" & Val(Dv_Dtl(0).Item("Submitted_Count")) & ")", 25) + RSet(Format(Val(Dv_Dtl(0).Item("Submitted")), Format_AmtWithPaise), Try_Print_Pos - 25)
                    Vsql = Vsql + vbCrLf + stitle
                End If

                If Val(Dv_Dtl(0).Item("Void")) <> 0 Then
                    stitle = LSet("   Void (" & Val(Dv_Dtl(0).Item("Void_count")) & ")", 25) + RSet(Format(Val(Dv_Dtl(0).Item("Void")), Format_AmtWithPaise), Try_Print_Pos - 25)
                    Vsql = Vsql + vbCrLf + stitle
                End If

                If Val(Dv_Dtl(0).Item("Compl")) <> 0 Then
                    stitle = LSet("   Complement (" & Val(Dv_Dtl(0).Item("Compl_Count")) & ")", 25) + RSet(Format(Val(Dv_Dtl(0).Item("Compl")), Format_AmtWithPaise), Try_Print_Pos - 25)
                    Vsql = Vsql + vbCrLf + stitle
                End If

                Vsql = Vsql + vbCrLf
                stitle = "KOT"
                Vsql = Vsql + vbCrLf + stitle
                Vsql = Vsql + vbCrLf + New String("-"c, Len(stitle))

                ' The KOT figures come from Dv_Head row 0, although this section is guarded by
                ' Dv_Dtl.Count. Dv_Head must therefore have a row too; if it is empty, the indexer
                ' throws and the Catch reports the error.
                stitle = LSet("KOT Count", 25) + RSet(Val(Dv_Head(0).Item("Ticket_Count") & ""), Try_Print_Pos - 25)
                Vsql = Vsql + vbCrLf + stitle

                If Val(Dv_Head(0).Item("Paid_amt")) <> 0 Then
                    stitle = LSet("   paid (" & Val(Dv_Head(0).Item("Paid_Count")) & ")", 25) + RSet(Format(Val(Dv_Head(0).Item("Paid_amt")), Format_AmtWithPaise), Try_Print_Pos - 25)
                    Vsql = Vsql + vbCrLf + stitle
                End If

                If Val(Dv_Head(0).Item("UnPaid_Amt")) <> 0 Then
                    stitle = LSet("   Unpaid (" & Val(Dv_Head(0).Item("UnPaid_Count")) & ")", 25) + RSet(Format(Val(Dv_Head(0).Item("UnPaid_Amt")), Format_AmtWithPaise), Try_Print_Pos - 25)
                    Vsql = Vsql + vbCrLf + stitle
                End If

                ' The average is printed exactly as the query supplied it; nothing is divided
                ' here.
                stitle = LSet("Sales Total/KOT Count", 25) + RSet(Format(Val(Dv_Head(0).Item("Avg_Amt") & ""), Format_AmtWithPaise), Try_Print_Pos - 25)
                Vsql = Vsql + vbCrLf + stitle

                Vsql = Vsql + vbCrLf + New String("="c, Try_Print_Pos)
            End If

            If Dv_Category.Count > 0 Then
                Vsql = Vsql + vbCrLf
                Vsql = Vsql + vbCrLf

                stitle = "Type Sales"
                stitle = Space((Try_Print_Pos - Len(stitle)) / 2) + stitle
                Vsql = Vsql + vbCrLf + stitle

                Vsql = Vsql + vbCrLf + New String("="c, Try_Print_Pos)

                Dim Dv_Category_Tot_Amt As Double = 0

                For Y = 0 To Dv_Category.Count - 1
                    stitle = LSet(Mid(Dv_Category(Y).Item("Int_Name") & "", 1, 15), 15) + RSet("%" & Format(Val(Dv_Category(Y).Item("ContPerc") & ""), "#0.00"), 10) + RSet(Format(Val(Dv_Category(Y).Item("Bill_Net_Amt")), Format_AmtWithPaise), Try_Print_Pos - 25)
                    Vsql = Vsql + vbCrLf + stitle
                    Dv_Category_Tot_Amt = Val(Dv_Category_Tot_Amt) + Val(Dv_Category(Y).Item("Bill_Net_Amt"))
                Next

                Vsql = Vsql + vbCrLf + New String("-"c, Try_Print_Pos)
                stitle = LSet("Total", 25) + RSet(Format(Val(Dv_Category_Tot_Amt), Format_AmtWithPaise), Try_Print_Pos - 25)
                Vsql = Vsql + vbCrLf + stitle

                Vsql = Vsql + vbCrLf + New String("="c, Try_Print_Pos)
            End If

            ' Printed under the heading "Category Sales" and keyed by Maj_Name from Dv_Paym, using
            ' the same three-column layout as the tender rows.
            If Dv_Paym.Count > 0 Then
                Vsql = Vsql + vbCrLf
                Vsql = Vsql + vbCrLf

                stitle = "Category Sales"
                stitle = Space((Try_Print_Pos - Len(stitle)) / 2) + stitle
                Vsql = Vsql + vbCrLf + stitle

                Vsql = Vsql + vbCrLf + New String("="c, Try_Print_Pos)

                Dim Dv_Paym_Tot_Amt As Double = 0
                For Y = 0 To Dv_Paym.Count - 1
                    stitle = LSet(Mid(Dv_Paym(Y).Item("Maj_Name") & "", 1, 15), 15) + RSet("%" & Format(Val(Dv_Paym(Y).Item("ContPerc") & ""), "#0.00"), 10) + RSet(Format(Val(Dv_Paym(Y).Item("Bill_Net_Amt")), Format_AmtWithPaise), Try_Print_Pos - 25)
                    Vsql = Vsql + vbCrLf + stitle
                    Dv_Paym_Tot_Amt = Val(Dv_Paym_Tot_Amt) + Val(Dv_Paym(Y).Item("Bill_Net_Amt"))
                Next

                Vsql = Vsql + vbCrLf + New String("-"c, Try_Print_Pos)
                stitle = LSet("Total", 25) + RSet(Format(Val(Dv_Paym_Tot_Amt), Format_AmtWithPaise), Try_Print_Pos - 25)
                Vsql = Vsql + vbCrLf + stitle

                Vsql = Vsql + vbCrLf + New String("="c, Try_Print_Pos)
            End If

            Vsql = Vsql + vbCrLf

            stitle = "*** Session Report ***"
            Vsql = Vsql + vbCrLf + Space((Try_Print_Pos - stitle.Length) / 2) + stitle

            ' As with the top margin, the inclusive loop emits Bottom_Skip + 1 line breaks.
            For J = 0 To Session_Print_Ini.Bottom_Skip
                Vsql = Vsql + vbCrLf
            Next

            ' The configured auto-cut text is appended verbatim as the last line, so the cut
            ' happens after the bottom margin.
            If Session_Print_Ini.Auto_Cut <> String.Empty Then
                Vsql = Vsql + vbCrLf + Session_Print_Ini.Auto_Cut
            End If

            Dim Path As String, sw As StreamWriter
            ' The file name is fixed, and File.CreateText overwrites it, so each run replaces the
            ' previous report.
            Path = MyappPath & "\" & "SesSettlement" & ".txt"
            sw = File.CreateText(Path)
            sw.WriteLine(Vsql)
            ' The writer is closed before any printing starts, so the whole text is flushed to
            ' disk before the file is sent or the batch file reads it.
            sw.Close()
            sw.Dispose()

            ' In preview mode the file is still written, but nothing is sent to the printer.
            If Prop_Preview = False Then
                If Session_Print_Ini.RawPrint = True Then
                    ' Sends the file's contents unchanged to the printer named in the settings, so
                    ' the auto-cut characters and spacing reach the printer exactly as built.
                    DosPrint.SendFileToPrinter(ps.PrinterSettings.PrinterName, Path)
                Else
                    ' Runs the batch file with the same base name next to the report file; the
                    ' surrounding quotes keep paths with spaces intact.
                    CmdPromopt_Process.StartInfo.FileName = """" & MyappPath & "\" & "SesSettlement" & ".bat" & """"
                    CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    ' Close frees the Process object's resources; it does not wait for the batch
                    ' file to finish.
                    CmdPromopt_Process.Close()
                End If
            End If

        Catch ex As Exception
            ' On any error the message is shown and nothing further happens; the Finally block
            ' still disposes the dialog.
            Call ShowErrorMsg("Printing", "SessSettlement_Restaurant_DosPrint_Job_01", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
            ps.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Both branches call the same job, so Prop_Print_Job_Id has no effect on the output, and
    ''' nothing is printed when DOS mode is off. Dv_Tender, Dv_Sales and Dv_Paym are not refilled
    ''' here but are still disposed. They must already hold views, since there is no Try in this
    ''' method to catch a null reference.
    ''' </summary>
    Public Sub Print_Session_Item_Report()
        Dv_Head = Get_SessSettle_ItemRep_Print_Categ_Dv()
        Dv_Dtl = Get_SessSettle_ItemRep_Print_Item_Dv()

        If Prop_DosMode_Print = True Then
            If Prop_Print_Job_Id = 1 Then
                SessSettlement_ItemReport_DosPrint_Job_01()
            Else
                SessSettlement_ItemReport_DosPrint_Job_01()
            End If
        Else

        End If

        ' Drops the cached result tables by name once printing is done, so the next report starts
        ' from a fresh query.
        Con.Remove_DataTable("SessSettle_Print_Head", False)
        Con.Remove_DataTable("SessSettle_Print_Dtl", False)

        Dv_Head.Dispose()
        Dv_Tender.Dispose()
        Dv_Dtl.Dispose()
        Dv_Sales.Dispose()
        Dv_Paym.Dispose()

    End Sub

    ''' <summary>
    ''' Returns one row per major category for the chosen session or dates. Each row holds the
    ''' summed quantity and net amount and each one's percentage share of the grand total. The
    ''' result table is stored in the shared DataSet as "SessSettle_Print_Head".
    ''' </summary>
    Private Function Get_SessSettle_ItemRep_Print_Categ_Dv() As DataView
        Dim Dv As DataView, Qry_Condt As String = String.Empty

        ' Session code is the default filter; isnull turns a bill with no payment row, and
        ' therefore no session code, into 0.
        Qry_Condt = " isnull(Bill_Paym_Sess_Code, 0) = " & Val(Prop_Print_RefNo)

        ' A reference number of 0 switches to a date filter: a single day uses equality, and a
        ' range uses BETWEEN, which includes both end dates. The dates are sent as MM/dd/yyyy
        ' string literals.
        If Prop_Print_RefNo = 0 Then
            If Prop_Print_FromDate = Prop_Print_ToDate Then
                Qry_Condt = " Bill_Date = '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "'"
            Else
                Qry_Condt = " Bill_Date between '" & Format(Prop_Print_FromDate, "MM/dd/yyyy") & "' and '" & Format(Prop_Print_ToDate, "MM/dd/yyyy") & "'"
            End If
        End If
        ' The parentheses keep the chosen filter intact while OR adds every detail row whose
        ' Pending is 0, whatever its session or date.
        If Print_Pending_Due = True Then
            Qry_Condt = "(" & Qry_Condt & ") or d.Pending = 0"
        End If

        SqlQuery = "select Maj_Name"
        SqlQuery += ", Sum(d.Bill_Qty) as Bill_Qty"
        SqlQuery += ", Sum(d.Bill_Net_Amt) as Bill_Net_Amt"
        ' The windowed SUM over the grouped sums gives the grand total across all categories. For
        ' example, a category with 30 of 120 items gets 30 * 100.00 / 120 = 25.00. The 100.00
        ' forces decimal arithmetic so integer quantities are not truncated, and a grand total of
        ' zero makes the division fail.
        SqlQuery += ", round((Sum(d.Bill_Qty) * 100.00) / (Sum(Sum(d.Bill_Qty)) over()), 2) as AmtContPerc"
        ' As written, the column aliased QtyContPerc holds the net-amount share, and AmtContPerc
        ' holds the quantity share.
        SqlQuery += ", round((Sum(d.Bill_Net_Amt) * 100.00) / (Sum(Sum(d.Bill_Net_Amt)) over()), 2) as QtyContPerc"

        SqlQuery += " from View_Ticket_Dtl d"

        SqlQuery += " inner join Mast_Item on Item_Code = Bill_Item_Code"
        SqlQuery += " inner join Mast_Category_Major on Maj_Code = Item_Cat_Major"

        SqlQuery += " inner join View_Ticket_Head h on h.Bill_No = d.Bill_No"
        ' The outer join supplies Bill_Paym_Sess_Code for the session filter while still keeping
        ' bills that have no payment row.
        SqlQuery += " left outer join View_Bill_Payment on Bill_Paym_Tran_no = h.Bill_No"
        SqlQuery += " where " & Qry_Condt

        SqlQuery += " group by Maj_Name"
        SqlQuery += " Order by Maj_Name"

        ' Removes any table of this name left from an earlier call before filling it again.
        Con.Remove_DataTable("SessSettle_Print_Head", False)
        Con.Fill_DataSet(SqlQuery, "SessSettle_Print_Head", False)
        ' The view adds no filter or sort, so rows keep the query's Maj_Name order.
        Dv = New DataView(Con.Con_DataSet.Tables("SessSettle_Print_Head"), "", "", DataViewRowState.CurrentRows)
        Return Dv
    End Function

#End Region

End Class
