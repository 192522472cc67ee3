' Prints job card bills and acknowledgements by loading rows into the class's shared DataViews and
' then handing a configured PrintDocument to Print_Or_Preview. Each public Print sub looks up its
' rows by Prop_Print_RefNo, fills Dv_Job_Head and Dv_Job_Spares or Dv_Job_Detail and
' Dv_Job_Serive_Type, and then calls a builder function. The builder sets the printer and margins
' from JobCard_Print_Ini and attaches the page handler that draws from those views. The views must
' therefore be filled before the document is built and printed.
Imports System.Drawing.Printing
Imports System.Xml.Serialization
Imports Microsoft.Win32
Imports System.Drawing.Imaging
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports Bpartner.Relax_Support
Imports System.Math
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Data.SqlClient

Partial Public Class Cls_Print

    ''' <summary>
    ''' Collects the spares of every card whose JobCard_Group_No equals the first head row's
    ''' JobCard_No, so Dv_Job_Head must already hold at least one row.
    ''' </summary>
    Private Function Get_JobCard_Spares_Dv() As DataView
        Sql = "Select Item_Name, Item_Decimal, Spares_Qty, Spares_Rate, Spares_Amount"
        Sql += " From Srv_Tran_Job_Card_Spares"
        Sql += " Inner join Mast_Item on item_code = Spares_item_code"
        ' Val turns the card number into a number before it is joined into the SQL, so a
        ' JobCard_No of "125" gives "JobCard_Group_No=125)".
        Sql += " Where Spares_JobCard_No  in ( Select JobCard_No From Srv_Tran_Job_Card_Head Where JobCard_Group_No=" & Val(Dv_Job_Head(0).Item("JobCard_No")) & ")"

        ' Drops any table of this name left by an earlier print before it is filled again.
        Con.Remove_DataTable("JobCard_Sparea_Dv", False)
        Con.Fill_DataSet(Sql, "JobCard_Sparea_Dv", False)

        ' With no filter and no sort, the view shows every row in the order the query returns
        ' them.
        Dim Dv_JobCard_Sparea As New DataView(Con_DataSet.Tables("JobCard_Sparea_Dv"), "", "", DataViewRowState.CurrentRows)

        Return Dv_JobCard_Sparea
    End Function

    Private Function JobCard_WinPrint_Job_01() As PrintDocument
        Dim Pdoc As New PrintDocument
        If JobCard_Print_Ini.Printer_Name <> String.Empty Then
            Pdoc.PrinterSettings.PrinterName = JobCard_Print_Ini.Printer_Name
        End If

        ' The bitmap and graphics made from the printable area are disposed before the document is
        ' returned.
        Dim ppaper As RectangleF = Printable_Area(Pdoc)
        Dim pimage As Bitmap = New Bitmap(Convert.ToInt32(Math.Floor(ppaper.Width)), Convert.ToInt32(Math.Floor(ppaper.Height)))
        Dim pg As Graphics = Graphics.FromImage(pimage)

        Dim printSize As Rectangle = New Rectangle(CInt(ppaper.X), CInt(ppaper.Y), CInt(ppaper.Width), CInt(ppaper.Height))
        Dim destRect As Rectangle = New Rectangle(CInt(ppaper.X), CInt(ppaper.Y), CInt(ppaper.Width), CInt(ppaper.Height))

        Dim ps As New PageSettings

        ' Only the left, top and right margins come from the settings, so the bottom margin keeps
        ' the printer's default.
        Pdoc.DefaultPageSettings.Margins.Left = JobCard_Print_Ini.Margin_left
        Pdoc.DefaultPageSettings.Margins.Top = JobCard_Print_Ini.Margin_Top
        Pdoc.DefaultPageSettings.Margins.Right = JobCard_Print_Ini.Margin_Right

        ' StandardPrintController prints without the progress dialog that PrintDocument shows by
        ' default.
        Pdoc.PrintController = New StandardPrintController()
        ' With OriginAtMargins set, the page handler's coordinates start at the top-left margin
        ' rather than the paper edge.
        Pdoc.OriginAtMargins = True

        pg.Dispose()
        pimage.Dispose()
        AddHandler Pdoc.PrintPage, AddressOf Print_PrintPage_JobCard_Winprint_job_01
        Return Pdoc
    End Function


    ''' <summary>
    ''' Prints the bill of job card bill Print_RefNo (Srv_Tran_Job_Card_Head.JobCard_Bill_No): the card with its
    ''' customer (by the card's mobile), its service (the estimate) and spares amounts, the bill's net amount, and
    ''' the spares of the card's group. Labour, service charge, discount and advance are not kept on a card: 0.
    ''' </summary>
    Public Sub Print_JobCard_Bill()
        ' The spare amount is the bill amount minus the estimate, so a bill of 1500 with an
        ' estimate of 400 gives a service amount of 400 and spares of 1100. A null estimate gives
        ' 0 and 1500. The customer name comes from the first customer with the card's mobile, or
        ' is empty if there is none.
        Dv_Job_Head = Load_Print_Dv("Select h.JobCard_No, h.JobCard_No as JobCard_Ref_No, h.JobCard_Date, h.JobCard_Bill_Date as Bill_Date, h.JobCard_Bill_No as Bill_RefNo," &
                                    " isnull((Select top 1 Cust_Name from Mast_Customer where Cust_Mobile = h.JobCard_Cust_Mobile), '') as Cust_Name, h.JobCard_Cust_Mobile as Cust_Mobile," &
                                    " isnull(h.JobCard_Est_Amt, 0) as Bill_Srv_Amount, h.JobCard_Bill_Amt - isnull(h.JobCard_Est_Amt, 0) as Bill_Spare_Amount, h.JobCard_Bill_Amt as Bill_Net_Amount," &
                                    " 0 as Bill_Labour_Amount, 0 as Bill_SrvCharge_Perc, 0 as Bill_SrvCharge_Amount, 0 as Bill_Dis_Amount, 0 as JobCard_Adv_amt" &
                                    " From Srv_Tran_Job_Card_Head h with (nolock) where h.JobCard_Bill_No = @P0", "JobCard_Bill_Head", "", Val(Prop_Print_RefNo))
        ' This has to follow the head query, because the spares lookup reads Dv_Job_Head(0).
        Dv_Job_Spares = Get_JobCard_Spares_Dv()
        Print_Or_Preview(JobCard_WinPrint_Job_01())
    End Sub

    ''' <summary>
    ''' Prints the acknowledgement of job card Print_RefNo (customer and engineer copies): the card with
    ''' its customer (by the card's mobile), its item, quantity, delivery date and complaint, and its service type.
    ''' </summary>
    Public Sub Print_JobCard_Acknowledgement()
        ' Both acknowledgement queries share this FROM clause.
        Dim Card As String = " From Srv_Tran_Job_Card_Head h with (nolock)"
        ' Missing values fall back as follows: the delivery date becomes the card date, the
        ' quantity becomes 1, the complaint becomes empty, and the item code (taken from the
        ' service type) becomes 0.
        Dv_Job_Detail = Load_Print_Dv("Select h.JobCard_No as JobCard_Ref_No, h.JobCard_Date, isnull(h.JobCard_Delivery_Date, h.JobCard_Date) as JobCard_Delivery_Date, h.JobCard_Est_Amt as JobCard_Amount," &
                                      " isnull((Select top 1 Cust_Name from Mast_Customer where Cust_Mobile = h.JobCard_Cust_Mobile), '') as Cust_Name, h.JobCard_Cust_Mobile as Cust_Mobile," &
                                      " isnull(h.JobCard_Srv_Type, 0) as JobCard_Item_Code, h.JobCard_Item as Item_Name, isnull(h.Jobcard_Qty, 1) as Jobcard_Qty, isnull(h.JobCard_Complaint, '') as JobCard_Complaint" & Card & " where h.JobCard_No = @P0",
                                      "JobCard_Ack_Detail", "", Val(Prop_Print_RefNo))
        ' Because of the inner join, a card whose service type matches no engineer row gives an
        ' empty service-type view.
        Dv_Job_Serive_Type = Load_Print_Dv("Select h.JobCard_Srv_Type as JobCard_Item_Code, s.Eng_Name as Srvtype_Name, h.JobCard_Est_Amt as JobCard_Srv_Amount" & Card &
                                           " inner join Srv_Mast_Engineer s with (nolock) on s.Eng_Code = h.JobCard_Srv_Type where h.JobCard_No = @P0", "JobCard_Ack_SrvType", "", Val(Prop_Print_RefNo))
        Print_Or_Preview(JobCard_AckPrint_Job_01())
    End Sub

    ''' <summary>
    ''' The setup matches the bill builder and differs only in the page handler it attaches.
    ''' </summary>
    Private Function JobCard_AckPrint_Job_01() As PrintDocument
        Dim Pdoc As New PrintDocument
        If JobCard_Print_Ini.Printer_Name <> String.Empty Then
            Pdoc.PrinterSettings.PrinterName = JobCard_Print_Ini.Printer_Name
        End If

        Dim ppaper As RectangleF = Printable_Area(Pdoc)
        Dim pimage As Bitmap = New Bitmap(Convert.ToInt32(Math.Floor(ppaper.Width)), Convert.ToInt32(Math.Floor(ppaper.Height)))
        Dim pg As Graphics = Graphics.FromImage(pimage)

        Dim printSize As Rectangle = New Rectangle(CInt(ppaper.X), CInt(ppaper.Y), CInt(ppaper.Width), CInt(ppaper.Height))
        Dim destRect As Rectangle = New Rectangle(CInt(ppaper.X), CInt(ppaper.Y), CInt(ppaper.Width), CInt(ppaper.Height))

        Dim ps As New PageSettings

        Pdoc.DefaultPageSettings.Margins.Left = JobCard_Print_Ini.Margin_left
        Pdoc.DefaultPageSettings.Margins.Top = JobCard_Print_Ini.Margin_Top
        Pdoc.DefaultPageSettings.Margins.Right = JobCard_Print_Ini.Margin_Right

        Pdoc.PrintController = New StandardPrintController()
        Pdoc.OriginAtMargins = True

        pg.Dispose()
        pimage.Dispose()
        ' The acknowledgement handler draws from Dv_Job_Detail and Dv_Job_Serive_Type, which
        ' Print_JobCard_Acknowledgement fills before calling this builder.
        AddHandler Pdoc.PrintPage, AddressOf Print_PrintPage_JobCard_Acknowledgement_Winprint_job_01
        Return Pdoc
    End Function

End Class
