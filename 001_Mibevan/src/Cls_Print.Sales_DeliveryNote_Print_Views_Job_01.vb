' Prints or previews a sales delivery note using data loaded from the database.
' Print_Sales_DeliveryNote fills the class's shared DataView fields: header, detail lines, notes,
' item and customer master, shipping addresses, and optionally a tax summary and batch and variant
' data. It then asks a job builder for a PrintDocument and either prints it or shows it in a
' maximized preview. Each loader drops and refills a named table in Con_DataSet before wrapping it
' in a view, so a later print replaces the earlier tables.
Imports System.Drawing
Imports System.Drawing.Printing

Partial Public Class Cls_Print

    ''' <summary>
    ''' Order matters here: Dv_Dtl must be loaded before the tax summary and batch loaders, because
    ''' both read it.
    ''' </summary>
    Public Sub Print_Sales_DeliveryNote()
        Dv_Head = Get_SalesDn_Print_Head_Dv()
        Dv_Dtl = Get_SalesDn_Print_Dtl_Dv()
        Dv_Note = Get_SalesDn_Print_Note_Dv()

        Dv_Item = Get_Item_Master_Print_Dv()

        Dv_Ship_Adress = Get_Sales_DeliveryNote_Print_ShipAdr_Dv()

        ' The customer code comes from the first header row, so a reference that matches no header
        ' throws when indexing row 0.
        Dv_Cust = Get_Cust_Master_Print_Dv(CLng(Dv_Head(0)("SalDn_Cust_Code").ToString))

        ' The tax summary is built only when Prop_Print_Tax_Summary is exactly 1.
        If Prop_Print_Tax_Summary = 1 Then
            Dv_TaxSum = Get_SalesDn_Print_TaxSum_Dv()
        End If

        ' Only job 2 loads batch and variant views.
        If Prop_Print_Job_Id = 2 Then
            Dv_Batch = Get_SalesDn_Print_Batch_Dv()
            Dv_Variant = Get_Sto_Print_Variant_Dv()
        End If

        ' In DOS mode no Windows print document is built here; only the loading and cleanup run.
        If Prop_DosMode_Print = True Then
        Else
            ' Jobs 1, 2 and 3 each pick their own layout builder; any other job id falls back to
            ' layout 1 in the final Else.
            If Prop_Print_Job_Id = 1 Then
                Dim WinPrintDoc1 As Drawing.Printing.PrintDocument = Sales_DeliveryNote_WinPrint_Job_01()
                If Prop_Preview = False Then
                    WinPrintDoc1.Print()
                Else
                    ' The preview dialog is shown modally, so Dispose runs only after the user
                    ' closes it.
                    Dim prvSaleInvPri_newTax As New PrintPreviewDialog
                    prvSaleInvPri_newTax.Document = Sales_DeliveryNote_WinPrint_Job_01()
                    prvSaleInvPri_newTax.WindowState = FormWindowState.Maximized
                    prvSaleInvPri_newTax.ShowDialog()
                    prvSaleInvPri_newTax.Dispose()
                End If
            ElseIf Prop_Print_Job_Id = 2 Then
                Dim WinPrintDoc1 As Drawing.Printing.PrintDocument = Sales_DeliveryNote_WinPrint_Job_02()
                If Prop_Preview = False Then
                    WinPrintDoc1.Print()
                Else
                    Dim prvSaleInvPri_newTax As New PrintPreviewDialog
                    prvSaleInvPri_newTax.Document = Sales_DeliveryNote_WinPrint_Job_02()
                    prvSaleInvPri_newTax.WindowState = FormWindowState.Maximized
                    prvSaleInvPri_newTax.ShowDialog()
                    prvSaleInvPri_newTax.Dispose()
                End If
            ElseIf Prop_Print_Job_Id = 3 Then
                Dim WinPrintDoc1 As Drawing.Printing.PrintDocument = Sales_DeliveryNote_WinPrint_Job_03()
                If Prop_Preview = False Then
                    WinPrintDoc1.Print()
                Else
                    Dim prvSaleInvPri_newTax As New PrintPreviewDialog
                    prvSaleInvPri_newTax.Document = Sales_DeliveryNote_WinPrint_Job_03()
                    prvSaleInvPri_newTax.WindowState = FormWindowState.Maximized
                    prvSaleInvPri_newTax.ShowDialog()
                    prvSaleInvPri_newTax.Dispose()
                End If
            Else
                Dim WinPrintDoc1 As Drawing.Printing.PrintDocument = Sales_DeliveryNote_WinPrint_Job_01()
                If Prop_Preview = False Then
                    WinPrintDoc1.Print()
                Else
                    Dim prvSaleInvPri_newTax As New PrintPreviewDialog
                    prvSaleInvPri_newTax.Document = Sales_DeliveryNote_WinPrint_Job_01()
                    prvSaleInvPri_newTax.WindowState = FormWindowState.Maximized
                    prvSaleInvPri_newTax.ShowDialog()
                    prvSaleInvPri_newTax.Dispose()
                End If
            End If
        End If

        ' Only the head, detail, customer and item tables are dropped here; the note, ship
        ' address, tax summary and batch tables stay until their loaders next replace them.
        Con.Remove_DataTable("SalesDn_Print_Head", False)
        Con.Remove_DataTable("SalesDn_Print_Dtl", False)
        Con.Remove_DataTable("MastCust_Print", False)
        Con.Remove_DataTable("MastItem_Print", False)


        Dv_Head.Dispose()
        Dv_Dtl.Dispose()
        Dv_Item.Dispose()
        Dv_Note.Dispose()
        Dv_Cust.Dispose()
    End Sub

    ''' <summary>
    ''' Val turns the reference into a number, so text like "123A" queries note 123 and non-numeric
    ''' text queries 0. The nolock hint reads without shared locks, so uncommitted rows can appear.
    ''' </summary>
    Private Function Get_SalesDn_Print_Head_Dv() As DataView
        SqlQuery = "Select * from tran_salesDn_head with (nolock) "
        SqlQuery = SqlQuery & " where SalDn_No = " & Val(Prop_Print_RefNo)

        ' Any table left under this name by an earlier print is dropped before the refill.
        Con.Remove_DataTable("SalesDn_Print_Head", False)
        Con.Fill_DataSet(SqlQuery, "SalesDn_Print_Head", False)

        Get_SalesDn_Print_Head_Dv = New DataView(Con_DataSet.Tables("SalesDn_Print_Head"), "", "", DataViewRowState.CurrentRows)
    End Function

    Private Function Get_SalesDn_Print_Dtl_Dv() As DataView
        SqlQuery = " Select * from tran_salesDn_dtl with (nolock)"
        SqlQuery = SqlQuery & " where SalDn_No = " & Val(Prop_Print_RefNo)

        Con.Remove_DataTable("SalesDn_Print_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "SalesDn_Print_Dtl", False)

        Get_SalesDn_Print_Dtl_Dv = New DataView(Con_DataSet.Tables("SalesDn_Print_Dtl"), "", "", DataViewRowState.CurrentRows)
    End Function

    Private Function Get_SalesDn_Print_Note_Dv() As DataView
        SqlQuery = " Select SalDn_note from tran_salesdn_head_Note with (nolock)"
        SqlQuery = SqlQuery & " where SalDn_No = " & Val(Prop_Print_RefNo)

        Con.Remove_DataTable("SalesDn_Print_Note", False)
        Con.Fill_DataSet(SqlQuery, "SalesDn_Print_Note", False)

        Get_SalesDn_Print_Note_Dv = New DataView(Con_DataSet.Tables("SalesDn_Print_Note"), "", "", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' Groups the detail lines by VAT percentage and sums net, VAT, SGST and CGST amounts. For
    ''' example, two lines at 5% with net 100 and 200 give one row: 5, net 300.
    ''' </summary>
    Private Function Get_SalesDn_Print_TaxSum_Dv() As DataView
        Field_List = ""
        Field_List = "SalDn_Vat_Perc, sum(SalDn_Net_Amt) SalDn_Net_Amt, sum(SalDn_Vat_Amt) SalDn_Vat_Amt, sum(SalDn_sgst_amt) SalDn_sgst_amt, sum(SalDn_cgst_amt) SalDn_cgst_amt"

        Con.Remove_DataTable("SalesDn_Print_Tax_Summary", True)
        ' The source is a copy of Dv_Dtl, and the result is read back from Con_DataSet under the
        ' same table name.
        Ds_GroupBy.SelectGroupByInto("SalesDn_Print_Tax_Summary", Dv_Dtl.ToTable, Field_List, "", "SalDn_Vat_Perc", False)

        Get_SalesDn_Print_TaxSum_Dv = New DataView(Con_DataSet.Tables("SalesDn_Print_Tax_Summary"), "", "", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' Builds an OR chain from every detail line's batch code, so codes 7 and 9 give "where (
    ''' Batch_Code = 7 or  Batch_Code = 9)". With no detail lines there is no where clause, and
    ''' every batch row is loaded.
    ''' </summary>
    Private Function Get_SalesDn_Print_Batch_Dv() As DataView
        Dim I As Integer
        Dim Batch_List As String
        Batch_List = String.Empty
        For I = 0 To Dv_Dtl.Count - 1
            If Batch_List <> String.Empty Then Batch_List = Batch_List & " or "
            Batch_List = Batch_List + " Batch_Code = " & Dv_Dtl(I)("SalDn_Batch_Code")
        Next
        SqlQuery = " Select * from mast_item_batch with (nolock)"
        If Batch_List <> String.Empty Then SqlQuery = SqlQuery & " where (" & Batch_List & ")"

        Con.Remove_DataTable("SalesDn_Print_Batch", False)
        Con.Fill_DataSet(SqlQuery, "SalesDn_Print_Batch", False)

        ' Sorting by Batch_Code lets callers look rows up by batch code with Find or FindRows.
        Get_SalesDn_Print_Batch_Dv = New DataView(Con_DataSet.Tables("SalesDn_Print_Batch"), "", "Batch_Code", DataViewRowState.CurrentRows)
    End Function


    ''' <summary>
    ''' When ChkOffline is true this returns an empty view with no table. The inner join keeps only
    ''' ship codes present in the customer ship-address master.
    ''' </summary>
    Private Function Get_Sales_DeliveryNote_Print_ShipAdr_Dv() As DataView
        Dim Dv_ShipAdr As New DataView
        If ChkOffline() = False Then
            SqlQuery = " Select * from Tran_SalesDn_Head_ShipAdr"
            SqlQuery = SqlQuery & " inner join Mast_Cust_ShipAdr on CustShip_Code = SalDn_Ship_Code"
            SqlQuery = SqlQuery & " where Saldn_No = " & Val(Prop_Print_RefNo)

            Con.Remove_DataTable("SalesDn_Print_ShipAdr", False)
            Con.Fill_DataSet(SqlQuery, "SalesDn_Print_ShipAdr", False)

            Dv_ShipAdr = New DataView(Con_DataSet.Tables("SalesDn_Print_ShipAdr"), "", "", DataViewRowState.CurrentRows)
        End If
        Return Dv_ShipAdr
    End Function

    ''' <summary>
    ''' Builds the layout 1 document. It sets the printer from the ini when a name is given and
    ''' applies the left, top and right margins. StandardPrintController prints without a progress
    ''' dialog, and OriginAtMargins puts the drawing origin at the margin corner.
    ''' </summary>
    Private Function Sales_DeliveryNote_WinPrint_Job_01() As Drawing.Printing.PrintDocument
        Dim SaleInvPri As New Drawing.Printing.PrintDocument
        If SalesDn_Print_Ini.Printer_Name <> String.Empty Then SaleInvPri.PrinterSettings.PrinterName = SalesDn_Print_Ini.Printer_Name

        Dim marg As System.Drawing.RectangleF
        marg = Printable_Area(SaleInvPri)
        ' A bitmap the size of the printable area supplies an off-screen Graphics for the
        ' roll-sheet dry run below.
        Dim b As New System.Drawing.Bitmap(Convert.ToInt32(Math.Floor(marg.Width)), Convert.ToInt32(Math.Floor(marg.Height)))
        Dim g As Graphics = Graphics.FromImage(b)
        Dim r1 As New Rectangle(CInt(marg.X), CInt(marg.Y), CInt(marg.Width), CInt(marg.Height))
        Dim r2 As New Rectangle(CInt(marg.X), CInt(marg.Y), CInt(marg.Width), CInt(marg.Height))
        Dim pgsetting As New Printing.PageSettings

        SaleInvPri.DefaultPageSettings.Margins.Left = SalesDn_Print_Ini.Margin_left
        SaleInvPri.DefaultPageSettings.Margins.Top = SalesDn_Print_Ini.Margin_Top
        SaleInvPri.DefaultPageSettings.Margins.Right = SalesDn_Print_Ini.Margin_Right
        SaleInvPri.PrintController = New Printing.StandardPrintController
        SaleInvPri.OriginAtMargins = True

        ' For roll paper the page handler is run once against the bitmap, and the custom paper
        ' height is read from PC_Height only after that run. A zero Document_Width defaults to the
        ' paper width and is written back to the shared ini object, so later prints keep it.
        If SalesDn_Print_Ini.RollSheet = True Then
            If SalesDn_Print_Ini.Document_Width = 0 Then
                SalesDn_Print_Ini.Document_Width = SaleInvPri.DefaultPageSettings.PaperSize.Width
            End If
            Print_PrintPage_Sales_DeliveryNote_WinPrint_Job_01(SaleInvPri, New System.Drawing.Printing.PrintPageEventArgs(g, r1, r2, pgsetting))
            SaleInvPri.DefaultPageSettings.PaperSize = New Drawing.Printing.PaperSize("Custom Paper Size", SalesDn_Print_Ini.Document_Width, CInt(PC_Height))
        End If
        g.Dispose()
        b.Dispose()

        ' The handler is attached after the dry run, so it runs again for each page when the
        ' document actually prints.
        AddHandler SaleInvPri.PrintPage, AddressOf Print_PrintPage_Sales_DeliveryNote_WinPrint_Job_01
        Sales_DeliveryNote_WinPrint_Job_01 = SaleInvPri
    End Function

End Class
