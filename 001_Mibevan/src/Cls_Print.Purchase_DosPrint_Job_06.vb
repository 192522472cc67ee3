' Builds a purchase goods-received report as one fixed-width, 136-column text block and sends it
' to a printer, unless preview is on. The header comes from the first rows of Dv_Head, Dv_Cust and
' Dv_Sales. Each Dv_Dtl row is matched to its item and to two batch-detail/batch chains: one for
' the current batch and one for the previous batch. This lets a row show both current and earlier
' rates. Running totals and a summary percentage are added at the end, and the text is written to
' PurcPrint.txt in the application path. The file is then either sent raw to the printer or handed
' to PurcPrint.bat, and any exception is reported through ShowErrorMsg.
Option Strict Off
Option Explicit On

Imports System.Diagnostics
Imports RawPrint.RawPrinterHelper
Imports System.Drawing.Printing

Partial Public Class Cls_Print

#Region "Text printing"
    ''' <summary>
    ''' Every line is appended to the single string L_Linestring, joined with CrLf, so the column
    ''' widths used in the header, detail and total sections must stay in step with one another.
    ''' </summary>
    Private Sub Purchase_DosPrint_Job_06()

        ' Used here only as a holder for PrinterSettings. The dialog is never shown in this
        ' method, so the printer name comes from the ini setting or the default.
        Dim LprintDialog1 As New PrintDialog

        Dim L_BookCode As String
        ' Serial number starts at VB's default of 0 and rises by one per detail row, so rows are
        ' numbered 1, 2, 3 and so on.
        Dim L_Srno As Int32
        Dim L_Linestring As String
        Dim L_GstTmpString As String
        Dim i As Int32
        ' Find results are held as Object and compared with zero. A negative value is treated as
        ' "no matching row".
        Dim L_Found As Object
        Dim L_Find As Object
        Dim L_Pagesize As Int32
        Dim srno As Int32
        Dim L_Itemcode As Int64
        Dim L_ItemName As String
        Dim L_Decimal As Integer
        Dim l_Qty As Double
        Dim L_Free As Double
        Dim L_Rate As Double
        Dim L_Mrp As Double
        Dim L_sRate As Double
        Dim L_CDisc As Double
        Dim L_Tax As Double
        Dim L_Otherchgs As Double
        Dim L_NetAmt As Double
        Dim L_Samount As Double
        Dim lg_Taxable As Double
        Dim L_ROI As Double


        ' The lg_ totals rely on VB's zero default and are only ever added to inside the detail
        ' loop.
        Dim lg_Qty As Double
        Dim lg_Free As Double
        Dim lg_Cdisc As Double
        Dim lg_Tax As Double
        Dim lg_NetAmt As Double
        Dim lg_Purchase As Double
        Dim lg_PrvPurchase As Double
        Dim l_Qtystring As String
        Dim L_PrvQty As Double
        Dim L_prvFree As Double
        Dim L_Print As Integer
        Dim L_prvBatchmrp As Double
        Dim L_prvBatchSellingRate As Double
        Dim L_PrvTaxable As Double
        Dim L_PrvSTaxable As Double
        Dim L_Prvroi As Double
        Dim L_PrvSAmount As Double
        Dim L_PrvPAmount As Double
        Dim l_PrvPurchase As Double
        ' The header-level ROI or profit percent, taken from the first Dv_Sales row. It is printed
        ' again in the total line.
        Dim L_RoiperRow As Double


        Try

            LprintDialog1.PrinterSettings = New Drawing.Printing.PrinterSettings
            ' With an empty name, the new PrinterSettings keeps the system default printer.
            If Purchase_Print_Ini.Printer_Name <> String.Empty Then LprintDialog1.PrinterSettings.PrinterName = Purchase_Print_Ini.Printer_Name
            LprintDialog1.AllowSelection = True

            ' All centring and padding below are derived from this width. Changing it shifts every
            ' Space() calculation.
            L_Pagesize = 136
            L_Linestring = PC_NormalSize
            ' The padding is half the width minus the whole name length, which centres the name if
            ' each character prints at double width. For example, a 20-character name gets 68 - 20
            ' = 48 spaces.
            L_Linestring = L_Linestring & ControlChars.CrLf & PC_Condensed & Space(L_Pagesize / 2 - Len(Prop_CompName)) & PC_DoubleSize & Prop_CompName
            ' The book description is chosen by screen code 16 plus this purchase's book type. Val
            ' forces the book type to a number before it goes into the SQL text.
            L_BookCode = ModCommon_Variables.Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 16 and Tran_ref_Book_Type = " & Val(Dv_Head.Item(0)("purc_book_type").ToString & ""))
            ' The Double result is implicitly rounded to an Integer under Option Strict Off. For
            ' example, a 15-character title gives 68 - 7.5 = 60.5, which banker's rounding turns
            ' into 60 spaces.
            L_Linestring = L_Linestring & ControlChars.CrLf & Space(L_Pagesize / 2 - L_BookCode.Length / 2) & L_BookCode
            If Prop_Duplicate = True Then
                L_BookCode = "DUPLICATE COPY"
                L_Linestring = L_Linestring & ControlChars.CrLf
                L_Linestring = L_Linestring & ControlChars.CrLf & Space(L_Pagesize / 2 - L_BookCode.Length / 2) & L_BookCode
                L_Linestring = L_Linestring & ControlChars.CrLf
            End If


            ' The distributor code is looked up in Dv_Cust without checking the result. An index
            ' below zero fails at the Item call and sends the whole print to the Catch block.
            L_BookCode = Dv_Head.Item(0)("Purc_Dist_Code")
            i = Dv_Cust.Find(L_BookCode)
            L_BookCode = Dv_Cust.Item(i)("Dist_Name").ToString & ""
            L_Linestring = L_Linestring & ControlChars.CrLf & "Distributor Name " & L_BookCode

            ' The padding works out to 136 - 48 = 88, so 17 (label) + 10 (date) + 88 + 11 ("GRN
            ' Date : ") + 10 (date) fills exactly 136 columns.
            L_Linestring = L_Linestring & ControlChars.CrLf & "Invoice Date   : " & Format(Dv_Head.Item(0)("Purc_Inv_Dt"), "dd/MM/yyyy") & Space(L_Pagesize - 11 - 20 - 17) & "GRN Date : " & Format(Dv_Head.Item(0)("Purc_Date"), "dd/MM/yyyy")
            L_BookCode = Dv_Head.Item(0)("Purc_Inv_no").ToString
            ' The padding shrinks as the invoice number grows: 17 + len + (98 - len) + 11 + 10 =
            ' 136. An invoice number longer than 98 characters would make the Space count
            ' negative.
            L_Linestring = L_Linestring & ControlChars.CrLf & "Invoice Number : " & L_BookCode & Space(L_Pagesize - L_BookCode.Length - 38) & "GRN No   : " & RSet(Val(Dv_Head.Item(0)("Purc_Ref_no")), 10)


            L_BookCode = Dv_Head.Item(0)("Purc_Inv_Amt").ToString
            ' Print_Profit = 1 switches every ROI figure in the report to the profit figure. The
            ' column captions follow the same flag.
            L_RoiperRow = Val(Dv_Sales(0)("ROI_Perc").ToString)
            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then L_RoiperRow = Val(Dv_Sales(0)("Profit_Perc").ToString)
            If Val(Purchase_Print_Ini.Print_Profit) = 0 Then
                ' Here 17 + 12 + (136 - 50 = 86) + 11 + 10 = 136, so the right-hand value ends at
                ' the last column.
                L_Linestring = L_Linestring & ControlChars.CrLf & "Invoice Amount : " & RSet(Format(Val(L_BookCode), ModCommon_Variables.Format_AmtWithPaise), 12) & Space(L_Pagesize - 17 - 12 - 21) & "R.O.I %  : " & RSet(Format(L_RoiperRow, "#0.00"), 10)
            Else
                L_Linestring = L_Linestring & ControlChars.CrLf & "Invoice Amount : " & RSet(Format(Val(L_BookCode), ModCommon_Variables.Format_AmtWithPaise), 12) & Space(L_Pagesize - 17 - 12 - 21) & "Profit % : " & RSet(Format(L_RoiperRow, "#0.00"), 10)
            End If
            ' Under Option Strict Off, a non-zero discount amount counts as True in this Or. For
            ' example, 2.5% and 125 becomes "2.50%, " followed by 125 in the shared amount format.
            If Val(Dv_Head.Item(0)("Purc_Cash_Disc1_Perc").ToString) > 0 Or Val(Dv_Head.Item(0)("Purc_Cash_Disc1_Amt").ToString) Then
                L_BookCode = Format(Val(Dv_Head.Item(0)("Purc_Cash_Disc1_Perc").ToString), "#0.00") & "%, " & Format(Val(Dv_Head.Item(0)("Purc_Cash_Disc1_Amt").ToString), ModCommon_Variables.Format_AmtWithPaise)
            End If

            ' L_PrvSAmount holds the header's profit amount here only. The detail loop later
            ' reuses it for a per-row amount.
            L_PrvSAmount = Val(Dv_Sales(0)("Profit_Amt").ToString)
            If Val(Purchase_Print_Ini.Print_Profit) = 0 Then
                ' The same 136-column split as above, with 21 columns reserved for the discount
                ' text. LSet pads that text or cuts it to 21 characters.
                L_Linestring = L_Linestring & ControlChars.CrLf & "Cash Discount  : " & LSet(L_BookCode, 21) & Space(L_Pagesize - 17 - 21 - 21) & "R.O.I Amt: " & RSet(Format(L_PrvSAmount, "#0.00"), 10)
            Else
                L_Linestring = L_Linestring & ControlChars.CrLf & "Cash Discount  : " & LSet(L_BookCode, 21) & Space(L_Pagesize - 17 - 21 - 21) & "Proft Amt: " & RSet(Format(L_PrvSAmount, "#0.00"), 10)

            End If

            L_Linestring = L_Linestring & ControlChars.CrLf & New String("=", L_Pagesize)

            If Val(Purchase_Print_Ini.Print_Profit) = 0 Then
                ' Each caption sits over the RSet widths used in the detail loop below, so
                ' changing a width means changing this heading too.
                L_GstTmpString = "Sno Description                            Quantity    Free  P_rate    MRP Deduction Addition Pur_Net  P_Amount  S_amount  ROI % P_ROI %"
            Else
                L_GstTmpString = "Sno Description                            Quantity    Free  P_rate    MRP Deduction Addition Pur_Net  P_Amount  S_amount  Pro % P_Pro %"

            End If
            L_Linestring = L_Linestring & ControlChars.CrLf & L_GstTmpString

            L_Linestring = L_Linestring & ControlChars.CrLf & New String("=", L_Pagesize)

            For i = 0 To Dv_Dtl.Count - 1

                ' Current batch chain: the row's batch-detail code finds a Dv_Batch_Dtl row. That
                ' row's batch code then finds a Dv_Batch row. If the first step fails, L_Find is
                ' set to -1 so the batch step is skipped too.
                L_BookCode = Val(Dv_Dtl.Item(i)("Purc_BatchDtl_Code").ToString & "")
                L_Found = Dv_Batch_Dtl.Find(L_BookCode)
                If Not L_Found < 0 Then
                    L_BookCode = Val(Dv_Batch_Dtl.Item(L_Found)("BatchDtl_Batch_Code").ToString & "")
                    L_Find = Dv_Batch.Find(L_BookCode)
                Else
                    L_Find = -1
                End If

                L_Itemcode = Val(Dv_Dtl.Item(i)("Purc_Item_Code").ToString & "")
                ' The item is assumed to exist. The same Find is repeated for the decimal count
                ' and returns the same index.
                srno = Dv_Item.Find(L_Itemcode)
                L_ItemName = Dv_Item.Item(srno)("Item_Name").ToString & ""

                srno = Dv_Item.Find(L_Itemcode)
                L_Decimal = Val(Dv_Item.Item(srno)("item_decimal").ToString & "")

                l_Qty = Val(Dv_Dtl.Item(i)("Purc_Recd_Qty").ToString & "")
                L_Free = Val(Dv_Dtl.Item(i)("Purc_Free_Qty").ToString & "")
                L_Rate = Val(Dv_Dtl.Item(i)("Purc_Cost").ToString & "")
                ' These values are reset for every row so that a row with no batch match prints
                ' zeros instead of the previous row's figures.
                L_Mrp = 0
                L_sRate = 0
                L_Tax = 0
                l_PrvPurchase = 0
                L_ROI = 0

                L_prvBatchmrp = 0
                L_PrvTaxable = 0
                L_PrvSTaxable = 0
                L_Prvroi = 0

                If Not L_Find < 0 Then
                    L_Mrp = Val(Dv_Batch.Item(L_Find)("Batch_Mrp").ToString & "")
                    L_sRate = Val(Dv_Batch.Item(L_Find)("Batch_Selling").ToString & "")
                End If

                If Not L_Found < 0 Then
                    ' Pur_Net is the purchase taxable value plus the purchase tax amount from the
                    ' current batch detail.
                    L_Tax = Val(Dv_Batch_Dtl.Item(L_Found)("BatchDtl_Pur_Taxable").ToString & "") + Val(Dv_Batch_Dtl.Item(L_Found)("BatchDtl_Pur_Tax_Amt").ToString & "")
                    L_ROI = Val(Dv_Batch_Dtl.Item(L_Found)("BatchDtl_ROI").ToString & "")
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then L_ROI = Val(Dv_Batch_Dtl.Item(L_Found)("BatchDtl_Profit").ToString & "")

                End If

                ' The Deduction column sums the item discount and both cash discounts. The
                ' Addition column sums VAT and freight.
                L_CDisc = Val(Dv_Dtl.Item(i)("Purc_Item_Disc_Amt").ToString & "") + Val(Dv_Dtl.Item(i)("Purc_Cash_Disc1_Amt").ToString & "") + Val(Dv_Dtl.Item(i)("Purc_Cash_Disc2_Amt").ToString & "")
                L_Otherchgs = Val(Dv_Dtl.Item(i)("Purc_Vat_Amt").ToString & "") + Val(Dv_Dtl.Item(i)("Purc_Freight_Amt").ToString & "")
                L_NetAmt = Val(Dv_Dtl.Item(i)("Purc_Net_Amt").ToString & "")

                ' The selling amount counts free goods as well. For example, a rate of 12.50 with
                ' quantity 10 and free 2 gives 150.00.
                L_Samount = Val(L_sRate) * Val(l_Qty + L_Free)

                L_Srno = L_Srno + 1

                ' The same lookup is repeated for the previous batch, overwriting L_Found and
                ' L_Find. This is only safe because all current-batch values have already been
                ' read.
                L_BookCode = Val(Dv_Dtl.Item(i)("Purc_Prev_BatchDtl_Code").ToString & "")
                L_Found = Dv_Batch_Dtl.Find(L_BookCode)
                If Not L_Found < 0 Then
                    L_BookCode = Val(Dv_Batch_Dtl.Item(L_Found)("BatchDtl_Batch_Code").ToString & "")
                    L_Find = Dv_Batch.Find(L_BookCode)
                Else
                    L_Find = -1
                End If


                L_BookCode = Val(Dv_Dtl.Item(i)("Purc_Prev_BatchDtl_Code").ToString & "")
                ' Dv_PrvDtl is searched with the previous batch-detail code.
                L_Print = Dv_PrvDtl.Find(L_BookCode)
                If Not (L_Print < 0) Then
                    L_PrvQty = Val(Dv_PrvDtl.Item(L_Print)("Purc_Recd_Qty").ToString & "")
                    L_prvFree = Val(Dv_PrvDtl.Item(L_Print)("Purc_Free_Qty").ToString & "")
                End If

                If Not L_Find < 0 Then
                    L_prvBatchmrp = Val(Dv_Batch.Item(L_Find)("Batch_Mrp").ToString & "")
                    L_prvBatchSellingRate = Val(Dv_Batch.Item(L_Find)("Batch_Selling").ToString & "")
                End If

                If Not L_Found < 0 Then
                    l_PrvPurchase = Val(Dv_Batch_Dtl.Item(L_Found)("BatchDtl_Pur_Taxable").ToString & "") + Val(Dv_Batch_Dtl.Item(L_Found)("BatchDtl_Pur_Tax_Amt").ToString & "")
                    L_Prvroi = Val(Dv_Batch_Dtl.Item(L_Found)("BatchDtl_ROI").ToString & "")
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then L_Prvroi = Val(Dv_Batch_Dtl.Item(L_Found)("BatchDtl_Profit").ToString & "")
                    L_PrvTaxable = Val(Dv_Batch_Dtl.Item(L_Found)("BatchDtl_Pur_Taxable").ToString & "")
                    L_PrvSTaxable = Val(Dv_Batch_Dtl.Item(L_Found)("BatchDtl_Sal_Taxable").ToString & "")
                End If

                ' Previous taxable rates are multiplied by the current row's quantity plus free
                ' quantity, not by the previous quantities.
                L_PrvPAmount = Val(L_PrvTaxable) * Val(l_Qty + L_Free)
                L_PrvSAmount = Val(L_PrvSTaxable) * Val(l_Qty + L_Free)

                ' The quantity shows the item's own number of decimals. For example, item_decimal
                ' 3 gives "#0.000", so 5 prints as 5.000.
                l_Qtystring = Format(l_Qty, IIf(L_Decimal = 0, "#0", "#0." & New String("0", L_Decimal)))
                ' LSet pads or cuts the serial number to 3 characters, so numbers above 999 lose
                ' digits.
                L_Linestring = L_Linestring & ControlChars.CrLf & LSet(CStr(L_Srno), 3)
                ' A row is starred when a previous purchase rate exists and differs from the
                ' current one. Both are compared after formatting to the amount format, so
                ' differences below that precision do not count.
                If (Val(l_PrvPurchase) <> 0 And Val(Format(l_PrvPurchase, ModCommon_Variables.Format_AmtWithPaise)) <> Val(Format(L_Tax, ModCommon_Variables.Format_AmtWithPaise))) Then
                    L_Linestring = L_Linestring & "*"
                Else
                    L_Linestring = L_Linestring & " "
                End If
                ' The item name is padded or cut to 40 characters to keep every following column
                ' aligned.
                L_Linestring = L_Linestring & LSet(L_ItemName, 40)
                L_Linestring = L_Linestring & RSet(l_Qtystring, 7)
                L_Linestring = L_Linestring & " "
                L_Linestring = L_Linestring & RSet(CStr(L_Free), 7)
                L_Linestring = L_Linestring & " "
                L_Linestring = L_Linestring & RSet(Format(L_Rate, ModCommon_Variables.Format_AmtWithPaise), 7)
                L_Linestring = L_Linestring & " "
                L_Linestring = L_Linestring & RSet(Format(L_Mrp, ModCommon_Variables.Format_AmtWithPaise), 7)
                L_Linestring = L_Linestring & " "
                L_Linestring = L_Linestring & RSet(Format(L_CDisc, ModCommon_Variables.Format_AmtWithPaise), 8)
                L_Linestring = L_Linestring & " "
                L_Linestring = L_Linestring & RSet(Format(L_Otherchgs, ModCommon_Variables.Format_AmtWithPaise), 8)
                L_Linestring = L_Linestring & " "
                L_Linestring = L_Linestring & RSet(Format(L_Tax, ModCommon_Variables.Format_AmtWithPaise), 7)
                L_Linestring = L_Linestring & " "
                L_Linestring = L_Linestring & RSet(Format(L_NetAmt, ModCommon_Variables.Format_AmtWithPaise), 9)
                L_Linestring = L_Linestring & " "
                L_Linestring = L_Linestring & RSet(Format(L_Samount, ModCommon_Variables.Format_AmtWithPaise), 9)
                L_Linestring = L_Linestring & " "
                L_Linestring = L_Linestring & RSet(Format(L_ROI, "#0.00"), 6)
                L_Linestring = L_Linestring & " "
                L_Linestring = L_Linestring & RSet(Format(L_Prvroi, "#0.00"), 7)

                If (Val(l_PrvPurchase) <> 0 And Val(Format(l_PrvPurchase, ModCommon_Variables.Format_AmtWithPaise)) <> Val(Format(L_Tax, ModCommon_Variables.Format_AmtWithPaise))) Then
                    ' This second line mirrors the widths of the row above. The previous MRP lands
                    ' under MRP and the previous purchase rate under Pur_Net, with every other
                    ' column left blank.
                    L_Linestring = L_Linestring & ControlChars.CrLf & Space(3)
                    L_Linestring = L_Linestring & " "
                    L_Linestring = L_Linestring & Space(40)
                    L_Linestring = L_Linestring & Space(7)
                    L_Linestring = L_Linestring & " "
                    L_Linestring = L_Linestring & Space(7)
                    L_Linestring = L_Linestring & " "
                    L_Linestring = L_Linestring & Space(7)
                    L_Linestring = L_Linestring & " "
                    L_Linestring = L_Linestring & RSet(Format(L_prvBatchmrp, ModCommon_Variables.Format_AmtWithPaise), 7)
                    L_Linestring = L_Linestring & " "
                    L_Linestring = L_Linestring & Space(8)
                    L_Linestring = L_Linestring & " "
                    L_Linestring = L_Linestring & Space(8)
                    L_Linestring = L_Linestring & " "
                    L_Linestring = L_Linestring & RSet(Format(l_PrvPurchase, ModCommon_Variables.Format_AmtWithPaise), 7)
                    L_Linestring = L_Linestring & " "
                    L_Linestring = L_Linestring & Space(9)
                    L_Linestring = L_Linestring & " "
                    L_Linestring = L_Linestring & Space(9)
                    L_Linestring = L_Linestring & " "
                    L_Linestring = L_Linestring & Space(6)
                    L_Linestring = L_Linestring & " "
                    L_Linestring = L_Linestring & Space(7)
                End If

                ' lg_Tax collects the Addition amounts and lg_Purchase collects the selling
                ' amounts, despite their names.
                lg_Qty = Val(lg_Qty) + l_Qty
                lg_Free = Val(lg_Free) + L_Free
                lg_Cdisc = Val(lg_Cdisc) + L_CDisc
                lg_Tax = Val(lg_Tax) + L_Otherchgs
                lg_NetAmt = Val(lg_NetAmt) + L_NetAmt
                lg_Purchase = Val(lg_Purchase) + L_Samount

                ' These two totals feed the summary percentage: previous purchase taxable amounts
                ' and previous sale taxable amounts, both scaled by current quantities.
                lg_PrvPurchase = Val(lg_PrvPurchase) + L_PrvPAmount
                lg_Taxable = Val(lg_Taxable) + L_PrvSAmount
            Next

            L_Linestring = L_Linestring & ControlChars.CrLf & New String("=", L_Pagesize)

            L_Linestring = L_Linestring & ControlChars.CrLf & Space(37) & "Total :"
            ' The quantity total always uses three decimals, whatever the decimal count of each
            ' item.
            L_Linestring = L_Linestring & RSet(Format(Val(lg_Qty), "#0.000"), 7)
            L_Linestring = L_Linestring & " "
            L_Linestring = L_Linestring & RSet(CStr(Val(lg_Free)), 7)
            ' Seventeen spaces skip the P_rate and MRP columns with their separators: 1 + 7 + 1 +
            ' 7 + 1.
            L_Linestring = L_Linestring & Space(17)
            L_Linestring = L_Linestring & RSet(Format(Val(lg_Cdisc), ModCommon_Variables.Format_AmtWithPaise), 8)
            L_Linestring = L_Linestring & " "
            L_Linestring = L_Linestring & RSet(Format(Val(lg_Tax), ModCommon_Variables.Format_AmtWithPaise), 8)
            ' Nine spaces skip the Pur_Net column (7) and its two separators.
            L_Linestring = L_Linestring & Space(9)
            L_Linestring = L_Linestring & RSet(Format(Val(lg_NetAmt), ModCommon_Variables.Format_AmtWithPaise), 9)
            L_Linestring = L_Linestring & " "
            L_Linestring = L_Linestring & RSet(Format(Val(lg_Purchase), ModCommon_Variables.Format_AmtWithPaise), 9)
            L_Linestring = L_Linestring & " "
            ' The header ROI or profit percent is repeated under the row-level percent column.
            L_Linestring = L_Linestring & RSet(Format(Val(L_RoiperRow), ModCommon_Variables.Format_AmtWithPaise), 6)
            L_Linestring = L_Linestring & " "
            ' In ROI mode the total is (sale - purchase) * 100 / purchase; in profit mode it
            ' divides by sale instead. For example, sale 1200 and purchase 1000 give 20.00 and
            ' 16.67. The guard only tests the sale total.
            If Not lg_Taxable = 0 Then
                L_PrvSTaxable = Val((Val(lg_Taxable) - Val(lg_PrvPurchase)) * 100) / Val(lg_PrvPurchase)
                If Val(Purchase_Print_Ini.Print_Profit) = 1 Then L_PrvSTaxable = Val((Val(lg_Taxable) - Val(lg_PrvPurchase)) * 100) / Val(lg_Taxable)
            Else
                L_PrvSTaxable = 0
            End If
            L_Linestring = L_Linestring & RSet(Format(Val(L_PrvSTaxable), ModCommon_Variables.Format_AmtWithPaise), 7)
            L_Linestring = L_Linestring & ControlChars.CrLf & New String("=", L_Pagesize)

            ' Eight blank lines are appended after the report.
            For i = 0 To 7
                L_Linestring = L_Linestring & ControlChars.CrLf
            Next

            ' The file name is fixed, so each print overwrites the previous PurcPrint.txt.
            Dim filename As String = ModConnect.MyappPath & "\PurcPrint.txt"
            Dim SW As System.IO.StreamWriter
            SW = System.IO.File.CreateText(filename)
            SW.WriteLine(L_Linestring)
            SW.Close()
            SW.Dispose()

            ' In preview mode the text file is written but nothing is sent to a printer.
            If Prop_Preview = False Then
                If Purchase_Print_Ini.RawPrint Then
                    ' The file goes to the printer byte for byte, so the control codes embedded in
                    ' the text reach the printer unchanged.
                    DosPrint.SendFileToPrinter(LprintDialog1.PrinterSettings.PrinterName, filename)

                Else
                    ' The path is wrapped in quotes so that an application folder containing
                    ' spaces still runs.
                    CmdPromopt_Process.StartInfo.FileName = """" & ModConnect.MyappPath & "\PurcPrint.bat" & """"
                    CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    ' Close releases this object's handle on the process without waiting for the
                    ' batch file to finish.
                    CmdPromopt_Process.Close()

                End If
            End If
        Catch ex As Exception
            ' Any failure in building, writing or sending the report ends here and is shown as a
            ' critical message; nothing is printed.
            ShowErrorMsg("Printing", "Purchase_DosPrint_Job_06", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

End Class
