' Builds purchase return printouts in two ways. The DOS routine assembles a fixed 40-column text
' report from the head, detail, distributor, batch and item views, writes it to a text file in the
' application folder and then, unless previewing, sends the file raw to the printer or runs a
' batch file. The Windows routine only prepares a PrintDocument: it sets the printer and margins,
' resets the shared Page_Tot_* running totals and attaches the PrintPage and EndPrint handlers
' that draw and save the pages. Dv_Head must hold the return header at row 0 and the other views
' must be loaded before either routine is called.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing

Partial Public Class Cls_Print

    ''' <summary>
    ''' Builds the whole report as one string with printer control codes, where every report row is
    ''' padded to fit LineCnt columns, and any exception is reported through ShowErrorMsg instead of
    ''' being raised.
    ''' </summary>
    Private Sub Purchase_Return_DosPrint_Job_02()
        Dim Ln As String
        Dim P_Desc As String
        Dim Tmp_Row As Integer
        Dim Loop_Qty1 As Integer, Loop_Qty2 As Double

        Dim Int_DeciPlaces As Integer
        Dim Bat_Ptr As Object
        Dim Item_Code As Long
        Dim Str_Item_Desc As String
        Dim Dbl_Qty As Double
        Dim Dbl_Free_Qty As Double
        Dim Dbl_Mrp As Double
        Dim Dbl_Selling_Rate As Double
        Dim Dbl_Cost_Price As Double
        Dim Dbl_Dis_Amt As Double
        Dim Dbl_Vat_Amt As Double
        Dim Dbl_Item_Net_Amt As Double
        Dim DblSalvalue As Double

        Dim R_Tot_Qty As Double
        Dim R_Tot_FreeQty As Double
        Dim R_Tot_Dis_Amt As Double
        Dim R_Tot_Vat_Amt As Double
        Dim R_Tot_Net_Amt As Double

        Dim R_Tot_Sal_Amt As Double
        Dim Amt_InGrid As Double

        Dim Bat_Cost_Price As Double
        Dim MRP_PriceCost_Diff_Per As Double
        Dim PerUnitDiscValue As Double
        Dim Vat_Per_Unit As Double

        Dim LineCnt As Integer
        Dim ToTLine As Integer

        Dim PrintDialog1 As New PrintDialog

        Try
            PrintDialog1.PrinterSettings = New System.Drawing.Printing.PrinterSettings
            If Purchase_Print_Ini.Printer_Name <> String.Empty Then PrintDialog1.PrinterSettings.PrinterName = Purchase_Print_Ini.Printer_Name
            PrintDialog1.AllowSelection = True

            ' Report width in characters; the column widths below add up to it (15 + 7 + 1 + 7 + 1
            ' + 9 = 40).
            LineCnt = 40

            'Generate Report Header
            Ln = PC_NormalSize
            ' Pads the company name toward the middle of the line; for a 12-character name the
            ' padding is 40 / 2 - 12 = 8 spaces, and no padding is added once the name reaches 20
            ' characters.
            If (LineCnt / 2) - Len(Prop_CompName) > 0 Then
                Ln = Ln + vbNewLine & PC_Condensed & Space((LineCnt / 2) - Len(Prop_CompName)) & PC_DoubleSize & Prop_CompName
            Else
                Ln = Ln + vbNewLine & PC_Condensed & PC_DoubleSize & Prop_CompName
            End If

            ' The report title comes from the transaction reference master for screen code 28,
            ' matched on the return's book type.
            P_Desc = CStr(Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 28 and Tran_ref_Book_Type = " & Val(Dv_Head(0).Item("purret_book_type").ToString & "")))
            ' Centres the title: a 10-character title gets 20 - 5 = 15 spaces. Space throws on a
            ' negative count, so a title longer than 40 characters ends in the Catch block.
            Ln = Ln & vbNewLine & Space(LineCnt / 2 - P_Desc.Length / 2) & P_Desc


            If Prop_Duplicate = True Then
                P_Desc = "DUPLICATE COPY"
                Ln = Ln & vbNewLine
                Ln = Ln & vbNewLine & Space(LineCnt / 2 - P_Desc.Length / 2) & P_Desc
                Ln = Ln & vbNewLine
            End If

            P_Desc = CStr(Dv_Head(0).Item("Purret_Dist_Code"))
            ' DataView.Find searches the view's sort key, so Dv_Cust must be sorted by distributor
            ' code for this lookup to work.
            Tmp_Row = Dv_Cust.Find(P_Desc)
            P_Desc = Dv_Cust(Tmp_Row).Item("Dist_Name").ToString & ""
            Ln = Ln & vbNewLine & "Dist    " & LSet(P_Desc, LineCnt - 8)

            Ln = Ln & vbNewLine
            Ln = Ln & vbNewLine & "Pur_Ret Dt  : " & Format(Dv_Head(0).Item("Purret_Date"), "dd/MM/yyyy")
            Ln = Ln & vbNewLine & "Pur_Ret No  : " & LSet(Val(Dv_Head(0).Item("Purret_Ref_no")), 10)

            Ln = Ln & vbNewLine & New String("=", LineCnt)
            P_Desc = "Description        Qty Pur_Net    Amount"
            Ln = Ln & vbNewLine & P_Desc

            Ln = Ln & vbNewLine & New String("=", LineCnt)

            ' One report row per detail record, with the batch and item looked up by code; the
            ' running totals are gathered in the same pass.
            For Loop_Qty1 = 0 To Dv_Dtl.Count - 1
                P_Desc = CStr(Val(Dv_Dtl(Loop_Qty1).Item("Purret_Batch_Code").ToString & ""))
                Bat_Ptr = Dv_Batch.Find(P_Desc)
                If Bat_Ptr >= 0 Then
                Else
                    Bat_Ptr = -1
                End If

                Item_Code = Val(Dv_Dtl(Loop_Qty1).Item("Purret_Item_Code").ToString & "")

                Tmp_Row = Dv_Item.Find(Item_Code)
                Str_Item_Desc = Dv_Item(Tmp_Row).Item("Item_Name").ToString & ""

                Tmp_Row = Dv_Item.Find(Item_Code)
                Int_DeciPlaces = Val(Dv_Item(Tmp_Row).Item("item_decimal").ToString & "")

                Dbl_Qty = Val(Dv_Dtl(Loop_Qty1).Item("Purret_Qty").ToString & "")
                Dbl_Free_Qty = 0
                Dbl_Cost_Price = Val(Dv_Dtl(Loop_Qty1).Item("Purret_Cost").ToString & "")


                Dbl_Mrp = 0

                Dbl_Selling_Rate = 0

                Vat_Per_Unit = 0
                If Dbl_Qty > 0 Then
                    ' Although named as VAT, this is the line's net amount divided by quantity,
                    ' printed in the Pur_Net column; for example, net 250 over quantity 10 gives
                    ' 25.00. It stays 0 when quantity is zero or negative.
                    Vat_Per_Unit = (Val(Dv_Dtl(Loop_Qty1).Item("PurRet_Net_Amt").ToString & "")) / Val(Dbl_Qty)

                End If

                Dbl_Item_Net_Amt = 0

                If Bat_Ptr >= 0 Then
                    Dbl_Mrp = Val(Dv_Batch(Bat_Ptr).Item("Batch_Mrp").ToString & "")
                    Dbl_Selling_Rate = Val(Dv_Batch(Bat_Ptr).Item("Batch_Selling").ToString & "")
                End If

                ' The discount shown is the sum of the item discount and both cash discounts.
                Dbl_Dis_Amt = Val(Dv_Dtl(Loop_Qty1).Item("Purret_Item_Disc_Amt").ToString & "") + Val(Dv_Dtl(Loop_Qty1).Item("Purret_Cash_Disc1_Amt").ToString & "") + Val(Dv_Dtl(Loop_Qty1).Item("Purret_Cash_Disc2_Amt").ToString & "")
                ' Freight is added into the VAT figure; that figure is only totalled and is not
                ' printed.
                Dbl_Vat_Amt = Val(Dv_Dtl(Loop_Qty1).Item("Purret_Vat_Amt").ToString & "") + Val(Dv_Dtl(Loop_Qty1).Item("Purret_Freight_Amt").ToString & "")
                Dbl_Item_Net_Amt = Val(Dv_Dtl(Loop_Qty1).Item("Purret_Net_Amt").ToString & "")
                ' Sale value uses the batch selling rate, which stays 0 when the batch was not
                ' found.
                DblSalvalue = (Val(Dbl_Selling_Rate) * Val(Dbl_Qty + Dbl_Free_Qty))

                ToTLine = ToTLine + 1
                Ln = Ln & vbNewLine & LSet(Str_Item_Desc, 15)

                ' Quantity is shown with the item's own decimal places; with 2 places the format
                ' is "#0.00", so 3 prints as "3.00".
                P_Desc = Format(Dbl_Qty, IIf(Int_DeciPlaces = 0, "#0", "#0." & New String("0", Int_DeciPlaces)))
                Ln = Ln & RSet(P_Desc, 7) & " "

                Ln = Ln & RSet(Format(Vat_Per_Unit, Format_AmtWithPaise), 7) & " "
                Ln = Ln & RSet(Format(Dbl_Item_Net_Amt, Format_AmtWithPaise), 9)

                'Print Free Qty and Discount
                If Val(Dbl_Free_Qty) <> 0 Or Val(Dbl_Dis_Amt) <> 0 Then
                    ' Free quantity is always 0 in this routine, so this extra row appears only
                    ' when the line carries a discount.
                    Ln = Ln & vbNewLine & "Free Qty : " & LSet(Val(Dbl_Free_Qty), 7)
                    Ln = Ln & Space(3) & "Discount : " & LSet(Format(Val(Dbl_Dis_Amt), Format_AmtWithPaise), 8)
                End If

                R_Tot_Qty = Val(R_Tot_Qty) + Dbl_Qty
                R_Tot_FreeQty = Val(R_Tot_FreeQty) + Dbl_Free_Qty
                R_Tot_Dis_Amt = Val(R_Tot_Dis_Amt) + Dbl_Dis_Amt

                R_Tot_Vat_Amt = Val(R_Tot_Vat_Amt) + Dbl_Vat_Amt
                R_Tot_Net_Amt = Val(R_Tot_Net_Amt) + Dbl_Item_Net_Amt
                R_Tot_Sal_Amt = Val(R_Tot_Sal_Amt) + DblSalvalue
            Next

            Ln = Ln & vbNewLine & New String("=", LineCnt)

            ' Eight spaces plus "Total :" fill the 15-character description column, and the 9
            ' spaces after the quantity skip the Pur_Net column, so the net total lines up under
            ' Amount.
            Ln = Ln & vbNewLine & Space(8) & "Total :"
            Ln = Ln & RSet(Format(Val(R_Tot_Qty) + Val(R_Tot_FreeQty), "#0.000"), 7)
            Ln = Ln & Space(9)
            Ln = Ln & RSet(Format(Val(R_Tot_Net_Amt), Format_AmtWithPaise), 9)

            Ln = Ln & vbNewLine & New String("=", LineCnt)

            ' Eight blank lines advance the paper past the end of the report.
            For Cnt_Line As Integer = 0 To 7
                Ln = Ln & vbNewLine
            Next

            Dim PrintFile As String = MyappPath & "\PurcRetPrint.txt"
            ' CreateText replaces any earlier print file, so each run prints only the current
            ' return.
            Dim objWriter As System.IO.StreamWriter = System.IO.File.CreateText(PrintFile)

            objWriter.WriteLine(Ln)
            objWriter.Close()

            objWriter.Dispose()

            'Print the details in printer
            If Prop_Preview = False Then
                If Purchase_Print_Ini.RawPrint Then
                    ' Raw mode sends the file's bytes, control codes included, straight to the
                    ' printer chosen in the settings.
                    DosPrint.SendFileToPrinter(PrintDialog1.PrinterSettings.PrinterName, PrintFile)
                Else
                    ' Otherwise the batch file beside the application is run in a hidden window,
                    ' and its contents decide how the text file is printed.
                    CmdPromopt_Process.StartInfo.FileName = """" & MyappPath & "\PurcRetPrint.bat" & """"
                    CmdPromopt_Process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    CmdPromopt_Process.Close()
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg("Printing", "Purchase_Return_DosPrint_Job_02", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Function Purchase_Return_WinPrint_Job_01() As PrintDocument
        Dim PD As New PrintDocument

        ' The printer is changed only when one is configured; otherwise the system default printer
        ' is used.
        If PurchaseRet_Print_Ini.Printer_Name <> String.Empty Then PD.PrinterSettings.PrinterName = PurchaseRet_Print_Ini.Printer_Name

        Dim printArea As RectangleF = Printable_Area(PD)
        Dim bitmapImage As New Bitmap(Convert.ToInt32(Math.Floor(printArea.Width)), Convert.ToInt32(Math.Floor(printArea.Height)))
        Dim g As Graphics = Graphics.FromImage(bitmapImage)

        Dim DstRectangle As Rectangle = New Rectangle(printArea.X, printArea.Y, printArea.Width, printArea.Height)
        Dim SrcRectangle As Rectangle = New Rectangle(printArea.X, printArea.Y, printArea.Width, printArea.Height)

        Dim ps As New System.Drawing.Printing.PageSettings

        ' Page totals are shared fields that the PrintPage handler accumulates, so they are
        ' cleared before a new document is handed out.
        Page_Tot_Qty = 0
        Page_Tot_FreeQty = 0
        Page_Tot_Dis_Amt = 0
        Page_Tot_Vat_Amt = 0
        Page_Tot_Net_Amt = 0
        Page_Tot_Sal_Amt = 0
        Page_Tot_Taxable_Net_Amt = 0
        Page_Tot_Taxable_Sal_Amt = 0

        ' Margins are in hundredths of an inch; the bottom margin keeps its default value.
        PD.DefaultPageSettings.Margins.Left = PurchaseRet_Print_Ini.Margin_left
        PD.DefaultPageSettings.Margins.Top = PurchaseRet_Print_Ini.Margin_Top
        PD.DefaultPageSettings.Margins.Right = PurchaseRet_Print_Ini.Margin_Right

        ' StandardPrintController prints without the progress dialog that the default controller
        ' shows.
        PD.PrintController = New Printing.StandardPrintController
        ' Drawing coordinates in the page handler start at the margin corner instead of the paper
        ' edge.
        PD.OriginAtMargins = True

        g.Dispose()
        bitmapImage.Dispose()
        ' Nothing prints until the caller calls Print on the returned document; then the page
        ' handler draws each page and Save_PrintPage_Sales runs when printing ends.
        AddHandler PD.PrintPage, AddressOf Print_PrintPage_Purchase_Return_WinPrint_Job_01
        AddHandler PD.EndPrint, AddressOf Save_PrintPage_Sales
        Purchase_Return_WinPrint_Job_01 = PD
    End Function
End Class
