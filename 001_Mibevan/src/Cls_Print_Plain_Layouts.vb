Imports System.Drawing.Printing

''' <summary>
''' The print jobs whose layouts are not among the others (delivery note, estimate, stock transfer and
''' sales layouts 20/24/34, sales return, price list, receipt and income slips, kitchen token, repack
''' scheduler, payment approval, reorder schedule): one plain layout for all of them, the company on
''' top, the document's title, its lines (item, quantity, rate, amount) from the views the job loaded.
''' </summary>
Partial Public Class Cls_Print

#Region "Plain layout"
    Private Enum PrintJob
        Payment_Job_01 = 1
        Payment_Job_02 = 2
    End Enum

    ''' <summary>Declared by the purchase layout of Cls_Print.Purchase_Return_WinPrint_Job_03; its locals are typed by them.</summary>
    Private Enum Tax_Type_No_Enum
        Local = 1
        Inter_State = 2
    End Enum
    Private Enum ReportHead_Count_Enum
        Original = 1
        Duplicate = 2
        Triplicate = 3
    End Enum

    ''' <summary>
    ''' The area of the page the printer prints on. Mono never fills PageSettings.PrintableArea (it stays empty
    ''' for every printer), so there the page within its margins stands for it.
    ''' </summary>
    Private Shared Function Printable_Area(ByVal Page As PageSettings) As RectangleF
        Return If(Page.PrintableArea.Width > 0, Page.PrintableArea, CType(Page.Bounds, RectangleF))
    End Function

    ''' <summary>
    ''' Printable_Area of Doc's page, for the layouts that read it before they join their page handler: Doc's pages
    ''' are then drawn through Page_In_Hundredths first (once), so that under Mono their text meets their boxes.
    ''' </summary>
    Private Shared Function Printable_Area(ByVal Doc As PrintDocument) As RectangleF
        RemoveHandler Doc.PrintPage, AddressOf Page_In_Hundredths
        AddHandler Doc.PrintPage, AddressOf Page_In_Hundredths
        Return Printable_Area(Doc.DefaultPageSettings)
    End Function

    ''' <summary>
    ''' Before a layout draws its page: Mono's printer page (libgdiplus) places a string's layout rectangle in points
    ''' but lines and boxes in the page's 1/100 inch, and clips the string to that box, so the rows' text came out
    ''' blank. There (told by its empty PrintableArea, as in Printable_Area) the page is drawn in points scaled to
    ''' 1/100 inch, in which both meet.
    ''' </summary>
    Private Shared Sub Page_In_Hundredths(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        If e.PageSettings.PrintableArea.Width > 0 Then Exit Sub
        e.Graphics.PageUnit = GraphicsUnit.Point
        e.Graphics.ScaleTransform(0.72F, 0.72F)
    End Sub

    Private Plain_Title As String
    Private Plain_Captions As String()
    Private Plain_Rows As List(Of String())
    ''' <summary>The next line to print: 0 starts a document (the rows are read again).</summary>
    Private Plain_Row As Integer
    Private Plain_Grid As DataGridView

    ''' <summary>
    ''' The lines of the document: from Plain_Grid when a grid was handed in, else from Dv_Dtl (the
    ''' item by its name column, or by its code through Dv_Item; quantity; rate; amount), else from the
    ''' head row.
    ''' </summary>
    Private Sub Set_Plain_Rows()
        Plain_Rows = New List(Of String())
        If Plain_Grid IsNot Nothing Then
            Dim Cols = Plain_Grid.Columns.Cast(Of DataGridViewColumn).Where(Function(C) C.Visible).ToList
            Plain_Captions = Cols.Select(Function(C) C.HeaderText).ToArray
            For Each Row As DataGridViewRow In Plain_Grid.Rows
                If Cols.Count > 0 AndAlso Trim(Row.Cells(Cols(0).Index).Value & "") <> "" Then Plain_Rows.Add(Cols.Select(Function(C) Row.Cells(C.Index).FormattedValue & "").ToArray)
            Next
            Exit Sub
        End If
        Dim Dv As DataView = If(Dv_Dtl IsNot Nothing AndAlso Dv_Dtl.Count > 0, Dv_Dtl, Dv_Head)
        Plain_Captions = {"Item", "Qty", "Rate", "Amount"}
        If Dv Is Nothing Then Exit Sub
        Dim Names = Dv.Table.Columns.Cast(Of DataColumn).Select(Function(C) C.ColumnName).ToList
        Dim Find_Col = Function(Pattern As String) Names.FirstOrDefault(Function(N) Text.RegularExpressions.Regex.IsMatch(N, Pattern, Text.RegularExpressions.RegexOptions.IgnoreCase))
        Dim Name_Col As String = Find_Col("(Item_Name|Ledger_Name|Description)$"), Code_Col As String = Find_Col("Item_Code$")
        Dim Qty_Col As String = Find_Col("^(?!.*(Free|Void)).*_Qty$"), Rate_Col As String = Find_Col("(_Selling|_Rate)$")
        Dim Amt_Col As String = Find_Col("(Net_Amt|_Amount|Net_Amount)$")
        If Name_Col Is Nothing AndAlso Code_Col Is Nothing Then Name_Col = Find_Col("(_No|_Ref_No)$")
        For Each Drv As DataRowView In Dv
            Dim Item As String = If(Name_Col IsNot Nothing, Drv(Name_Col) & "", "")
            If Item = "" AndAlso Code_Col IsNot Nothing Then
                Dim Idx As Integer = If(Dv_Item Is Nothing, -1, Dv_Item.Find(Val(Drv(Code_Col) & "")))
                Item = If(Idx >= 0, Dv_Item(Idx)("item_name") & "", Drv(Code_Col) & "")
            End If
            Plain_Rows.Add({Item, If(Qty_Col Is Nothing, "", Drv(Qty_Col) & ""),
                            If(Rate_Col Is Nothing, "", Format(Val(Drv(Rate_Col) & ""), Format_AmtWithPaise)),
                            If(Amt_Col Is Nothing, "", Format(Val(Drv(Amt_Col) & ""), Format_AmtWithPaise))})
        Next
    End Sub

    ''' <summary>
    ''' Draws the plain layout from line Plain_Row on; a full page asks for the next one. The height
    ''' used is left in PC_Height for roll paper. A document with lines of its own fills Plain_Captions
    ''' and Plain_Rows in Fill_Rows, in place of Set_Plain_Rows.
    ''' </summary>
    Private Sub Print_Plain_Page(ByVal Title As String, ByVal e As PrintPageEventArgs, Optional ByVal Fill_Rows As Action = Nothing)
        Try
            If Plain_Row = 0 Then
                Plain_Title = Title
                If Fill_Rows Is Nothing Then Set_Plain_Rows() Else Fill_Rows()
            End If
            Dim Ft As New Font("Arial", 8), Ft_Bold As New Font("Arial", 9, FontStyle.Bold)
            Dim W As Integer = e.MarginBounds.Width, H As Integer = CInt(Ft.GetHeight(e.Graphics)) + 2, Y As Integer = 0
            Dim Centre As New StringFormat With {.Alignment = StringAlignment.Center}
            For Each Line As String In {Prop_CompName, Prop_CompAddr1, Plain_Title}
                e.Graphics.DrawString(Line & "", Ft_Bold, Brushes.Black, New Rectangle(0, Y, W, H), Centre)
                Y += H
            Next
            Dim Col_W As Integer = W \ Math.Max(Plain_Captions.Length + 1, 2)
            Dim Draw_Line = Sub(Cells As String(), F As Font)
                                For C As Integer = 0 To Cells.Length - 1
                                    Dim Left As Integer = If(C = 0, 0, Col_W * (C + 1))
                                    Dim Fmt As New StringFormat With {.Alignment = If(C = 0, StringAlignment.Near, StringAlignment.Far)}
                                    e.Graphics.DrawString(Cells(C), F, Brushes.Black, New Rectangle(Left, Y, If(C = 0, Col_W * 2, Col_W), H), Fmt)
                                Next
                                Y += H
                            End Sub
            Draw_Line(Plain_Captions, Ft_Bold)
            e.Graphics.DrawLine(Pens.Gray, 0, Y, W, Y)
            While Plain_Row < Plain_Rows.Count
                If Y + H > e.MarginBounds.Height AndAlso e.MarginBounds.Height > 0 Then
                    e.HasMorePages = True
                    Exit Sub
                End If
                Draw_Line(Plain_Rows(Plain_Row), Ft)
                Plain_Row += 1
            End While
            e.Graphics.DrawLine(Pens.Gray, 0, Y, W, Y)
            PC_Height = Y + H * 4
            Plain_Row = 0
            e.HasMorePages = False
        Catch ex As Exception
            Plain_Row = 0
            ShowErrorMsg("Printing", "Print_Plain_Page", ex, Title, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>A document printing the plain layout with the margins and printer of a print profile.</summary>
    Private Function Plain_WinPrint(ByVal Print_Ini As Print_Configuration, ByVal Title As String) As PrintDocument
        Dim Pd As New PrintDocument
        If Print_Ini.Printer_Name <> "" Then Pd.PrinterSettings.PrinterName = Print_Ini.Printer_Name
        Pd.DefaultPageSettings.Margins.Left = Print_Ini.Margin_left
        Pd.DefaultPageSettings.Margins.Top = Print_Ini.Margin_Top
        Pd.DefaultPageSettings.Margins.Right = Print_Ini.Margin_Right
        Pd.PrintController = New StandardPrintController
        Pd.OriginAtMargins = True
        Plain_Row = 0
        AddHandler Pd.PrintPage, AddressOf Page_In_Hundredths
        AddHandler Pd.PrintPage, Sub(Sender As Object, e As PrintPageEventArgs) Print_Plain_Page(Title, e)
        Return Pd
    End Function

    ''' <summary>
    ''' The plain layout as text (DOS mode): written to File_Name in the program's folder and, unless
    ''' previewing, sent to the profile's printer. A reprint (Prop_Duplicate) says DUPLICATE under the
    ''' title; Head_Lines (the document's number, date, party ...) print above its lines.
    ''' </summary>
    Private Sub Plain_DosPrint(ByVal Print_Ini As Print_Configuration, ByVal Title As String, ByVal File_Name As String, Optional ByVal Head_Lines As String() = Nothing)
        Try
            Plain_Title = Title
            Set_Plain_Rows()
            Dim Print_Width As Integer = 40
            Dim Text As New System.Text.StringBuilder
            For Each Line As String In {Prop_CompName & "", Prop_CompAddr1 & "", Title}.Concat(If(Prop_Duplicate, {"DUPLICATE"}, {}))
                Text.AppendLine(Space(Math.Max(0, (Print_Width - Line.Length) \ 2)) & Line)
            Next
            Text.AppendLine(New String("-"c, Print_Width))
            If Head_Lines IsNot Nothing Then Text.Append(String.Concat(Head_Lines.Select(Function(Line) Line & vbCrLf)))
            For Each Cells As String() In Plain_Rows
                Text.AppendLine(LSet(Cells(0), 20) & String.Concat(Cells.Skip(1).Select(Function(C) RSet(C, 10))))
            Next
            Text.AppendLine(New String("-"c, Print_Width))
            For I As Integer = 0 To Print_Ini.Bottom_Skip
                Text.AppendLine()
            Next
            If Print_Ini.Auto_Cut <> String.Empty Then Text.AppendLine(Print_Ini.Auto_Cut)
            Dim Str_FileName As String = MyappPath & "\" & File_Name
            IO.File.WriteAllText(Str_FileName, Text.ToString)
            If Prop_Preview = False Then DosPrint.SendFileToPrinter(If(Print_Ini.Printer_Name <> "", Print_Ini.Printer_Name, New PrinterSettings().PrinterName), Str_FileName)
        Catch ex As Exception
            ShowErrorMsg("Printing", "Plain_DosPrint", ex, Title, MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "The jobs printed by it"
    Private Sub Print_PrintPage_Sales_WinPrint_Job_20(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Print_Plain_Page(Get_PaymType(Dv_Head(0)("Bill_Paym_Type") & ""), e)
    End Sub
    Private Sub Print_PrintPage_Sales_WinPrint_Job_24(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Print_Plain_Page(Get_PaymType(Dv_Head(0)("Bill_Paym_Type") & ""), e)
    End Sub
    Private Sub Print_PrintPage_Sales_WinPrint_Job_34(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Print_Plain_Page(Get_PaymType(Dv_Head(0)("Bill_Paym_Type") & ""), e)
    End Sub
    Private Sub Print_PrintPage_Sales_Estimate_WinPrint_Job_01(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Print_Plain_Page("ESTIMATE", e)
    End Sub
    Private Sub Print_PrintPage_Sales_Estimate_WinPrint_Job_02(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Print_Plain_Page("ESTIMATE", e)
    End Sub
    Private Sub Print_PrintPage_Sales_DeliveryNote_WinPrint_Job_01(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Print_Plain_Page("DELIVERY NOTE", e)
    End Sub
    Private Sub Print_PrintPage_Sales_DeliveryNote_WinPrint_Job_02(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Print_Plain_Page("DELIVERY NOTE", e)
    End Sub
    Private Sub Print_PrintPage_Sales_DeliveryNote_WinPrint_Job_03(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Print_Plain_Page("DELIVERY NOTE", e)
    End Sub
    Private Sub Print_PrintPage_Sales_DeliverySlip_WinPrint_Job_03(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Print_Plain_Page("DELIVERY SLIP", e)
    End Sub
    Private Sub Print_PrintPage_Sto_WinPrint_Job_02(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Print_Plain_Page("STOCK TRANSFER", e)
    End Sub
    Private Sub Print_PrintPage_Sto_WinPrint_Job_03(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Print_Plain_Page("STOCK TRANSFER", e)
    End Sub
    Private Sub Print_PrintPage_Purchase_Return_WinPrint_Job_01(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Print_Plain_Page("PURCHASE RETURN", e)
    End Sub
    Private Sub Print_PrintPage_Repack_Scheduler_WinPrint_Job_02(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Print_Plain_Page("REPACK SCHEDULER", e)
    End Sub
    ''' <summary>
    ''' The payment approval (5008): the company, the title, the approval's number and date, then each bill
    ''' approved (its distributor from Dv_Dist, its invoice from the purchase joined to it, else the reference
    ''' kept, its date and amount) and their total. A full page asks for the next one (Plain_Row).
    ''' </summary>
    Private Sub Print_PrintPage_Payment_Approval_WinPrint_Job_01(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Print_Plain_Page("PAYMENT APPROVAL", e,
                         Sub()
                             Plain_Captions = {"Distributor", "Invoice", "Date", "Amount"}
                             Plain_Rows = New List(Of String())
                             If Dv_Dtl.Count > 0 Then Plain_Rows.Add({"Approval No : " & Dv_Dtl(0)("Out_App_Ref_No"), "", "", Format(Dv_Dtl(0)("Out_App_Date"), "dd/MM/yyyy")})
                             For Each Drv As DataRowView In Dv_Dtl
                                 Dim Idx As Integer = Dv_Dist.Find(Val(Drv("Out_App_Distcode") & ""))
                                 Plain_Rows.Add({If(Idx >= 0, Dv_Dist(Idx)("Dist_Name") & "", Drv("Out_App_Distcode") & ""),
                                                 If(Drv("Purc_Inv_no") & "" <> "", Drv("Purc_Inv_no") & "", Drv("Out_App_Refno") & ""),
                                                 If(IsDBNull(Drv("Out_App_Refdate")), "", Format(Drv("Out_App_Refdate"), "dd/MM/yyyy")),
                                                 Format(Val(Drv("Out_App_RefAmt") & ""), Format_AmtWithPaise)})
                             Next
                             Plain_Rows.Add({"Total", "", "", Format(Dv_Dtl.Cast(Of DataRowView).Sum(Function(R) Val(R("Out_App_RefAmt") & "")), Format_AmtWithPaise)})
                         End Sub)
    End Sub
    Private Sub Print_PrintPage_Kitchen_Token_WinPrint_Job_01(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Print_Plain_Page("KITCHEN TOKEN", e)
    End Sub

    Private Function Sales_Return_WinPrint_Job_01() As PrintDocument
        Return Plain_WinPrint(SalesRet_Print_Ini, "SALES RETURN")
    End Function
    Private Sub Sales_Return_DosPrint_Job_01()
        Plain_DosPrint(SalesRet_Print_Ini, "SALES RETURN", "SalesReturn.txt")
    End Sub
    Private Function PriceList_WinPrint_Job_01() As PrintDocument
        Return Plain_WinPrint(Sales_Print_Ini, "PRICE LIST")
    End Function
    Private Sub PriceList_DosPrint_Job_01()
        Plain_DosPrint(Sales_Print_Ini, "PRICE LIST", "PriceList.txt")
    End Sub
    ''' <summary>
    ''' The customer receipt (Dv_Head: its Out_Customer row, the amount received as a minus; Dv_Cust: the customer):
    ''' number, date, customer and amount on top, then the bills it settles (Dv_Dtl: Out_Ref_No, Out_Ref_Amt as a
    ''' minus), each as "Bill n" (or "On Account", a line against the receipt itself) with the amount taken off it.
    ''' </summary>
    Private Sub Receipt_DosPrint_Job_01()
        Dv_Dtl.Table.Columns.Add("Adjust_Description", GetType(String), "IIF(Out_Ref_Type = Out_Tran_Type, 'On Account', 'Bill ' + Convert(Out_Ref_No, 'System.String'))")
        Dv_Dtl.Table.Columns.Add("Adjust_Net_Amt", GetType(Decimal), "-Out_Ref_Amt")
        Plain_DosPrint(Receipt_Print_Ini, "RECEIPT", "Receipt.txt",
                       {"No.    : " & Dv_Head(0)("Out_No") & "/" & Trim(Dv_Head(0)("Ctr_Code") & ""), "Date   : " & Format(Dv_Head(0)("Out_Date"), "dd/MM/yyyy"),
                        "Name   : " & If(Dv_Cust.Count > 0, Dv_Cust(0)("Cust_Name") & "", ""), "Amount : " & Format(-Val(Dv_Head(0)("Out_Amt") & ""), Format_AmtWithPaise)})
    End Sub
    Private Sub Income_DosPrint_Job_01()
        Dv_Dtl = Nothing
        Plain_DosPrint(Expense_Print_Ini, "INCOME", "Income.txt")
    End Sub
    Private Function Payment_WinPrint_Job_02() As PrintDocument
        Return Plain_WinPrint(Payment_Print_Ini, "PAYMENT")
    End Function
    Private Function Repack_Scheduler_WinPrint_Job_03() As PrintDocument
        Return Plain_WinPrint(RepackSch_Print_Ini, "REPACK SCHEDULER")
    End Function

    ''' <summary>The reorder schedule (FrmReorder): the lines of its grid, handed in first.</summary>
    Public Sub get_datagridivew(ByVal Grid As DataGridView)
        Plain_Grid = Grid
    End Sub
    Public Sub Print_Schedule_Entry()
        Dim Pd As PrintDocument = Plain_WinPrint(Sales_Print_Ini, "SCHEDULE")
        If Prop_Preview Then
            Dim Preview As New PrintPreviewDialog With {.Document = Pd, .WindowState = FormWindowState.Maximized}
            Preview.ShowDialog()
            Preview.Dispose()
        Else
            Pd.Print()
        End If
        Plain_Grid = Nothing
    End Sub

    ''' <summary>The purchase order saved as the sales bill is (the images and PDF of an export print).</summary>
    Private Sub Save_PrintPage_Purchase_Order(ByVal sender As Object, ByVal e As PrintEventArgs)
        Save_PrintPage_Sales(sender, e)
    End Sub
#End Region

#Region "Views and texts"
    ''' <summary>The bill's title by its payment type, as the sales layouts print it.</summary>
    Private Function Get_PaymType(ByVal Paym_Type As String) As String
        Select Case Trim(Paym_Type)
            Case "SP" : Return "SPLIT BILL"
            Case "CA" : Return "CASH BILL"
            Case "CC" : Return "CARD BILL"
            Case "WL" : Return "WALLET BILL"
            Case Else : Return "CREDIT BILL"
        End Select
    End Function

    ''' <summary>The additions and deductions of a purchase (Tran_Purc_Head_Add_Deduction).</summary>
    Private Function Get_PurChase_Print_Add_Ded_Dv(ByVal Purc_No As Long) As DataView
        Con.Remove_DataTable("Purchase_Print_Add_Ded", False)
        Con.Fill_DataSet_Params("Select Mad_Purc_no, Mad_Code, Mad_Amount, Mad_IsAdd From Tran_Purc_Head_Add_Deduction with (nolock) where Mad_Purc_no = @P0", "Purchase_Print_Add_Ded", Purc_No)
        Return New DataView(Con_DataSet.Tables("Purchase_Print_Add_Ded"), "", "Mad_Code", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' The variants with their names (brand, style, colour, size, gender, material), sorted by
    ''' variant code for Dv_Variant.Find(Batch_Variant_Code).
    ''' </summary>
    Private Function Get_Sto_Print_Variant_Dv() As DataView
        SqlQuery = "Select Var_Code, Var_ID, Var_Design_Code"
        For Each Var_Type As String In {"Brand", "Style", "Colour", "Size", "Gender", "Material"}
            SqlQuery &= ", (Select VarTypeDtl_Name From Mast_Variant_Type_Dtl with (nolock) where VarTypeDtl_Code = Var_" & Var_Type & "_Code) As " & Var_Type & "_Name"
        Next
        SqlQuery &= " From Mast_Item_Variant_Dtl with (nolock)"
        Con.Remove_DataTable("Sto_Print_Variant", False)
        Con.Fill_DataSet(SqlQuery, "Sto_Print_Variant", False)
        Return New DataView(Con_DataSet.Tables("Sto_Print_Variant"), "", "Var_Code", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' A line's metres beside its pieces: for an item sold by length (Meter_Conf set) the metres of
    ''' one piece, else nothing. The quantity text stays as formatted by the layout.
    ''' </summary>
    Private Sub Get_Mtr_N_Qty_Data(ByRef Qty_String As String, ByRef Mtr_String As String, ByVal Meter As Double, ByVal Qty As Double, ByVal Meter_Conf As Integer)
        Mtr_String = If(Meter_Conf <> 0 AndAlso Meter <> 0, Format(Meter, "#0.00"), "")
    End Sub
#End Region

End Class
