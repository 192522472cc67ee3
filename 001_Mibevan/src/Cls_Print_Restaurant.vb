Imports System.Drawing.Printing

''' <summary>
''' The touch till's prints (003's FrmSalesTouch.PrintBill): the restaurant bill of ticket or bill
''' Print_RefNo in the layout of Print_Job_Id (1 to 3), and its KOT. They load the views the page
''' layouts read: the head and lines (of the sales bill when one has that number, else of the
''' ticket), their notes, customer, items, payments, tenders, tables, order types and stewards.
''' </summary>
Partial Public Class Cls_Print

#Region "Printing restaurant bill and KOT"
    Public Sub Print_Restaurant()
        Try
            Load_Restaurant_Print_Dv()
            Dim pd As PrintDocument
            If Prop_Print_Job_Id = 2 Then
                pd = Restaurant_WinPrint_Job_02(Prop_Print_TakeAway_PrinterName)
            ElseIf Prop_Print_Job_Id = 3 Then
                pd = Restaurant_WinPrint_Job_03(Prop_Print_TakeAway_PrinterName)
            Else
                pd = Restaurant_Document(Sales_Print_Ini, AddressOf Print_PrintPage_Restaurant_WinPrint_Job_01)
            End If
            Print_Restaurant_Document(pd)
        Catch ex As Exception
            ShowErrorMsg("Printing", "Print_Restaurant", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub Print_Kot()
        Try
            Load_Restaurant_Print_Dv(True)
            Print_Restaurant_Document(Restaurant_Document(KOT_Print_Ini, AddressOf Print_PrintPage_Kot_WinPrint_Job_01))
        Catch ex As Exception
            ShowErrorMsg("Printing", "Print_Kot", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>A document on the profile's printer (the take-away printer where one is named) that prints with Page_Handler.</summary>
    Private Function Restaurant_Document(ByVal Print_Ini As Print_Configuration, ByVal Page_Handler As PrintPageEventHandler) As PrintDocument
        Dim pd As New PrintDocument
        If Print_Ini.Printer_Name <> String.Empty Then pd.PrinterSettings.PrinterName = Print_Ini.Printer_Name
        If Prop_Print_TakeAway_PrinterName <> "" Then pd.PrinterSettings.PrinterName = Prop_Print_TakeAway_PrinterName
        pd.PrintController = New StandardPrintController()
        AddHandler pd.PrintPage, AddressOf Page_In_Hundredths
        AddHandler pd.PrintPage, Page_Handler
        Return pd
    End Function

    Private Sub Print_Restaurant_Document(ByVal pd As PrintDocument)
        If Prop_Preview = False Then
            pd.Print()
        Else
            Dim pdi As New PrintPreviewDialog
            pdi.Document = pd
            pdi.WindowState = FormWindowState.Maximized
            pdi.ShowDialog()
            pdi.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The rows of query Sql (value @P0 = the print's number) as a view; offline (ChkOffline), the rows of the
    ''' till's copy Off_Table whose Key column holds the number, as Cls_Print's sales bill reads them.
    ''' </summary>
    Private Function Restaurant_Print_Dv(ByVal Sql_Query As String, ByVal Table_Name As String, ByVal Value As Object, ByVal Off_Table As String, Optional ByVal Key As String = "Bill_No") As DataView
        If ChkOffline() Then Return New DataView(Con.Con_DataSet.Tables("Off_" & Off_Table), Key & " = " & Val(Value & ""), "", DataViewRowState.CurrentRows)
        Con.Remove_DataTable(Table_Name, False)
        Con.Fill_DataSet_Params(Sql_Query, Table_Name, Value)
        Return New DataView(Con.Con_DataSet.Tables(Table_Name), "", "", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>A view of the till's master table Table_Name by its code Sort (the page looks rows up by it), empty when the till has not loaded it.</summary>
    Private Function Restaurant_Master_Dv(ByVal Table_Name As String, ByVal Sort As String) As DataView
        If Con.Con_DataSet.Tables.Contains(Table_Name) Then Return New DataView(Con.Con_DataSet.Tables(Table_Name), "", Sort, DataViewRowState.CurrentRows)
        Return New DataView(New DataTable(Table_Name))
    End Function

    ''' <summary>The views of bill Print_RefNo; a KOT's are always its ticket's (a sales bill may hold the same number).</summary>
    Private Sub Load_Restaurant_Print_Dv(Optional ByVal Kot As Boolean = False)
        Dim Bill_No As Long = Val(Prop_Print_RefNo & "")
        Dim Prefix As String = If(Not Kot AndAlso (ChkOffline() OrElse Val(Con.GetValue_Params("Select count(*) from Tran_Sales_Head where Bill_No = @P0", Bill_No) & "") > 0), "Tran_Sales", "Tran_Ticket")
        Dv_Head = Restaurant_Print_Dv("Select * from " & Prefix & "_Head where Bill_No = @P0", "Print_Restaurant_Head", Bill_No, Prefix & "_Head")
        ' The lines with their item's inter group (Int_Name), by group for the group totals, and the
        ' ticket's first and last order numbers (MinBno, MaxBno: a repeat order when they differ).
        Dv_Dtl = Restaurant_Print_Dv("Select d.*, isnull(g.Int_Name, '') as Int_Name, o.MinBno, o.MaxBno from " & Prefix & "_Dtl d" &
                                     " cross join " & If(Prefix = "Tran_Ticket", "(Select min(Bill_Ord_No) as MinBno, max(Bill_Ord_No) as MaxBno from Tran_Ticket_Dtl where Bill_No = @P0)", "(Select 0 as MinBno, 0 as MaxBno)") & " o" &
                                     " left outer join Mast_Item i on i.Item_Code = d.Bill_Item_Code" &
                                     " left outer join Mast_Category_Inter g on g.Int_Code = i.Item_Cat_Inter where d.Bill_No = @P0 order by Int_Name, d.Bill_Sno", "Print_Restaurant_Dtl", Bill_No, Prefix & "_Dtl")
        Dv_Note = Restaurant_Print_Dv("Select * from " & Prefix & "_Head_Note where Bill_No = @P0", "Print_Restaurant_Note", Bill_No, Prefix & "_Head_Note")
        Dv_Dtl_Note = Restaurant_Print_Dv("Select * from " & Prefix & "_Dtl_Note where Bill_No = @P0", "Print_Restaurant_Dtl_Note", Bill_No, Prefix & "_Dtl_Note")
        Dv_Dtl_Note.Sort = "Bill_Sno"
        Dv_Paym = Restaurant_Print_Dv("Select * from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No = @P0", "Print_Restaurant_Paym", Bill_No, "Tran_Paym_Dtl", "Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No")
        Dv_Item = Get_Item_Master_Print_Dv()
        Dv_Cust = Get_Cust_Master_Print_Dv(If(Dv_Head.Count > 0, CLng(Val(Dv_Head(0)("Bill_Cust_Code") & "")), 0))
        Dv_Tender = Get_Tender_Master_Print_Dv()
        Dv_Table_Mast = Restaurant_Master_Dv("Mast_Table", "Table_No")
        Dv_Order_Type = Restaurant_Master_Dv("Mast_Order_Type", "Order_Type_Code")
        Dv_Steward_Mast = Restaurant_Master_Dv("Mast_Steward", "Stew_Code")
        Dv_TaxSum = New DataView(New DataTable("Print_Restaurant_TaxSum"))
        Dv_Loyprg_Head = New DataView(New DataTable("Print_Restaurant_Loyalty"))
        Dv_Loyprg_Dtl = New DataView(New DataTable("Print_Restaurant_Loyalty_Dtl"))
    End Sub
#End Region

End Class
