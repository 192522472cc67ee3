' Loads the delivery, ship-address, salesman, loyalty, customer balance and batch-cost data that a
' sales bill print needs, and sends the bill to the printer or to page images and a PDF. Most
' loaders share one pattern. They build SQL into the shared SqlQuery for one bill, or for the
' Min_Bill_No..Max_Bill_No range in Dv_Head's first row when Prop_Print_SplitNo is non-zero. They
' then refill a named table in Con_DataSet and return a view over it, or over the matching Off_
' table when ChkOffline() is true. Get_Sales_Print_LoyPrgHead_Dv reads Dv_Loyprg_Dtl, which must
' be filled before it runs. For output, Check_Print_Email runs a preview print when exporting, and
' Save_PrintPage_Sales then saves those captured pages.
Imports System.Drawing.Printing
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization
Imports C1.C1Report
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Linq
Imports System.Data.SqlClient
Partial Public Class Cls_Print

    ''' <summary>
    ''' Returns delivery header rows for the bill being printed. The SQL runs before the offline
    ''' check, so Sales_Print_Deliv is refilled in both modes. Offline, the result comes instead
    ''' from Off_Tran_delivery, with the same bill filter written as a DataView expression.
    ''' </summary>
    Private Function Get_Sales_Print_Deliv_Dv() As DataView

        SqlQuery = " Select * from tran_delivery"
        If Prop_Print_SplitNo <> 0 Then
            ' A split bill covers a range. For example, Min_Bill_No 101 and Max_Bill_No 103 give
            ' "Deliv_Bill_No >= 101 and Deliv_Bill_No <= 103". Dv_Head must already hold a row,
            ' and Val(x & "") turns a null bound into 0.
            SqlQuery = SqlQuery + " where Deliv_Bill_No >= " & Val(Dv_Head(0)("Min_Bill_No") & "") & " and Deliv_Bill_No <= " & Val(Dv_Head(0)("Max_Bill_No") & "") & ""
        Else
            SqlQuery = SqlQuery + " where Deliv_Bill_No = " & Val(Prop_Print_RefNo) & ""
        End If

        ' The old table is removed first so the view is built only from this query's rows, not
        ' from rows left by a previous bill.
        Con.Remove_DataTable("Sales_Print_Deliv", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_Deliv", False)

        If ChkOffline() Then
            If Prop_Print_SplitNo <> 0 Then
                Get_Sales_Print_Deliv_Dv = New DataView(Con_DataSet.Tables("Off_Tran_delivery"), "Deliv_Bill_No >= " & Val(Dv_Head(0)("Min_Bill_No") & "") & " and Deliv_Bill_No <= " & Val(Dv_Head(0)("Max_Bill_No") & "") & "", "", DataViewRowState.CurrentRows)
            Else
                Get_Sales_Print_Deliv_Dv = New DataView(Con_DataSet.Tables("Off_Tran_delivery"), "Deliv_Bill_No = " & Val(Prop_Print_RefNo) & "", "", DataViewRowState.CurrentRows)
            End If
        Else
            Get_Sales_Print_Deliv_Dv = New DataView(Con_DataSet.Tables("Sales_Print_Deliv"), "", "", DataViewRowState.CurrentRows)
        End If


    End Function
    ''' <summary>
    ''' Same pattern as the delivery header, over tran_delivery_dtl. Every view is sorted by
    ''' Deliv_Bill_Sno alone, so in a split range, lines of different bills that share a serial
    ''' number sit next to each other.
    ''' </summary>
    Private Function Get_Sales_Print_DelivDtl_Dv() As DataView

        SqlQuery = " Select * from tran_delivery_dtl"
        If Prop_Print_SplitNo <> 0 Then
            SqlQuery = SqlQuery + " where Deliv_Bill_No >= " & Val(Dv_Head(0)("Min_Bill_No") & "") & " and Deliv_Bill_No <= " & Val(Dv_Head(0)("Max_Bill_No") & "") & ""
        Else
            SqlQuery = SqlQuery + " where Deliv_Bill_No = " & Val(Prop_Print_RefNo) & ""
        End If

        Con.Remove_DataTable("Sales_Print_DelivDtl", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_DelivDtl", False)

        If ChkOffline() Then
            If Prop_Print_SplitNo <> 0 Then
                Get_Sales_Print_DelivDtl_Dv = New DataView(Con_DataSet.Tables("Off_Tran_delivery_dtl"), "Deliv_Bill_No >= " & Val(Dv_Head(0)("Min_Bill_No") & "") & " and Deliv_Bill_No <= " & Val(Dv_Head(0)("Max_Bill_No") & "") & "", "Deliv_Bill_Sno", DataViewRowState.CurrentRows)
            Else
                Get_Sales_Print_DelivDtl_Dv = New DataView(Con_DataSet.Tables("Off_Tran_delivery_dtl"), "Deliv_Bill_No = " & Val(Prop_Print_RefNo) & "", "Deliv_Bill_Sno", DataViewRowState.CurrentRows)
            End If
        Else
            Get_Sales_Print_DelivDtl_Dv = New DataView(Con_DataSet.Tables("Sales_Print_DelivDtl"), "", "Deliv_Bill_Sno", DataViewRowState.CurrentRows)
        End If

    End Function

    ''' <summary>
    ''' Gets the ship-to address for a single bill by joining its ship code to the customer
    ''' ship-address master. It ignores split ranges. When offline, it returns the empty DataView
    ''' created here, which has no table behind it.
    ''' </summary>
    Private Function Get_Sales_Print_ShipAdr_Dv() As DataView
        Get_Sales_Print_ShipAdr_Dv = New DataView

        If Not ChkOffline() Then

            SqlQuery = " Select * from Tran_Sales_Head_ShipAdr"
            SqlQuery = SqlQuery + " inner join Mast_Cust_ShipAdr on CustShip_Code = Bill_Ship_Code"
            SqlQuery = SqlQuery + " where Bill_No = " & Val(Prop_Print_RefNo) & ""

            Con.Remove_DataTable("Sales_Print_ShipAdr", False)
            Con.Fill_DataSet(SqlQuery, "Sales_Print_ShipAdr", False)
            Get_Sales_Print_ShipAdr_Dv = New DataView(Con_DataSet.Tables("Sales_Print_ShipAdr"), "", "", DataViewRowState.CurrentRows)

        End If

    End Function

    ''' <summary>
    ''' The salesman header is fetched for Prop_Print_RefNo alone, even in split mode, unlike the
    ''' salesman detail below.
    ''' </summary>
    Private Function Get_Sales_Print_SalesManHead_Dv() As DataView

        SqlQuery = " Select * from Tran_SalesMan_Head"
        SqlQuery = SqlQuery + " where SalesMan_Bill_No = " & Val(Prop_Print_RefNo) & ""

        Con.Remove_DataTable("Sales_Print_SalesManHead", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_SalesManHead", False)

        If ChkOffline() Then
            Get_Sales_Print_SalesManHead_Dv = New DataView(Con_DataSet.Tables("Off_Tran_SalesMan_Head"), "SalesMan_Bill_No = " & Val(Prop_Print_RefNo) & "", "", DataViewRowState.CurrentRows)
        Else
            Get_Sales_Print_SalesManHead_Dv = New DataView(Con_DataSet.Tables("Sales_Print_SalesManHead"), "", "", DataViewRowState.CurrentRows)
        End If


    End Function

    ''' <summary>
    ''' Gets the salesman detail lines for the bill or split range, sorted by SalesMan_Bill_Sno in
    ''' both online and offline modes.
    ''' </summary>
    Private Function Get_Sales_Print_SalesManDtl_Dv() As DataView

        SqlQuery = " Select * from Tran_SalesMan_Dtl"

        If Prop_Print_SplitNo <> 0 Then
            SqlQuery = SqlQuery + " where SalesMan_Bill_No >= " & Val(Dv_Head(0)("Min_Bill_No") & "") & " and SalesMan_Bill_No <= " & Val(Dv_Head(0)("Max_Bill_No") & "") & ""
        Else
            SqlQuery = SqlQuery + " where SalesMan_Bill_No = " & Val(Prop_Print_RefNo) & ""
        End If
        Con.Remove_DataTable("Sales_Print_SalesManDtl", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_SalesManDtl", False)

        If ChkOffline() Then
            If Prop_Print_SplitNo <> 0 Then
                Get_Sales_Print_SalesManDtl_Dv = New DataView(Con_DataSet.Tables("Off_Tran_SalesMan_Dtl"), "SalesMan_Bill_No >= " & Val(Dv_Head(0)("Min_Bill_No") & "") & " and SalesMan_Bill_No <= " & Val(Dv_Head(0)("Max_Bill_No") & "") & "", "SalesMan_Bill_Sno", DataViewRowState.CurrentRows)
            Else
                Get_Sales_Print_SalesManDtl_Dv = New DataView(Con_DataSet.Tables("Off_Tran_SalesMan_Dtl"), "SalesMan_Bill_No = " & Val(Prop_Print_RefNo) & "", "SalesMan_Bill_Sno", DataViewRowState.CurrentRows)
            End If
        Else
            Get_Sales_Print_SalesManDtl_Dv = New DataView(Con_DataSet.Tables("Sales_Print_SalesManDtl"), "", "SalesMan_Bill_Sno", DataViewRowState.CurrentRows)
        End If

    End Function
    ''' <summary>
    ''' Gets loyalty point rows for the bill or split range, limited to transaction types 3, 4 and
    ''' 39 in both the SQL and the offline filter, and sorted by loyprg_code.
    ''' </summary>
    Private Function Get_Sales_Print_LoyPrgDtl_Dv() As DataView
        SqlQuery = " select loyprg_code, loyprg_cust_code, loyprg_points from tran_loyaltyprg_dtl with (nolock)"

        If Prop_Print_SplitNo <> 0 Then
            SqlQuery = SqlQuery + " where loyprg_tran_no >= " & Val(Dv_Head(0)("Min_Bill_No") & "") & " and loyprg_tran_no <= " & Val(Dv_Head(0)("Max_Bill_No") & "") & ""
        Else
            SqlQuery = SqlQuery + " where loyprg_tran_no = " & Val(Prop_Print_RefNo) & ""
        End If
        ' Both branches above end with a where clause, so this condition can be appended with
        ' "and".
        SqlQuery &= " and loyprg_tran_type in (3,4,39)"

        Con.Remove_DataTable("Sales_Print_LoyPrg_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_LoyPrg_Dtl", False)


        If ChkOffline() Then
            If Prop_Print_SplitNo <> 0 Then
                Get_Sales_Print_LoyPrgDtl_Dv = New DataView(Con_DataSet.Tables("Off_tran_loyaltyprg_dtl"), "loyprg_tran_no >= " & Val(Dv_Head(0)("Min_Bill_No") & "") & " and loyprg_tran_no <= " & Val(Dv_Head(0)("Max_Bill_No") & "") & " and loyprg_tran_type in (3,4,39)", "loyprg_code", DataViewRowState.CurrentRows)

            Else
                Get_Sales_Print_LoyPrgDtl_Dv = New DataView(Con_DataSet.Tables("Off_tran_loyaltyprg_dtl"), "loyprg_tran_no = " & Val(Prop_Print_RefNo) & " and loyprg_tran_type in (3,4,39)", "loyprg_code", DataViewRowState.CurrentRows)
            End If
        Else
            Get_Sales_Print_LoyPrgDtl_Dv = New DataView(Con_DataSet.Tables("Sales_Print_LoyPrg_Dtl"), "", "loyprg_code", DataViewRowState.CurrentRows)
        End If

        ' When a split is active or several rows exist, the rows are collapsed into one row per
        ' loyprg_code with summed points. For example, rows (code 5, 10 points) and (code 5, 15
        ' points) become one row of 25. The grouping key is loyprg_code alone.
        If Prop_Print_SplitNo <> 0 Or Get_Sales_Print_LoyPrgDtl_Dv.Count > 1 Then
            Field_List = ""

            Field_List = "loyprg_code, loyprg_cust_code, sum(loyprg_points) loyprg_points"

            Con.Remove_DataTable("Sales_Print_LoyPrg_Dtl_Summary", True)
            ' ToTable copies the current view, whether its source is online or offline, so the
            ' grouping works the same in both modes. The result lands in Con_DataSet as
            ' Sales_Print_LoyPrg_Dtl_Summary, which the next line reads.
            Ds_GroupBy.SelectGroupByInto("Sales_Print_LoyPrg_Dtl_Summary", Get_Sales_Print_LoyPrgDtl_Dv.ToTable, Field_List, "", "loyprg_code", False)

            Get_Sales_Print_LoyPrgDtl_Dv = New DataView(Con_DataSet.Tables("Sales_Print_LoyPrg_Dtl_Summary"), "", "", DataViewRowState.CurrentRows)
        End If
    End Function
    ''' <summary>
    ''' Returns the point balance for the customer and programme in the first row of Dv_Loyprg_Dtl.
    ''' With no loyalty rows, it returns an empty view without querying. The balance is
    ''' LoyPrg_Points plus LoyPrg_Outlet_Points.
    ''' </summary>
    Private Function Get_Sales_Print_LoyPrgHead_Dv() As DataView
        Get_Sales_Print_LoyPrgHead_Dv = New DataView
        If Dv_Loyprg_Dtl.Count = 0 Then Exit Function
        SqlQuery = " select (LoyPrg_Points + LoyPrg_Outlet_Points) as LoyPrg_Points from tran_loyaltyprg_head with (nolock)"
        SqlQuery = SqlQuery + " where loyprg_cust_code = " & Val(Dv_Loyprg_Dtl(0)("loyprg_cust_code")) & ""
        SqlQuery = SqlQuery + " and loyprg_code = " & Val(Dv_Loyprg_Dtl(0)("loyprg_code")) & ""

        Con.Remove_DataTable("Sales_Print_LoyPrg_Head", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_LoyPrg_Head", False)


        If ChkOffline() Then
            ' ToTable copies the matching offline rows, so adding outlet points below changes only
            ' the copy and leaves Off_Tran_loyaltyprg_head unchanged. For example, 120 points and
            ' 30 outlet points give LoyPrg_Points 150, the same value the online SQL returns.
            Dim Tbl_LoyHead As DataTable = New DataView(Con_DataSet.Tables("Off_Tran_loyaltyprg_head"), "loyprg_cust_code = " & Val(Dv_Loyprg_Dtl(0)("loyprg_cust_code")) & " and loyprg_code = " & Val(Dv_Loyprg_Dtl(0)("loyprg_code")) & "", "", DataViewRowState.CurrentRows).ToTable()
            For Each Row_LoyHead As DataRow In Tbl_LoyHead.Rows
                Row_LoyHead("LoyPrg_Points") = Val(Row_LoyHead("LoyPrg_Points") & "") + Val(Row_LoyHead("LoyPrg_Outlet_Points") & "")
            Next
            Get_Sales_Print_LoyPrgHead_Dv = New DataView(Tbl_LoyHead, "", "", DataViewRowState.CurrentRows)
        Else
            Get_Sales_Print_LoyPrgHead_Dv = New DataView(Con_DataSet.Tables("Sales_Print_LoyPrg_Head"), "", "", DataViewRowState.CurrentRows)
        End If


    End Function
    Private Function Get_Sales_Print_CustOut_Led_Dv(ByVal Cust_Code As Long, ByVal Code As Long) As DataView

        Get_Sales_Print_CustOut_Led_Dv = New DataView
        SqlQuery = "Sp_Out_Customer_Ledger"
        Con.Remove_DataTable("Sales_Print_CustOut_Ledger", False)
        Con.Fill_DataSet_Sp(SqlQuery, "Sales_Print_CustOut_Ledger", "@Cust_Code,@Bill_No", "int,int", Val(Cust_Code) & "," & Val(Code), False)

        Get_Sales_Print_CustOut_Led_Dv = New DataView(Con_DataSet.Tables("Sales_Print_CustOut_Ledger"), "", "", DataViewRowState.CurrentRows)

    End Function
    Private Function Get_Sales_Print_CustOut_Dv(ByVal Cust_Code As Long) As DataView

        Get_Sales_Print_CustOut_Dv = New DataView
        ' Online, this yields one row holding the summed outstanding amount net of discount.
        ' Offline, the view holds the matching Off_out_customer rows without summing.
        SqlQuery = " select sum(out_amt-out_dis_amt) as out_amt from out_customer with (nolock) where out_cust_code = " & Val(Cust_Code) & ""

        Con.Remove_DataTable("Sales_Print_CustOut", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_CustOut", False)


        If ChkOffline() Then
            Get_Sales_Print_CustOut_Dv = New DataView(Con_DataSet.Tables("Off_out_customer"), "out_cust_code = " & Val(Cust_Code) & "", "", DataViewRowState.CurrentRows)
        Else
            Get_Sales_Print_CustOut_Dv = New DataView(Con_DataSet.Tables("Sales_Print_CustOut"), "", "", DataViewRowState.CurrentRows)
        End If

    End Function
    Private Function Get_Sales_Print_CustDue_Dv(ByVal Cust_Code As Long) As DataView

        Get_Sales_Print_CustDue_Dv = New DataView
        ' Mirrors the outstanding query for due_customer. Offline, it again returns unsummed
        ' Off_due_customer rows.
        SqlQuery = " select sum(due_amt-due_dis_amt) as due_amt from due_customer with (nolock) where due_cust_code = " & Val(Cust_Code) & ""

        Con.Remove_DataTable("Sales_Print_CustDue", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_CustDue", False)

        If ChkOffline() Then
            Get_Sales_Print_CustDue_Dv = New DataView(Con_DataSet.Tables("Off_due_customer"), "due_cust_code = " & Val(Cust_Code) & "", "", DataViewRowState.CurrentRows)
        Else
            Get_Sales_Print_CustDue_Dv = New DataView(Con_DataSet.Tables("Sales_Print_CustDue"), "", "", DataViewRowState.CurrentRows)
        End If


    End Function
    ''' <summary>
    ''' Gets the purchase taxable value and purchase tax for each stock-ledger line of the bill or
    ''' split range, taken from that line's batch, for stock transaction types 3 or 4. It works
    ''' online only and sorts by StkLed_Tran_Slno.
    ''' </summary>
    Private Function Get_Sales_Print_BillOnCost_Dv() As DataView

        Get_Sales_Print_BillOnCost_Dv = New DataView
        SqlQuery = " select StkLed_Tran_Slno, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt"
        SqlQuery &= " from tran_stock_ledger with (nolock)"
        SqlQuery &= " inner join (Select BatchDtl_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt from Mast_Item_Batch_Dtl with (nolock)) Batch on BatchDtl_Code = StkLed_BatchDtl_Code"

        If Prop_Print_SplitNo <> 0 Then
            SqlQuery = SqlQuery + " where stkled_tran_no >= " & Val(Dv_Head(0)("Min_Bill_No") & "") & " and stkled_tran_no <= " & Val(Dv_Head(0)("Max_Bill_No") & "")
        Else
            SqlQuery = SqlQuery + " where stkled_tran_no = " & Val(Prop_Print_RefNo) & ""
        End If
        SqlQuery &= " and (stkled_tran_type = 3 or stkled_tran_type = 4)"

        Con.Remove_DataTable("Sales_Print_BillOnCost", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_BillOnCost", False)

        Get_Sales_Print_BillOnCost_Dv = New DataView(Con_DataSet.Tables("Sales_Print_BillOnCost"), "", "StkLed_Tran_Slno", DataViewRowState.CurrentRows)

    End Function


    ''' <summary>
    ''' Returns the total weight of the bill lines. Each Dv_Dtl row is matched to its Dv_Item row by
    ''' item code and adds Bill_Qty times Item_Weight, and the sum is divided by 1000. For example,
    ''' 2 units at 250 plus 1 unit at 500 gives 1000, returned as 1. Because the join is inner,
    ''' lines with no Dv_Item row add nothing.
    ''' </summary>
    Private Function Get_Tot_Weight() As Double
        Dim query = From r2 As DataRow In Dv_Dtl.ToTable()
                Join r1 As DataRow In Dv_Item.ToTable()
                On r2.Field(Of Integer)("bill_item_code") Equals
                    r1.Field(Of Integer)("item_code")
                Select New With {
                   .weight = r2.Field(Of Decimal)("Bill_Qty") * r1.Field(Of Integer)("Item_Weight")
               }
        ' The anonymous results are round-tripped through JSON into a DataTable so that
        ' DataTable.Compute can do the sum.
        Dim json = JsonConvert.SerializeObject(query.ToArray())
        Dim _Tbl_Temp As DataTable = JsonConvert.DeserializeObject(Of DataTable)(json)
        Get_Tot_Weight = _Tbl_Temp.Compute("sum(weight)", "")
        Get_Tot_Weight = Get_Tot_Weight / 1000

    End Function

    ''' <summary>
    ''' Prints to the printer unless Prop_Print_Email_Status is 1. When exporting, it prints again
    ''' through a PreviewPrintController so the rendered pages stay in memory for
    ''' Save_PrintPage_Sales. With both flags set, the document is printed twice, and the preview
    ''' controller stays assigned to print_document afterwards.
    ''' </summary>
    Private Sub Check_Print_Email(ByRef print_document As PrintDocument)

        If Prop_Print_Email_Status <> 1 Then
            print_document.Print()
        End If
        If Prop_Print_Export = True Then
            ' The controller is kept in the Preview_PrintControler field because
            ' Save_PrintPage_Sales reads the page images from this same instance.
            Preview_PrintControler = New PreviewPrintController()
            print_document.PrintController = Preview_PrintControler
            print_document.Print()
        End If

    End Sub

    Private Sub Save_PrintPage_Sales(sender As Object, e As System.Drawing.Printing.PrintEventArgs)
        ' Runs only when exporting. It reads the pages captured by the preview print that
        ' Check_Print_Email starts.
        If Prop_Print_Export = False Then Exit Sub

        Dim info As PreviewPageInfo()
        info = Preview_PrintControler.GetPreviewPageInfo()
        Dim i As Integer
        For i = 0 To info.Length - 1
            ' Files are named from Save_Print_DocNo and a 1-based page number, so the PDF step
            ' below must build the same paths. The Images\BILL folder must already exist.
            ' Written through a FileStream: the program's paths reach the file system as the runtime maps them.
            Using Page_File As New IO.FileStream(MyappPath + "\Images\BILL\BILL_" + Save_Print_DocNo + "_Page_" & (i + 1) & ".jpg", IO.FileMode.Create)
                info(i).Image.Save(Page_File, Imaging.ImageFormat.Jpeg)
            End Using
        Next i

        ' An empty Prop_Print_Pdf_FileName stops after the JPEGs. Otherwise, the saved pages go
        ' into one centered paragraph of a new Word document, which is exported as
        ' Images\BILL\<name>.pdf and not opened.
        If Prop_Print_Pdf_FileName <> "" Then
            Dim doc_word As New Microsoft.Office.Interop.Word.Document
            Dim para1 As Microsoft.Office.Interop.Word.Paragraph
            para1 = doc_word.Paragraphs.Add()

            para1.Alignment = Microsoft.Office.Interop.Word.WdParagraphAlignment.wdAlignParagraphCenter
            ' The loop walks from the last page back to the first and inserts each saved JPEG into
            ' the same paragraph range.
            For i = info.Length - 1 To 0 Step -1
                para1.Range.InlineShapes.AddPicture(MyappPath + "\Images\BILL\BILL_" + Save_Print_DocNo + "_Page_" & (i + 1) & ".jpg")
            Next i
            doc_word.ExportAsFixedFormat(MyappPath + "\Images\BILL\" + Prop_Print_Pdf_FileName + ".pdf", Microsoft.Office.Interop.Word.WdExportFormat.wdExportFormatPDF, _
    OptimizeFor:=Microsoft.Office.Interop.Word.WdExportOptimizeFor.wdExportOptimizeForPrint, _
    CreateBookmarks:=Microsoft.Office.Interop.Word.WdExportCreateBookmarks.wdExportCreateNoBookmarks, _
     OpenAfterExport:=False)

            ' Closing with False discards the Word document, so only the JPEGs and the PDF remain.
            doc_word.Close(False)


        End If

    End Sub
    ''' <summary>
    ''' When exporting, draws over the whole page, from (0,0) to the page bounds, with a white pen
    ''' of width 1 through Fill_Rect_With_Pen. The gray set when the pen is created is replaced with
    ''' white before use, and the pen is disposed afterwards.
    ''' </summary>
    Private Sub Fill_Printpage_White(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        If Prop_Print_Export = False Then Exit Sub
        Dim PageRect As New Rectangle
        Dim PagePen As New Pen(Color.Gray, 1)
        PageRect = New Rectangle(0, 0, e.PageBounds.Width, e.PageBounds.Height)
        PagePen.DashStyle = DashStyle.Solid
        PagePen.Color = Color.White
        Fill_Rect_With_Pen(e.Graphics, PagePen, PageRect)
        PagePen.Dispose()
    End Sub

End Class
