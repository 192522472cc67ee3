' Builds a fixed-width, 136-column text printout of one purchase receipt and sends it to a
' printer. Header fields come from the first rows of Dv_Head and Dv_Sales, and the distributor
' comes from Dv_Cust. Each detail line is joined to Dv_Batch_Dtl, Dv_Batch and Dv_Item with Find.
' A second table lists the previous invoice's lines from Dv_PrvDtl, with its own totals and a
' recomputed ROI or profit percentage. Purchase_Print_Ini.Print_Profit switches the figures and
' labels between ROI and profit. The text is written to PurcPrint.txt and, unless previewing, is
' either sent raw to the printer or printed through PurcPrint.bat.
Imports System.Data.SqlClient
Imports Bpartner.RelaxLibrary

Imports System.IO
Imports Microsoft.Office.Interop

Partial Public Class Cls_Print

    ''' <summary>
    ''' All working values are locals, so the totals and the serial counter start at zero on every
    ''' call; only class state such as the Dv_ views, the Prop_ flags and Purchase_Print_Ini carries
    ''' over between calls.
    ''' </summary>
    Private Sub Purchase_DosPrint_Job_02()
        Dim mKey As String
        Dim mValue As String
        Dim Temp_discount As String
        Dim Temp_discountAmt As String
        Dim TempIndex As Integer
        Dim DvIndex As Integer
        Dim BatchDvIndex As Object
        Dim mBatchDtl_Batch_Code As Object
        Dim mBatchDtl_Prev_Batch_Code As Object
        Dim BatchDtl_Dvindex As Object
        Dim mBatch_Dvindex As Object
        Dim mItem_Code As Long
        Dim mItem_Dvindex As Integer
        Dim mItem_Unit As Integer

        Dim mNo_of_records As Integer
        Dim Print_RecCount As Integer

        Dim Pur_MRP As Double
        Dim Pur_Selling As Double
        Dim RowPrint As String
        Dim Grid_Group As String
        Dim Grp_Cond As String
        Dim Row_Print_Pages As String
        Dim mNoofcopy As Integer
        Dim mCopy_Cnt As Integer
        Dim Mpos As Integer


        Dim Pur_Rate As Double
        Dim Pur_Qty As Double
        Dim Pur_Free As Double
        Dim Pur_DiscAmt As Double
        Dim Pur_Vattax As Double
        Dim Pur_netAmt As Double
        Dim Pur_SellingValue As Double


        Dim Free_Qty As Double

        Dim Inv_Total_Pur_Qty As Double
        Dim Inv_Total_Free_Qty As Double
        Dim Inv_Total_DiscVatFre As Double
        Dim Inv_Total_VatFre As Double

        Dim Inv_Total_Pur_NetAmt As Double
        Dim Inv_Total_Sale_NetAmt As Double

        Dim PrvInv_Total_DiscVatFre As Double
        Dim PrvInv_Total_Pur_Amt As Double
        Dim PrvInv_Total_Sal_Amt As Double

        Dim Tot_Pur_Amt As Double
        Dim Tot_Pur_Qty As Double
        Dim Tot_Pur_Free_Qty As Double

        Dim ProductDesc As String
        Dim ProductBarcode As String
        Dim ProductId As Long
        Dim Pur_Qty_Str As String

        Dim decimal_Point As Integer
        Dim Pur_Taxable_Amt As Double
        Dim Pur_ROI As Double
        Dim Sales_Taxable_Amt As Double
        Dim Print_PurNet_amt As Double


        Dim P_Total_Pur_Qty As Double
        Dim P_Total_Free_Qty As Double
        Dim P_Total_DiscVatFre As Double


        Dim P_Total_Pur_NetAmt As Double
        Dim P_Total_Sale_NetAmt As Double
        Dim Print_Pur_Profit_Amt As Double
        Dim Print_Sal_Profit_Amt As Double

        Dim Print_Sales_Profit_amt As Double
        Dim Max_Col_Size As Integer

        Dim DefaultPrinter As New System.Windows.Forms.PrintDialog
        Dim Printer_Name As String
        Dim Str_RElement As String
        Dim Printer_Mode As String


        Try

            ' A fresh PrinterSettings names the system default printer, and a configured Ini
            ' printer name replaces it only when one is set; that name is the one the raw-print
            ' path uses at the end.
            DefaultPrinter.PrinterSettings = New System.Drawing.Printing.PrinterSettings
            If Purchase_Print_Ini.Printer_Name <> String.Empty Then
                DefaultPrinter.PrinterSettings.PrinterName = Purchase_Print_Ini.Printer_Name
            End If
            DefaultPrinter.AllowSelection = True

            ' Every centering and right-alignment width below is derived from this value, so
            ' changing it moves the titles and the right-hand header fields.
            Max_Col_Size = 136

            RowPrint = PC_NormalSize

            ' The company name is centered around column 68, so a 20-character name gets 48
            ' leading spaces; the spacing is computed before PC_DoubleSize takes effect.
            RowPrint = RowPrint & vbCrLf & PC_Condensed & Space((Max_Col_Size / 2) - Len(Prop_CompName)) & PC_DoubleSize & Prop_CompName

            ' The header's purchase book type selects the screen-16 title from tran_ref_master;
            ' Val turns it into a number before it goes into the SQL text, so a blank book type
            ' becomes 0.
            mValue = Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 16 and Tran_ref_Book_Type = " & Val(Dv_Head(0)("purc_book_type").ToString & ""))
            ' The title is centered by half its length, so a 16-character title gets 68 - 8 = 60
            ' spaces.
            RowPrint = RowPrint & vbCrLf & Space((Max_Col_Size / 2) - (mValue.Length / 2)) & mValue

            ' A duplicate print adds a centered DUPLICATE COPY line with a blank line above and
            ' below it.
            If Prop_Duplicate = True Then

                mValue = "DUPLICATE COPY"
                RowPrint = RowPrint & vbCrLf

                RowPrint = RowPrint & vbCrLf & Space((Max_Col_Size / 2) - (mValue.Length / 2)) & mValue

                RowPrint = RowPrint & vbCrLf
            End If

            mValue = Dv_Head(0)("Purc_Dist_Code")
            ' The distributor row is found by its code and then used by index without a check, and
            ' any exception in this block ends in the Catch below.
            DvIndex = Dv_Cust.Find(mValue)
            mValue = Dv_Cust(DvIndex)("Dist_Name").ToString & ""

            RowPrint = RowPrint & vbCrLf & "Distributor Name " & mValue

            ' Each right-hand header field is padded to end at column 136: 17 label + 10 date + 88
            ' spaces + 11 label + 10 date = 136.
            RowPrint = RowPrint & vbCrLf & "Invoice Date   : " & Format(Dv_Head(0)("Purc_Inv_Dt"), "dd/MM/yyyy") & Space((Max_Col_Size) - 48) & "GRN Date : " & Format(Dv_Head(0)("Purc_Date"), "dd/MM/yyyy")


            mValue = Dv_Head(0)("Purc_Inv_no").ToString
            ' The padding subtracts the invoice number's length, so 17 + n + (98 - n) + 11 + 10
            ' keeps the GRN number right-aligned in a 10-wide field at the end of the line.
            RowPrint = RowPrint & vbCrLf & "Invoice Number : " & mValue & Space((Max_Col_Size) - mValue.Length - 38) & "GRN No   : " & RSet(Val(Dv_Head(0)("Purc_Ref_no")), 10)

            mValue = Dv_Head(0)("Purc_Inv_Amt").ToString

            ' Pur_ROI holds the header percentage printed here and again in the first table's
            ' total row; Print_Profit = 1 swaps in the profit percentage instead.
            Pur_ROI = Val(Dv_Sales(0)("ROI_Perc").ToString)

            If Val(Purchase_Print_Ini.Print_Profit) = 1 Then Pur_ROI = Val(Dv_Sales(0)("Profit_Perc").ToString)


            If Val(Purchase_Print_Ini.Print_Profit) = 0 Then
                ' 17 + 12 + 86 + 11 + 10 = 136 columns, which matches the header lines above.
                RowPrint = RowPrint & vbCrLf & "Invoice Amount : " & RSet(Format(Val(mValue), Format_AmtWithPaise), 12) & Space((Max_Col_Size) - 17 - 12 - 21) & "R.O.I %  : " & RSet(Format(Pur_ROI, "#0.00"), 10)
            Else
                RowPrint = RowPrint & vbCrLf & "Invoice Amount : " & RSet(Format(Val(mValue), Format_AmtWithPaise), 12) & Space((Max_Col_Size) - 17 - 12 - 21) & "Profit % : " & RSet(Format(Pur_ROI, "#0.00"), 10)
            End If

            mValue = ""
            ' The cash discount text is built when either a percentage or an amount is present;
            ' otherwise the 21-wide field stays blank.
            If Val(Dv_Head(0)("Purc_Cash_Disc1_Perc").ToString) > 0 Or Val(Dv_Head(0)("Purc_Cash_Disc1_Amt").ToString) Then
                mValue = Format(Val(Dv_Head(0)("Purc_Cash_Disc1_Perc").ToString), "#0.00") & "%, " & Format(Val(Dv_Head(0)("Purc_Cash_Disc1_Amt").ToString), Format_AmtWithPaise)
            End If

            Print_Sales_Profit_amt = Val(Dv_Sales(0)("Profit_Amt").ToString)
            If Val(Purchase_Print_Ini.Print_Profit) = 0 Then
                ' 17 + 21 + 77 + 11 + 10 = 136; LSet pads or cuts the discount text to exactly 21
                ' characters so the amount keeps its place.
                RowPrint = RowPrint & vbCrLf & "Cash Discount  : " & LSet(mValue, 21) & Space((Max_Col_Size) - 17 - 21 - 21) & "R.O.I Amt: " & RSet(Format(Print_Sales_Profit_amt, "#0.00"), 10)
            Else
                RowPrint = RowPrint & vbCrLf & "Cash Discount  : " & LSet(mValue, 21) & Space((Max_Col_Size) - 17 - 21 - 21) & "Proft Amt: " & RSet(Format(Print_Sales_Profit_amt, "#0.00"), 10)
            End If

            RowPrint = RowPrint & vbCrLf & New String("=", Max_Col_Size)

            ' The heading's column widths match the RSet widths used for every row below, so
            ' changing one without the other misaligns the table.
            If Val(Purchase_Print_Ini.Print_Profit) = 0 Then
                mValue = "Sno Description                            Quantity    Free  P_rate    MRP Deduction Addition Pur_Net Selling  P_Amount  S_amount  ROI %"
            Else
                mValue = "Sno Description                            Quantity    Free  P_rate    MRP Deduction Addition Pur_Net Selling  P_Amount  S_amount  Pro %"
            End If


            RowPrint = RowPrint & vbCrLf & mValue

            RowPrint = RowPrint & vbCrLf & New String("=", Max_Col_Size)

            ' For each current invoice line, the row is joined to its batch detail and through
            ' that to its batch; a missing batch detail sets the batch index to -1, so MRP and
            ' selling price stay 0.
            For i = 0 To Dv_Dtl.Count - 1

                mValue = Val(Dv_Dtl(i)("Purc_BatchDtl_Code").ToString & "")
                BatchDtl_Dvindex = Dv_Batch_Dtl.Find(mValue)

                If BatchDtl_Dvindex >= 0 Then

                    mValue = Val(Dv_Batch_Dtl(BatchDtl_Dvindex)("BatchDtl_Batch_Code").ToString & "")
                    mBatch_Dvindex = Dv_Batch.Find(mValue)
                Else
                    mBatch_Dvindex = (-1)
                End If

                ' The item row must exist, and its item_decimal gives the number of decimal places
                ' used to print the quantity.
                mItem_Code = Val(Dv_Dtl(i)("Purc_Item_Code").ToString & "")
                mItem_Dvindex = Dv_Item.Find(mItem_Code)
                ProductDesc = Dv_Item(mItem_Dvindex)("Item_Name").ToString & ""

                mItem_Dvindex = Dv_Item.Find(mItem_Code)
                mItem_Unit = Val(Dv_Item(mItem_Dvindex)("item_decimal").ToString & "")

                Pur_Qty = Val(Dv_Dtl(i)("Purc_Recd_Qty").ToString & "")
                Free_Qty = Val(Dv_Dtl(i)("Purc_Free_Qty").ToString & "")
                Pur_Rate = Val(Dv_Dtl(i)("Purc_Cost").ToString & "")

                ' These values are reset for each row so that a row without a batch or batch
                ' detail doesn't carry over the previous row's figures.
                Pur_MRP = 0
                Pur_Selling = 0
                Print_PurNet_amt = 0
                Pur_Taxable_Amt = 0
                Sales_Taxable_Amt = 0

                If mBatch_Dvindex >= 0 Then
                    Pur_MRP = Val(Dv_Batch(mBatch_Dvindex)("Batch_Mrp").ToString & "")
                    Pur_Selling = Val(Dv_Batch(mBatch_Dvindex)("Batch_Selling").ToString & "")


                End If

                If BatchDtl_Dvindex >= 0 Then
                    ' The net cost is the batch detail's taxable value plus its tax;
                    ' Print_PurNet_amt keeps this value for the comparison with the previous
                    ' invoice, before the cash discounts are added back.
                    Pur_Taxable_Amt = Val(Dv_Batch_Dtl(BatchDtl_Dvindex)("BatchDtl_Pur_Taxable").ToString & "") + Val(Dv_Batch_Dtl(BatchDtl_Dvindex)("BatchDtl_Pur_Tax_Amt").ToString & "")
                    Print_PurNet_amt = Pur_Taxable_Amt
                    Sales_Taxable_Amt = Val(Dv_Batch_Dtl(BatchDtl_Dvindex)("BatchDtl_ROI").ToString & "")
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then
                        Sales_Taxable_Amt = Val(Dv_Batch_Dtl(BatchDtl_Dvindex)("BatchDtl_Profit").ToString & "")
                    End If

                    ' The line's cash discounts are spread over the purchased quantity and added
                    ' back: a taxable 90 plus tax 10, with 20 of cash discount over 10 units,
                    ' gives 100 + 2 = 102. A zero quantity skips the division.
                    If Pur_Qty > 0 Then
                        Pur_Taxable_Amt = Pur_Taxable_Amt + (Val(Dv_Dtl(i)("Purc_Cash_Disc1_Amt").ToString & "") + Val(Dv_Dtl(i)("Purc_Cash_Disc2_Amt").ToString & "")) / Pur_Qty
                    End If

                End If

                ' Deduction is the item discount plus both cash discounts, Addition is VAT plus
                ' freight, and the net amount is read directly from the detail row.
                Pur_DiscAmt = Val(Dv_Dtl(i)("Purc_Item_Disc_Amt").ToString & "") + Val(Dv_Dtl(i)("Purc_Cash_Disc1_Amt").ToString & "") + Val(Dv_Dtl(i)("Purc_Cash_Disc2_Amt").ToString & "")
                Pur_Vattax = Val(Dv_Dtl(i)("Purc_Vat_Amt").ToString & "") + Val(Dv_Dtl(i)("Purc_Freight_Amt").ToString & "")
                Pur_netAmt = Val(Dv_Dtl(i)("Purc_Net_Amt").ToString & "")

                ' Selling value counts free goods too, so a selling price of 12 with 10 bought and
                ' 2 free gives 144.
                Pur_SellingValue = Val(Pur_Selling) * Val(Pur_Qty + Free_Qty)

                TempIndex = TempIndex + 1

                ' The previous purchase's batch detail replaces the current indexes, which this
                ' row no longer needs; its taxable value plus tax is the earlier net cost.
                mValue = Val(Dv_Dtl(i)("Purc_Prev_BatchDtl_Code").ToString & "")
                BatchDtl_Dvindex = Dv_Batch_Dtl.Find(mValue)

                If BatchDtl_Dvindex >= 0 Then
                    mValue = Val(Dv_Batch_Dtl(BatchDtl_Dvindex)("BatchDtl_Batch_Code").ToString & "")
                    mBatch_Dvindex = Dv_Batch.Find(mValue)
                Else
                    mBatch_Dvindex = (-1)
                End If
                PrvInv_Total_Pur_Amt = 0
                If BatchDtl_Dvindex >= 0 Then
                    PrvInv_Total_Pur_Amt = Val(Dv_Batch_Dtl(BatchDtl_Dvindex)("BatchDtl_Pur_Taxable").ToString & "") + Val(Dv_Batch_Dtl(BatchDtl_Dvindex)("BatchDtl_Pur_Tax_Amt").ToString & "")

                End If

                ' An item_decimal of 3 gives "#0.000", so 10.5 prints as 10.500; an item_decimal
                ' of 0 prints whole numbers.
                Pur_Qty_Str = Format(Pur_Qty, IIf(mItem_Unit = 0, "#0", "#0." & New String("0", mItem_Unit)))

                ' The serial number takes 3 columns and the fourth holds the change mark, matching
                ' the 4-character "Sno " heading.
                RowPrint = RowPrint & vbCrLf & LSet(TempIndex, 3)

                ' A star marks a row whose earlier net cost exists and differs from the current
                ' one after both are formatted with Format_AmtWithPaise, so differences finer than
                ' that format don't mark the row.
                If (Val(PrvInv_Total_Pur_Amt) <> 0) And (Val(Format(PrvInv_Total_Pur_Amt, Format_AmtWithPaise)) <> Val(Format(Print_PurNet_amt, Format_AmtWithPaise))) Then
                    RowPrint = RowPrint & "*"
                Else
                    RowPrint = RowPrint & " "
                End If
                RowPrint = RowPrint & LSet(ProductDesc, 40)

                RowPrint = RowPrint & RSet(Pur_Qty_Str, 7)
                ' Free quantity is printed in its default text form, not in the item's decimal
                ' format.
                RowPrint = RowPrint & " " & RSet(Free_Qty, 7)
                RowPrint = RowPrint & " " & RSet(Format(Pur_Rate, Format_AmtWithPaise), 7)

                RowPrint = RowPrint & " " & RSet(Format(Pur_MRP, Format_AmtWithPaise), 7)
                RowPrint = RowPrint & " " & RSet(Format(Pur_DiscAmt, Format_AmtWithPaise), 8)
                RowPrint = RowPrint & " " & RSet(Format(Pur_Vattax, Format_AmtWithPaise), 8)
                'we not show in mrp selling and purchase net format this value
                RowPrint = RowPrint & " " & RSet(Format(Pur_Taxable_Amt, Format_AmtWithPaise), 7)


                RowPrint = RowPrint & " " & RSet(Format(Pur_Selling, Format_AmtWithPaise), 7)


                RowPrint = RowPrint & " " & RSet(Format(Pur_netAmt, Format_AmtWithPaise), 9)
                RowPrint = RowPrint & " " & RSet(Format(Pur_SellingValue, Format_AmtWithPaise), 9)
                ' The last column is the batch detail's ROI or profit percentage, as chosen by
                ' Print_Profit above.
                RowPrint = RowPrint & " " & RSet(Format(Sales_Taxable_Amt, "#0.00"), 6)


                ' The invoice totals add up every row's figures, and they are cleared before the
                ' previous-invoice table reuses them.
                Inv_Total_Pur_Qty = Val(Inv_Total_Pur_Qty) + Pur_Qty
                Inv_Total_Free_Qty = Val(Inv_Total_Free_Qty) + Free_Qty
                Inv_Total_DiscVatFre = Val(Inv_Total_DiscVatFre) + Pur_DiscAmt
                Inv_Total_VatFre = Val(Inv_Total_VatFre) + Pur_Vattax
                Inv_Total_Pur_NetAmt = Val(Inv_Total_Pur_NetAmt) + Pur_netAmt
                Inv_Total_Sale_NetAmt = Val(Inv_Total_Sale_NetAmt) + Pur_SellingValue

            Next


            RowPrint = RowPrint & vbCrLf & New String("=", Max_Col_Size)

            ' 37 spaces plus "Total :" fill 44 columns, the width of the serial, mark and
            ' description, so the totals line up under the quantity column.
            RowPrint = RowPrint & vbCrLf & Space(37) & "Total :"

            RowPrint = RowPrint & RSet(Format(Val(Inv_Total_Pur_Qty), "#0.000"), 7)

            RowPrint = RowPrint & " " & RSet(Val(Inv_Total_Free_Qty), 7)


            ' The 17 spaces skip the P_rate and MRP columns: a space, 7, a space, 7, plus the
            ' space before Deduction.
            RowPrint = RowPrint & Space(17)

            RowPrint = RowPrint & RSet(Format(Val(Inv_Total_DiscVatFre), Format_AmtWithPaise), 8)

            RowPrint = RowPrint & " " & RSet(Format(Val(Inv_Total_VatFre), Format_AmtWithPaise), 8)


            ' Pur_Net and Selling are skipped the same way, which leaves the next 9-wide total
            ' under P_Amount.
            RowPrint = RowPrint & Space(17)

            RowPrint = RowPrint & RSet(Format(Val(Inv_Total_Pur_NetAmt), Format_AmtWithPaise), 9)
            RowPrint = RowPrint & " " & RSet(Format(Val(Inv_Total_Sale_NetAmt), Format_AmtWithPaise), 9)
            ' The ROI total is the header percentage held in Pur_ROI, not a sum of the rows.
            RowPrint = RowPrint & " " & RSet(Format(Val(Pur_ROI), Format_AmtWithPaise), 6)


            RowPrint = RowPrint & vbCrLf & New String("=", Max_Col_Size)


            'Previous Invoice



            TempIndex = 0


            ' The same totals are cleared for the previous invoice; P_Total_Pur_NetAmt and
            ' P_Total_Sale_NetAmt are only added to in the loop below and start at zero from their
            ' declarations.
            Inv_Total_Pur_Qty = 0
            Inv_Total_Free_Qty = 0
            Inv_Total_DiscVatFre = 0
            Inv_Total_VatFre = 0

            Inv_Total_Pur_NetAmt = 0
            Inv_Total_Sale_NetAmt = 0
            Dim Temp_PurROI As Double
            Dim Temp_SalROI As Double

            ' Previous invoice lines use the same lookups, but they have no change mark and
            ' compute their P_Amount instead of reading a stored net amount.
            For i = 0 To Dv_PrvDtl.Count - 1


                mValue = Val(Dv_PrvDtl(i)("Purc_BatchDtl_Code").ToString & "")

                BatchDtl_Dvindex = Dv_Batch_Dtl.Find(mValue)

                If BatchDtl_Dvindex >= 0 Then

                    mValue = Val(Dv_Batch_Dtl(BatchDtl_Dvindex)("BatchDtl_Batch_Code").ToString & "")
                    mBatch_Dvindex = Dv_Batch.Find(mValue)
                Else
                    mBatch_Dvindex = (-1)
                End If

                mItem_Code = Val(Dv_PrvDtl(i)("Purc_Item_Code").ToString & "")
                mItem_Dvindex = Dv_Item.Find(mItem_Code)
                ProductDesc = Dv_Item(mItem_Dvindex)("Item_Name").ToString & ""

                mItem_Dvindex = Dv_Item.Find(mItem_Code)
                mItem_Unit = Val(Dv_Item(mItem_Dvindex)("item_decimal").ToString & "")

                Pur_Qty = Val(Dv_PrvDtl(i)("Purc_Recd_Qty").ToString & "")
                Free_Qty = Val(Dv_PrvDtl(i)("Purc_Free_Qty").ToString & "")
                Pur_Rate = Val(Dv_PrvDtl(i)("Purc_Cost").ToString & "")

                Pur_MRP = 0
                Pur_Selling = 0
                Pur_Taxable_Amt = 0
                Sales_Taxable_Amt = 0
                Print_Pur_Profit_Amt = 0
                Print_Sal_Profit_Amt = 0
                Temp_PurROI = 0
                Temp_SalROI = 0

                If mBatch_Dvindex >= 0 Then
                    Pur_MRP = Val(Dv_Batch(mBatch_Dvindex)("Batch_Mrp").ToString & "")
                    Pur_Selling = Val(Dv_Batch(mBatch_Dvindex)("Batch_Selling").ToString & "")

                End If

                If BatchDtl_Dvindex >= 0 Then
                    Pur_Taxable_Amt = Val(Dv_Batch_Dtl(BatchDtl_Dvindex)("BatchDtl_Pur_Taxable").ToString & "") + Val(Dv_Batch_Dtl(BatchDtl_Dvindex)("BatchDtl_Pur_Tax_Amt").ToString & "")
                    Sales_Taxable_Amt = Val(Dv_Batch_Dtl(BatchDtl_Dvindex)("BatchDtl_ROI").ToString & "")
                    If Val(Purchase_Print_Ini.Print_Profit) = 1 Then
                        Sales_Taxable_Amt = Val(Dv_Batch_Dtl(BatchDtl_Dvindex)("BatchDtl_Profit").ToString & "")
                    End If
                    ' The batch detail's taxable purchase and sale values feed the cost and sale
                    ' totals from which this table's ROI is derived.
                    Temp_PurROI = Val(Dv_Batch_Dtl(BatchDtl_Dvindex)("BatchDtl_Pur_Taxable").ToString & "")
                    Temp_SalROI = Val(Dv_Batch_Dtl(BatchDtl_Dvindex)("BatchDtl_Sal_Taxable").ToString & "")
                    If Pur_Qty > 0 Then
                        Pur_Taxable_Amt = Pur_Taxable_Amt + (Val(Dv_PrvDtl(i)("Purc_Cash_Disc1_Amt").ToString & "") + Val(Dv_PrvDtl(i)("Purc_Cash_Disc2_Amt").ToString & "")) / Pur_Qty
                    End If
                End If

                Pur_DiscAmt = Val(Dv_PrvDtl(i)("Purc_Item_Disc_Amt").ToString & "") + Val(Dv_PrvDtl(i)("Purc_Cash_Disc1_Amt").ToString & "") + Val(Dv_PrvDtl(i)("Purc_Cash_Disc2_Amt").ToString & "")
                Pur_Vattax = Val(Dv_PrvDtl(i)("Purc_Vat_Amt").ToString & "") + Val(Dv_PrvDtl(i)("Purc_Freight_Amt").ToString & "")

                ' P_Amount is the add-back cost times all units received: 102 × (10 + 2) = 1224.
                Pur_netAmt = Val(Pur_Taxable_Amt) * Val(Pur_Qty + Free_Qty)
                Pur_SellingValue = Val(Pur_Selling) * Val(Pur_Qty + Free_Qty)

                ' The purchase and sale taxable values are scaled the same way, for example 80 ×
                ' 12 = 960 and 100 × 12 = 1200.
                Print_Pur_Profit_Amt = Val(Temp_PurROI) * Val(Pur_Qty + Free_Qty)
                Print_Sal_Profit_Amt = Val(Temp_SalROI) * Val(Pur_Qty + Free_Qty)

                TempIndex = TempIndex + 1

                Pur_Qty_Str = Format(Pur_Qty, IIf(mItem_Unit = 0, "#0", "#0." & New String("0", mItem_Unit)))

                RowPrint = RowPrint & vbCrLf & LSet(TempIndex, 3)

                RowPrint = RowPrint & " " & LSet(ProductDesc, 40)

                RowPrint = RowPrint & RSet(Pur_Qty_Str, 7)
                RowPrint = RowPrint & " " & RSet(Free_Qty, 7)
                RowPrint = RowPrint & " " & RSet(Format(Pur_Rate, Format_AmtWithPaise), 7)

                RowPrint = RowPrint & " " & RSet(Format(Pur_MRP, Format_AmtWithPaise), 7)
                RowPrint = RowPrint & " " & RSet(Format(Pur_DiscAmt, Format_AmtWithPaise), 8)
                RowPrint = RowPrint & " " & RSet(Format(Pur_Vattax, Format_AmtWithPaise), 8)
                'we not show in mrp selling and purchase net format this value
                RowPrint = RowPrint & " " & RSet(Format(Pur_Taxable_Amt, Format_AmtWithPaise), 7)


                RowPrint = RowPrint & " " & RSet(Format(Pur_Selling, Format_AmtWithPaise), 7)


                RowPrint = RowPrint & " " & RSet(Format(Pur_netAmt, Format_AmtWithPaise), 9)
                RowPrint = RowPrint & " " & RSet(Format(Pur_SellingValue, Format_AmtWithPaise), 9)
                RowPrint = RowPrint & " " & RSet(Format(Sales_Taxable_Amt, "#0.00"), 6)


                Inv_Total_Pur_Qty = Val(Inv_Total_Pur_Qty) + Pur_Qty
                Inv_Total_Free_Qty = Val(Inv_Total_Free_Qty) + Free_Qty
                Inv_Total_DiscVatFre = Val(Inv_Total_DiscVatFre) + Pur_DiscAmt
                Inv_Total_VatFre = Val(Inv_Total_VatFre) + Pur_Vattax

                Inv_Total_Pur_NetAmt = Val(Inv_Total_Pur_NetAmt) + Pur_netAmt
                Inv_Total_Sale_NetAmt = Val(Inv_Total_Sale_NetAmt) + Pur_SellingValue

                P_Total_Pur_NetAmt = Val(P_Total_Pur_NetAmt) + Print_Pur_Profit_Amt
                P_Total_Sale_NetAmt = Val(P_Total_Sale_NetAmt) + Print_Sal_Profit_Amt
            Next


            RowPrint = RowPrint & vbCrLf & New String("=", Max_Col_Size)

            RowPrint = RowPrint & vbCrLf & Space(37) & "Total :"

            RowPrint = RowPrint & RSet(Format(Val(Inv_Total_Pur_Qty), "#0.000"), 7)

            RowPrint = RowPrint & " " & RSet(Val(Inv_Total_Free_Qty), 7)


            RowPrint = RowPrint & Space(17)

            RowPrint = RowPrint & RSet(Format(Val(Inv_Total_DiscVatFre), Format_AmtWithPaise), 8)

            RowPrint = RowPrint & " " & RSet(Format(Val(Inv_Total_VatFre), Format_AmtWithPaise), 8)


            RowPrint = RowPrint & Space(17)

            RowPrint = RowPrint & RSet(Format(Val(Inv_Total_Pur_NetAmt), Format_AmtWithPaise), 9)
            RowPrint = RowPrint & " " & RSet(Format(Val(Inv_Total_Sale_NetAmt), Format_AmtWithPaise), 9)
            RowPrint = RowPrint & " "


            ' ROI divides the margin by cost, and profit divides it by sale: with sale 1200 and
            ' cost 960, ROI is 240 × 100 / 960 = 25 and profit is 240 × 100 / 1200 = 20. A zero
            ' sale gives 0, and so does a zero cost in ROI mode.
            If P_Total_Sale_NetAmt <> 0 Then
                If Val(P_Total_Pur_NetAmt) <> 0 Then Pur_ROI = Val((Val(P_Total_Sale_NetAmt) - Val(P_Total_Pur_NetAmt)) * 100) / Val(P_Total_Pur_NetAmt) Else Pur_ROI = 0
                If Val(Purchase_Print_Ini.Print_Profit) = 1 Then
                    Pur_ROI = Val((Val(P_Total_Sale_NetAmt) - Val(P_Total_Pur_NetAmt)) * 100) / Val(P_Total_Sale_NetAmt)
                End If
            Else
                Pur_ROI = 0
            End If

            RowPrint = RowPrint & RSet(Format(Val(Pur_ROI), Format_AmtWithPaise), 6)

            RowPrint = RowPrint & vbCrLf & New String("=", Max_Col_Size)


            ' Eight extra line breaks follow the final rule of the printout.
            For i = 0 To 7
                RowPrint = RowPrint & vbCrLf

            Next


            Dim ILnStre As String
            Dim STr As String
            ' File.CreateText replaces any earlier PurcPrint.txt, so each run leaves only the
            ' latest printout in MyappPath.
            ILnStre = MyappPath & "\" & "PurcPrint.txt"

            Dim fsprint As StreamWriter


            fsprint = File.CreateText(ILnStre)
            fsprint.WriteLine(RowPrint)

            ' The writer is closed before printing so that all the text is flushed to the file
            ' that the printer or the batch file reads.
            fsprint.Close()
            fsprint.Dispose()

            ' In preview mode the file is written, but nothing is sent to a printer.
            If Prop_Preview = False Then
                If Purchase_Print_Ini.RawPrint Then
                    ' Raw mode sends the file to the printer chosen at the start, which is either
                    ' the Ini printer or the system default.
                    DosPrint.SendFileToPrinter(DefaultPrinter.PrinterSettings.PrinterName, ILnStre)
                Else

                    ' Otherwise PurcPrint.bat is run from the application folder in a hidden
                    ' window; the quotes keep a path with spaces intact, and Close frees the
                    ' Process object without waiting for the batch file to finish.
                    CmdPromopt_Process.StartInfo.FileName = """" & MyappPath & "\" & "PurcPrint.bat" & """"
                    CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    CmdPromopt_Process.Close()

                End If
            End If

        Catch EX As Exception
            ' Any failure from the lookups, the query, the file writing or the printing ends here
            ' and is reported together with this method's name.
            ShowErrorMsg("Printing", "Purchase_DosPrint_Job_02", EX, "", MsgBoxStyle.Critical)
        End Try

    End Sub
End Class
