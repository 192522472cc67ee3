' Loads one damage-stock entry's header, detail lines and batch prices into named tables of the
' shared data set, chosen by the numeric value of Prop_Print_RefNo, and builds the print document
' that renders it. Each loader removes its table before filling it again, so a later print does
' not reuse the rows of an earlier one. The job builder sets the printer and margins, zeroes the
' page totals and attaches the PrintPage handler, which draws the pages once the caller prints.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Math
Partial Public Class Cls_Print


    Private Function Get_Damage_Stock_Print_Head_Dv() As DataView
        SqlQuery = "Select * from tran_damage_head with (nolock) "
        ' Val turns the reference into a number, and text that is not numeric gives 0, so only an
        ' entry numbered 0 would match.
        SqlQuery += " where DmgEnt_No = " & Val(Prop_Print_RefNo)
        Con.Remove_DataTable("Damage_Stock_Print_Head")
        Con.Fill_DataSet(SqlQuery, "Damage_Stock_Print_Head")
        Dim View As DataView = New DataView(Con_DataSet.Tables("Damage_Stock_Print_Head"), "", "", DataViewRowState.CurrentRows)
        Return View

    End Function

    Private Function Get_Damage_Stock_Print_Dtl_Dv() As DataView
        SqlQuery = " Select * from tran_damage_dtl"
        SqlQuery += " where DmgEnt_No = " & Val(Prop_Print_RefNo)
        ' Sorting by serial number prints the detail lines in the order they were entered.
        SqlQuery += " Order by Dmgent_Slno"
        Con.Remove_DataTable("Damage_Stock_Print_Dtl")
        Con.Fill_DataSet(SqlQuery, "Damage_Stock_Print_Dtl")
        Dim View As DataView = New DataView(Con_DataSet.Tables("Damage_Stock_Print_Dtl"), "", "", DataViewRowState.CurrentRows)
        Return View
    End Function

    Private Function Get_Damage_stock_Print_Batch_Dv() As DataView
        SqlQuery = " Select Batch.* from tran_damage_dtl"
        SqlQuery += " Inner join (Select Batch_Code, Batch_Mrp, Batch_Selling from mast_item_batch) Batch on Batch_Code = Dmgent_Batch_Code"
        SqlQuery += " where Dmgent_No = " & Val(Prop_Print_RefNo)
        Con.Remove_DataTable("Damage_Stock_Print_Batch")
        Con.Fill_DataSet(SqlQuery, "Damage_Stock_Print_Batch")
        ' Sorting on Batch_Code lets the view be searched by batch code. There is one row per
        ' detail line, so a batch used on two lines appears twice.
        Dim View As DataView = New DataView(Con_DataSet.Tables("Damage_Stock_Print_Batch"), "", "Batch_Code", DataViewRowState.CurrentRows)
        Return View

    End Function
    Private Function Damage_Stock_WinPrint_Job_01() As PrintDocument

        Dim PrintDocument_DamageStockWinPrintJOb_01 As New PrintDocument
        ' When the name is empty, the document keeps the default printer.
        If DamageStock_Print_Ini.Printer_Name <> String.Empty Then
            PrintDocument_DamageStockWinPrintJOb_01.PrinterSettings.PrinterName = DamageStock_Print_Ini.Printer_Name
        End If
        Dim PrintablearaF As RectangleF = Printable_Area(PrintDocument_DamageStockWinPrintJOb_01)
        Dim BitMap_Object As New Bitmap(Convert.ToInt32(Math.Floor(PrintablearaF.Width)), Convert.ToInt32(Math.Floor(PrintablearaF.Height)))
        Dim Graphics_Obj As Graphics = Graphics.FromImage(BitMap_Object)
        Dim Target_Rectangle_A As New Rectangle(CInt(PrintablearaF.X), CInt(PrintablearaF.Y), CInt(PrintablearaF.Width), CInt(PrintablearaF.Height))
        Dim Target_Rectangle_B As New Rectangle(CInt(PrintablearaF.X), CInt(PrintablearaF.Y), CInt(PrintablearaF.Width), CInt(PrintablearaF.Height))


        Dim PagesettingsobJ = New PageSettings
        ' The totals are reset here so that the page handler starts adding from zero for this job.
        Page_Tot_Qty = 0
        Page_Tot_FreeQty = 0
        Page_Tot_Dis_Amt = 0
        Page_Tot_Vat_Amt = 0
        Page_Tot_Net_Amt = 0
        Page_Tot_Sal_Amt = 0
        Page_Tot_Taxable_Net_Amt = 0
        Page_Tot_Taxable_Sal_Amt = 0

        PrintDocument_DamageStockWinPrintJOb_01.DefaultPageSettings.Margins.Left = DamageStock_Print_Ini.Margin_left
        PrintDocument_DamageStockWinPrintJOb_01.DefaultPageSettings.Margins.Top = DamageStock_Print_Ini.Margin_Top
        PrintDocument_DamageStockWinPrintJOb_01.DefaultPageSettings.Margins.Right = DamageStock_Print_Ini.Margin_Right
        ' StandardPrintController prints without the progress dialog that the default controller
        ' shows.
        PrintDocument_DamageStockWinPrintJOb_01.PrintController = New StandardPrintController
        ' Drawing coordinates start at the margin corner instead of the page corner.
        PrintDocument_DamageStockWinPrintJOb_01.OriginAtMargins = True

        Graphics_Obj.Dispose()
        BitMap_Object.Dispose()
        AddHandler PrintDocument_DamageStockWinPrintJOb_01.PrintPage, AddressOf Print_PrintPage_Damage_Stock_WinPrint_Job_01

        Return PrintDocument_DamageStockWinPrintJOb_01

    End Function


End Class
