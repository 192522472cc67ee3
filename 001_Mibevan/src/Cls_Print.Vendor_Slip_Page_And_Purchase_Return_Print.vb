' Produces a purchase return's printouts and draws a one-page vendor slip. Print_Purchase_Return
' fills shared DataView fields through the loaders, then sends output either to a fixed-width text
' job or to a Windows print job picked by Prop_Print_Job_Id. It then optionally emails saved page
' files and finally removes the cached tables and disposes the views. The loaders depend on order:
' the distributor lookup needs the head row, and the tax summary groups the already loaded detail
' view. The vendor slip handler draws from Dv_Cust, Dv_Dtl, Dv_DelivDtl and Dv_Add_Ded and leaves
' the slip's bottom edge in PC_Height.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Math
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class Cls_Print


    ''' <summary>
    ''' PrintPage handler that reads row 0 of Dv_Cust, Dv_Dtl and Dv_DelivDtl, so those views need
    ''' at least one row; an empty view raises an exception that the Catch reports. e.HasMorePages
    ''' is never set, so the document ends after this page.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_Acknowledgement_WinPrint_vendor_slip1(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim Pur_Inv_Amt, Pur_Inv_Disc As Double
        Dim Cr_Debit_Amt As Double
        Dim basCost As Double

        Dim logo As Image


        Dim CurY, CurX As Integer 'position on page 
        Dim printFont As System.Drawing.Font
        Dim ptoStr As String

        ' Only fractions of Page_Width are used: 1200 * 0.32 gives a 384-pixel box, and 1200 *
        ' 0.31 gives a 372-pixel heading row.
        Dim Page_Width As Integer = 1200
        Dim Page_Height As Integer = 1850
        Dim Bill_Width As Integer = 620
        Dim BorderMargin_Left As Integer = 25
        Dim BorderMargin_Top As Integer = 10

        Dim sPrintRect As New Rectangle

        Dim myPen As Pen = New Pen(Drawing.Color.Gray, 1)


        Dim Page_Left As Integer = 0
        Dim Page_Top As Integer = 0
        Dim CustRect_Height As Integer = 220
        Dim CustRect_Left As Integer = 25
        Dim CustRect_Top = 25


        Dim SNo_Width As Integer = 40
        Dim ItemName_Width As Integer = 440


        Dim below_one_third As Integer


        Dim print_Font_Height As Integer = 15

        Dim print_Left, print_Top As Integer

        Dim print_Height As Integer = 15

        Dim Print_StringFormat_Left As New StringFormat
        Dim Print_StringFormat_Right As New StringFormat
        Dim Print_StringFormat_Centre As New StringFormat

        Dim print_Font_Name As String = "Courier New"
        Dim sPrintRect_Border As New Rectangle

        ' LineAlignment Center centres each string vertically inside its 15-pixel row rectangle.
        Print_StringFormat_Left.Alignment = StringAlignment.Near
        Print_StringFormat_Left.LineAlignment = StringAlignment.Center

        Print_StringFormat_Right.Alignment = StringAlignment.Far
        Print_StringFormat_Right.LineAlignment = StringAlignment.Center

        Print_StringFormat_Centre.Alignment = StringAlignment.Center
        Print_StringFormat_Centre.LineAlignment = StringAlignment.Center


        Try

            ' The border starts at y 30 and is 220 high, so it spans y 30 to 250; the heading
            ' drawn next at y 10 to 25 sits above its top edge.
            print_Top = 30

            CustRect_Left = Page_Left

            'Customer Deatail Border
            sPrintRect_Border = New Rectangle(CustRect_Left, print_Top, Page_Width * 0.32, CustRect_Height)
            e.Graphics.DrawRectangle(myPen, sPrintRect_Border)


            print_Top = 10
            ptoStr = "Vendor Copy".ToUpper
            printFont = New System.Drawing.Font(print_Font_Name, 11, System.Drawing.FontStyle.Bold)
            sPrintRect_Border = New Rectangle(CustRect_Left, print_Top, Page_Width * 0.31, print_Height)
            e.Graphics.DrawString(ptoStr, printFont, System.Drawing.Brushes.Black, sPrintRect_Border, Print_StringFormat_Left)

            ' Rows step down as 10 (heading), 30 (company), 45 (address) and 65 (distributor),
            ' with an extra 5 pixels before the company and distributor rows.
            print_Top = print_Top + print_Height + 5
            ptoStr = ""
            ptoStr = Prop_CompName
            sPrintRect_Border = New Rectangle(CustRect_Left, print_Top, Page_Width * 0.32, print_Height)
            e.Graphics.DrawString(ptoStr, printFont, System.Drawing.Brushes.Black, sPrintRect_Border, Print_StringFormat_Left)


            print_Top = print_Top + print_Height
            ptoStr = Prop_CompAddr + " " + CStr(Prop_CompPlace.Trim) + " " + CStr(Prop_CompCity.Trim) + " " + CStr(Prop_CompPin.Trim)
            ' Reusing the previous rectangle's width keeps every later row at the 384-pixel box
            ' width rather than the 372-pixel heading width.
            sPrintRect_Border = New Rectangle(CustRect_Left, print_Top, sPrintRect_Border.Width, print_Height)
            e.Graphics.DrawString(ptoStr, printFont, System.Drawing.Brushes.Black, sPrintRect_Border, Print_StringFormat_Left)
            ' The underline is drawn at the address row's bottom edge, y 60.
            e.Graphics.DrawLine(myPen, CustRect_Left, sPrintRect_Border.Top + sPrintRect_Border.Height, CustRect_Left + sPrintRect_Border.Width, sPrintRect_Border.Top + sPrintRect_Border.Height)

            print_Top = print_Top + print_Height + 5
            ptoStr = "Distributor :" + Trim(Dv_Cust(0)("Dist_Name").ToString)
            sPrintRect_Border = New Rectangle(CustRect_Left, print_Top, sPrintRect_Border.Width, print_Height)
            e.Graphics.DrawString(ptoStr, printFont, System.Drawing.Brushes.Black, sPrintRect_Border, Print_StringFormat_Left)

            ' The GST row appears only when the number is non-blank, and the underline below is
            ' drawn under whichever row came last, distributor or GST.
            If Trim(Dv_Cust(0)("Dist_Gst_Number").ToString) <> "" Then
                print_Top = print_Top + print_Height + 5
                ptoStr = "Gst: " + Trim(Dv_Cust(0)("Dist_Gst_Number").ToString)
                sPrintRect_Border = New Rectangle(CustRect_Left, print_Top, sPrintRect_Border.Width, print_Height)
                e.Graphics.DrawString(ptoStr, printFont, System.Drawing.Brushes.Black, sPrintRect_Border, Print_StringFormat_Left)
            End If
            e.Graphics.DrawLine(myPen, CustRect_Left, sPrintRect_Border.Top + sPrintRect_Border.Height, CustRect_Left + sPrintRect_Border.Width, sPrintRect_Border.Top + sPrintRect_Border.Height)

            ' Doubling the step leaves a blank line between sections.
            print_Top = print_Top + print_Height * 2
            ' Val turns a non-numeric invoice amount into 0 before it is formatted.
            ptoStr = "Inv No :" + Trim(Dv_Dtl(0)("PurAck_Inv_No")) + "   /" + Trim(Dv_Dtl(0)("PurAck_Inv_Date")) + "  /" + Format(Val(Dv_Dtl(0)("PurAck_Inv_Amt").ToString & ""), Format_AmtWithPaise)
            sPrintRect_Border = New Rectangle(CustRect_Left, print_Top, sPrintRect_Border.Width, print_Height)
            e.Graphics.DrawString(ptoStr, printFont, System.Drawing.Brushes.Black, sPrintRect_Border, Print_StringFormat_Left)

            print_Top = print_Top + print_Height * 2
            ptoStr = "GRN No :" + Trim(Dv_DelivDtl(0)("Purc_Ref_No"))
            sPrintRect_Border = New Rectangle(CustRect_Left, print_Top, sPrintRect_Border.Width, print_Height)
            e.Graphics.DrawString(ptoStr, printFont, System.Drawing.Brushes.Black, sPrintRect_Border, Print_StringFormat_Left)


            ' Adjustments apply only when PurAck_Purc_no is positive; otherwise both totals stay 0
            ' and the payable equals Purc_Net_Amt.
            If Val(Dv_Dtl(0)("PurAck_Purc_no") & "") > 0 Then
                If Dv_Add_Ded.Count > 0 Then

                    For N As Integer = 0 To Dv_Add_Ded.Count - 1
                        ' Rows whose Mad_IsAdd is -37 are summed as deductions, and every other
                        ' value, including blank (Val gives 0), is summed as an addition.
                        If Val(Dv_Add_Ded(N)("Mad_IsAdd")) = -37 Then
                            Pur_Inv_Disc = Pur_Inv_Disc + Val(Dv_Add_Ded(N)("Mad_Amount") & "")
                        Else
                            Pur_Inv_Amt = Pur_Inv_Amt + Val(Dv_Add_Ded(N)("Mad_Amount") & "")
                        End If
                    Next

                End If

            End If

            ' Example: Purc_Net_Amt 1000 with deduction rows totalling 50 and addition rows
            ' totalling 20 gives a payable of 1000 - 50 + 20 = 970.
            Cr_Debit_Amt = Val(Dv_DelivDtl(0)("Purc_Net_Amt")) - Pur_Inv_Disc + Pur_Inv_Amt

            print_Top = print_Top + print_Height * 2
            ptoStr = "PAYABLE :" + Format(Val(Cr_Debit_Amt), Format_AmtWithPaise) + "          Signature"
            sPrintRect_Border = New Rectangle(CustRect_Left, print_Top, sPrintRect_Border.Width, print_Height)
            e.Graphics.DrawString(ptoStr, printFont, System.Drawing.Brushes.Black, sPrintRect_Border, Print_StringFormat_Left)

            ' Without a GST row the payable row is at 155, so PC_Height is 170; with GST it is at
            ' 175, so PC_Height is 190, both inside the 250-pixel box bottom.
            PC_Height = print_Top + print_Height


        Catch ex As Exception
            ' Errors are shown and swallowed, so the print run continues with whatever was drawn.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Purchase_Acknowledgement_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        End Try


    End Sub


    ''' <summary>
    ''' Loads every view into shared fields, prints or previews, optionally emails, then releases
    ''' the cached tables.
    ''' </summary>
    Public Sub Print_Purchase_Return()

        Dv_Head = Get_Purchase_Return_Print_Head_Dv()
        Dv_Dtl = Get_Purchase_Return_Print_Dtl_Dv()
        Dv_Batch = Get_Purchase_Return_Print_Batch_Dv()
        Dv_Item = Get_Item_Master_Print_Dv()
        ' Needs at least one head row; the distributor is looked up by the head's
        ' PurRet_Dist_Code.
        Dv_Cust = Get_Dist_Master_Print_Dv(Dv_Head(0)("PurRet_Dist_Code").ToString)
        ' Must follow the detail load because the summary groups Dv_Dtl.
        Dv_TaxSum = Get_PurRet_Print_TaxSum_Dv()
        Dv_Outlet = Get_Outlet_Details_Dv()


        ' Text mode has explicit jobs 1 and 2, and any other id falls back to job 1; this branch
        ' never emails.
        If Prop_DosMode_Print = True Then
            If Prop_Print_Job_Id = 1 Then
                Purchase_Return_DosPrint_Job_01()
            ElseIf Prop_Print_Job_Id = 2 Then
                Purchase_Return_DosPrint_Job_02()
            Else
                Purchase_Return_DosPrint_Job_01()
            End If
        Else
            If Prop_Print_Email_Status > 0 Then
                ' Screen code 28 matches the code used for the book description in the text job.
                Call Get_Email_Status(28, Dv_Head(0)("PurRet_Dist_Code") & "")
                ' Save_Print_DocNo becomes part of the file name pattern searched before emailing.
                Save_Print_DocNo = Dv_Head(0)("PurRet_Ref_No") & ""

            End If




            ' Jobs 1 to 4 are recognised and any other id falls back to job 1; preview opens the
            ' viewer instead of calling Check_Print_Email.
            If Prop_Print_Job_Id = 1 Then

                print_document = Purchase_Return_WinPrint_Job_01()
                If Prop_Preview = False Then
                    Check_Print_Email(print_document)
                Else
                    MyDocView.DocViewer_document = print_document
                    MyDocView.Execute()
                End If
            ElseIf Prop_Print_Job_Id = 2 Then
                print_document = Purchase_Return_WinPrint_Job_02()
                If Prop_Preview = False Then
                    Check_Print_Email(print_document)
                Else
                    MyDocView.DocViewer_document = print_document
                    MyDocView.Execute()
                End If
            ElseIf Prop_Print_Job_Id = 3 Then
                print_document = Purchase_Return_WinPrint_Job_03()
                If Prop_Preview = False Then
                    Check_Print_Email(print_document)
                Else
                    MyDocView.DocViewer_document = print_document
                    MyDocView.Execute()
                End If
            ElseIf Prop_Print_Job_Id = 4 Then
                print_document = Purchase_Return_WinPrint_Job_04()
                If Prop_Preview = False Then
                    Check_Print_Email(print_document)
                Else
                    MyDocView.DocViewer_document = print_document
                    MyDocView.Execute()
                End If

            Else
                print_document = Purchase_Return_WinPrint_Job_01()
                If Prop_Preview = False Then
                    Check_Print_Email(print_document)
                Else
                    MyDocView.DocViewer_document = print_document
                    MyDocView.Execute()
                End If


            End If

            ' The email attaches the pages of this document that the export print saved in Save_Print_Path.
            ' If the folder is missing, the list is empty and the email is still sent without
            ' attachments.
            If Prop_Print_Email_Status > 0 Then
                Dim Files_List As New ArrayList
                If Directory.Exists(Save_Print_Path) Then
                    DirInfo = New System.IO.DirectoryInfo(Save_Print_Path)
                    ' Example: a return with reference number 125 attaches every file whose name
                    ' matches BILL_125_*.
                    DirFileInfo = DirInfo.GetFiles("BILL_" & Save_Print_DocNo & "_*")
                    For Each DirFileListInfo In DirFileInfo
                        Files_List.Add(DirFileListInfo.FullName)
                    Next
                End If

                ' The flash message is closed on both the success and the failure path, so it
                ' never stays open.
                Dim Msg As New ZendeNo.Bp_Message_Box

                Try

                    Msg.Show_Flash_Msg("Sending email to " & Dist_Email_Id & vbCr & vbCr & "Please wait", "Email", MessageBoxIcon.Information)

                    MyEmail.Send_Email(Email_Host, Email_Port, Email_UserName, Email_Password, Email_Id, Dist_Email_Id, "Purchase Return from " & Prop_CompName, "Please find the attachment", Files_List, "", "", "")

                    Msg.Exit_Screen(True)
                    Msg.Close() : Msg.Dispose()

                    Bp_Confirm("<SIZE=10>Email sent to <B> " & Dist_Email_Id & "</B></SIZE>" & vbCr & vbCr & vbCr & vbCr & "<SIZE=8><COLOR=RED>Please enter to continue</COLOR></SIZE>", "Email", MessageBoxIcon.Information)
                Catch Ex As Exception
                    Msg.Exit_Screen(True)
                    Msg.Close() : Msg.Dispose()
                    ' A send failure is shown to the user, and the method still goes on to the
                    ' cleanup below.
                    Bp_Confirm("<SIZE=10><U><B>Error Message :</B></U></SIZE>" & vbLf & vbLf & Ex.Message, "Email", MessageBoxIcon.Information)
                End Try

            End If

        End If

        ' Cleanup runs after either output path: the named cached tables are removed from Con,
        ' then the views built on them are disposed.
        Con.Remove_DataTable("Purchase_Return_Print_Head", False)
        Con.Remove_DataTable("Purchase_Return_Print_Dtl", False)
        Con.Remove_DataTable("Purchase_Return_Print_PrvDtl", False)
        Con.Remove_DataTable("Purchase_Return_Print_Batch_Dtl", False)
        Con.Remove_DataTable("Purchase_Return_Print_Batch", False)
        Con.Remove_DataTable("Purchase_Return_Print_Profit_Sum", False)
        Con.Remove_DataTable("MastItem_Print", False)
        Con.Remove_DataTable("MastDist_Print", False)
        Dv_Head.Dispose()
        Dv_Dtl.Dispose()
        Dv_Batch.Dispose()
        Dv_Item.Dispose()
        Dv_Cust.Dispose()

    End Sub

    ''' <summary>
    ''' Val makes only the numeric part of Prop_Print_RefNo reach the SQL text, and non-numeric
    ''' input becomes 0. Any table left under this name is removed before the fill.
    ''' </summary>
    Private Function Get_Purchase_Return_Print_Head_Dv() As DataView
        SqlQuery = "Select * from tran_purcret_head with (nolock) "
        SqlQuery = SqlQuery & " where Purret_No = " & Val(Prop_Print_RefNo)

        Con.Remove_DataTable("Purchase_Return_Print_Head", False)
        Con.Fill_DataSet(SqlQuery, "Purchase_Return_Print_Head", False)

        Return New DataView(Con_DataSet.Tables("Purchase_Return_Print_Head"), "", "", DataViewRowState.CurrentRows)
    End Function

    Private Function Get_Purchase_Return_Print_Dtl_Dv() As DataView
        SqlQuery = " Select * from tran_purcret_dtl"
        SqlQuery = SqlQuery & " where Purret_No = " & Val(Prop_Print_RefNo)
        ' Purret_Sno sets the printed line order; the text job numbers lines from 1 on its own.
        SqlQuery = SqlQuery & " Order by Purret_Sno"

        Con.Remove_DataTable("Purchase_Return_Print_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "Purchase_Return_Print_Dtl", False)

        Return New DataView(Con_DataSet.Tables("Purchase_Return_Print_Dtl"), "", "", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' The inner join returns one batch row per detail line. Detail lines whose batch code is not
    ''' in mast_item_batch get no row, and the text job then prints their MRP and selling as 0.
    ''' </summary>
    Private Function Get_Purchase_Return_Print_Batch_Dv() As DataView
        SqlQuery = " Select Batch.* from tran_purcret_dtl"
        SqlQuery = SqlQuery & " Inner join (Select Batch_Code, Batch_Mrp, Batch_Selling from mast_item_batch) Batch on Batch_Code = PurRet_Batch_Code"
        SqlQuery = SqlQuery & " where PurRet_No = " & Val(Prop_Print_RefNo)

        Con.Remove_DataTable("Purchase_Return_Print_Batch", False)
        Con.Fill_DataSet(SqlQuery, "Purchase_Return_Print_Batch", False)

        ' Sorting on Batch_Code is what lets Dv_Batch.Find search by batch code in the text job.
        Return New DataView(Con_DataSet.Tables("Purchase_Return_Print_Batch"), "", "Batch_Code", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' Groups the detail rows by PurRet_Vat_Perc and sums cess, net, VAT and GST per rate; two 5%
    ''' lines with net 100 and 200 become one row with net 300.
    ''' </summary>
    Private Function Get_PurRet_Print_TaxSum_Dv() As DataView

        Field_List = ""
        Field_List = "min(purRet_Vat_Perc) purRet_Vat_Perc,Sum(PurRet_Cess_Amt) Cess_Amt,Sum(PurRet_Addlcess_Amt) Addl_cess_Amt,sum(PurRet_Net_Amt) PurRet_Net_Amt,sum(PurRet_Vat_Amt) PurRet_Vat_Amt,sum(PurRet_sgst_amt) PurRet_sgst_amt,sum(PurRet_cgst_amt) PurRet_cgst_amt"

        Con.Remove_DataTable("PurRet_Print_Tax_Summary", True)
        Ds_GroupBy.SelectGroupByInto("PurRet_Print_Tax_Summary", Dv_Dtl.ToTable, Field_List, "", "PurRet_Vat_Perc", False)

        ' The grouped result is read back from Con_DataSet under the same table name.
        Return New DataView(Con_DataSet.Tables("PurRet_Print_Tax_Summary"), "", "", DataViewRowState.CurrentRows)

    End Function
    ''' <summary>
    ''' Builds a 136-column text printout, writes it to PurcRetPrint.txt and, unless previewing,
    ''' sends it to the printer.
    ''' </summary>
    Private Sub Purchase_Return_DosPrint_Job_01()


        Dim StrFlatFileName As String
        Dim DosPrintOut As String
        Dim ofile As StreamWriter
        Dim TotalSizePlusOn As Integer = 136
        Dim CnclTemp As String
        Dim Gross_Amount As Double
        Dim FooterString As String
        Dim BlankString As String
        Dim DosTempString As String

        Dim PRow As Integer
        Dim CustIndex As Integer
        Dim PrevDate As Object
        Dim PrevRefNo As Long
        Dim RangeString As String


        Dim ModeStr As String
        Dim LastGrnDate As String
        Dim LastGrnNo As Long
        Dim Dist_City As String
        Dim Srno As Integer

        Dim RetNo As Long
        Dim Batchindex As Object
        Dim ItemIndex As Integer
        Dim ItemName As String
        Dim ItemCode As Long
        Dim ItemDecimal As Integer
        Dim LastIndex As Integer
        Dim Billqty As Double
        Dim freeqty As Double
        Dim Pur_rate As Double
        Dim Mrp As Double
        Dim Selling As Double
        Dim Ded_disc_amt As Double
        Dim Add_vat_amt As Double
        Dim Line_NetAmount As Double
        Dim Pur_Amount As Double
        Dim Mrp_Total As Double

        Dim TotalBillQty As Double
        Dim TotalFreeQty As Double
        Dim TotalBasRate As Double
        Dim TotalMrp As Double
        Dim TotalSelling As Double
        Dim TotalDedAmt As Double
        Dim TotalAddAmt As Double
        Dim TotalMRPAmt As Double
        Dim TotalNetAMT As Double
        Dim Cash_Disc_Amt As Double
        Dim Add_Amount As Double
        Dim FileName As String

        Dim Duplicate_Pan As Boolean

        ' The dialog is never shown; it only carries printer settings, with the printer name taken
        ' from the ini when one is set.
        Dim PrintDialog1 As New Windows.Forms.PrintDialog
        Try
            PrintDialog1.PrinterSettings = New System.Drawing.Printing.PrinterSettings
            If Purchase_Print_Ini.Printer_Name <> String.Empty Then
                PrintDialog1.PrinterSettings.PrinterName = Purchase_Print_Ini.Printer_Name
            End If
            PrintDialog1.AllowSelection = True

            TotalSizePlusOn = 136


            StrFlatFileName = PC_NormalSize

            ' Double-size characters take two columns each, so a 20-character name fills 40
            ' columns after 68 - 20 = 48 spaces and ends up centred. A name longer than 68
            ' characters makes Space negative, and the resulting exception is reported by the
            ' Catch.
            StrFlatFileName = StrFlatFileName & vbNewLine & PC_Condensed & Space((TotalSizePlusOn / 2) - Len(Prop_CompName)) & PC_DoubleSize & Prop_CompName
            ' The book title comes from tran_ref_master for screen 28 and the head's book type.
            CnclTemp = Con.GetValue("select Tran_Ref_Desc from tran_ref_master where tran_ref_screen_code = 28 and Tran_ref_Book_Type = " & Val(Dv_Head(0)("purret_book_type").ToString & ""))
            ' The half length can be fractional: a 21-character title gives 68 - 10.5 = 57.5,
            ' which converts to 58 spaces under banker's rounding.
            StrFlatFileName = StrFlatFileName & vbNewLine & Space((TotalSizePlusOn / 2) - (CnclTemp.Length / 2)) & CnclTemp
            If Prop_Duplicate = True Then
                CnclTemp = "DUPLICATE COPY"
                StrFlatFileName = StrFlatFileName & vbNewLine
                StrFlatFileName = StrFlatFileName & vbNewLine & Space((TotalSizePlusOn / 2) - (CnclTemp.Length / 2)) & CnclTemp
                StrFlatFileName = StrFlatFileName & vbNewLine
            End If
            CnclTemp = Dv_Head(0)("Purret_Dist_Code")
            ' Find returns -1 for a missing distributor, and indexing with it raises an exception
            ' that ends the job through the Catch.
            CustIndex = Dv_Cust.Find(CnclTemp)
            CnclTemp = Dv_Cust(CustIndex)("Dist_Name").ToString & ""
            StrFlatFileName = StrFlatFileName & vbNewLine & "Distributor Name " & CnclTemp


            StrFlatFileName = StrFlatFileName & vbNewLine & "GRN Date : " & Format(Dv_Head(0)("Purret_Date"), "dd/MM/yyyy")
            ' RSet right-aligns the reference number in 10 columns.
            StrFlatFileName = StrFlatFileName & vbNewLine & "GRN No   : " & RSet(CStr(Val(Dv_Head(0)("Purret_Ref_no"))), 10)

            CnclTemp = ""
            ' The amount is a non-zero Double, which counts as True, so a 0% discount with a 50
            ' amount still prints "0.00%, " followed by the amount.
            If Val(Dv_Head(0)("Purret_Cash_Disc1_Perc").ToString) > 0 Or Val(Dv_Head(0)("Purret_Cash_Disc1_Amt").ToString) Then
                CnclTemp = Format(Val(Dv_Head(0)("Purret_Cash_Disc1_Perc").ToString), "#0.00") & "%, " & Format(Val(Dv_Head(0)("Purret_Cash_Disc1_Amt").ToString), Format_AmtWithPaise)
            End If
            ' LSet pads or cuts the discount text to exactly 21 columns.
            StrFlatFileName = StrFlatFileName & vbNewLine & "Cash Discount  : " & LSet(CnclTemp, 21)

            StrFlatFileName = StrFlatFileName & vbNewLine & StrDup(TotalSizePlusOn, "=")
            CnclTemp = "Sno Description                            Quantity    Free  P_rate    MRP Deduction Addition Pur_Net Selling  P_Amount"
            StrFlatFileName = StrFlatFileName & vbNewLine & CnclTemp
            StrFlatFileName = StrFlatFileName & vbNewLine & StrDup(TotalSizePlusOn, "=")

            Srno = 0
            For PRow = 0 To Dv_Dtl.Count - 1

                ' The batch code is passed to Find as text; the view's Batch_Code sort key decides
                ' the match.
                CnclTemp = Val(Dv_Dtl(PRow)("Purret_Batch_Code").ToString & "")

                Batchindex = Dv_Batch.Find(CnclTemp)
                ' Any lookup that is not found is held as -1 so the MRP and selling step below is
                ' skipped.
                If Batchindex >= 0 Then
                Else
                    Batchindex = -1
                End If

                ItemCode = Val(Dv_Dtl(PRow)("Purret_Item_Code").ToString & "")
                ' A missing item gives index -1, and the next line raises an exception that ends
                ' the job.
                ItemIndex = Dv_Item.Find(ItemCode)
                ItemName = Dv_Item(ItemIndex)("Item_Name").ToString & ""
                ItemIndex = Dv_Item.Find(ItemCode)
                ItemDecimal = Val(Dv_Item(ItemIndex)("item_decimal").ToString & "")
                Billqty = Val(Dv_Dtl(PRow)("Purret_Qty").ToString & "")
                freeqty = 0
                Pur_rate = Val(Dv_Dtl(PRow)("Purret_Cost").ToString & "")
                Mrp = 0
                Selling = 0
                Line_NetAmount = 0

                ' The zero-quantity check avoids dividing by zero; net 250 over quantity 10 prints
                ' a per-unit net of 25.
                If Billqty > 0 Then
                    Line_NetAmount = Val(Dv_Dtl(PRow)("PurRet_Net_Amt").ToString & "") / Val(Billqty)
                End If

                Cash_Disc_Amt = 0
                Add_Amount = 0

                If Batchindex >= 0 Then
                    Mrp = Val(Dv_Batch(Batchindex)("Batch_Mrp").ToString & "")
                    Selling = Val(Dv_Batch(Batchindex)("Batch_Selling").ToString & "")
                End If

                ' The deduction is the item discount plus both cash discounts, and the addition is
                ' VAT plus freight.
                Ded_disc_amt = Val(Dv_Dtl(PRow)("Purret_Item_Disc_Amt").ToString & "") + Val(Dv_Dtl(PRow)("Purret_Cash_Disc1_Amt").ToString & "") + Val(Dv_Dtl(PRow)("Purret_Cash_Disc2_Amt").ToString & "")

                Add_vat_amt = Val(Dv_Dtl(PRow)("Purret_Vat_Amt").ToString & "") + Val(Dv_Dtl(PRow)("Purret_Freight_Amt").ToString & "")
                Pur_Amount = Val(Dv_Dtl(PRow)("Purret_Net_Amt").ToString & "")

                ' Free quantity is always 0 here, so this is selling price times billed quantity.
                Mrp_Total = Val(Selling) * Val(Billqty + freeqty)

                Srno = Srno + 1

                ' The quantity pattern follows the item's decimals: 3 decimals give "#0.000",
                ' printing 2.5 as "2.500", while 0 decimals give "#0".
                CnclTemp = Format(Billqty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0", ItemDecimal)))
                StrFlatFileName = StrFlatFileName & vbNewLine & LSet(CStr(Srno), 3)

                StrFlatFileName = StrFlatFileName & " "
                StrFlatFileName = StrFlatFileName & LSet(ItemName, 40)
                StrFlatFileName = StrFlatFileName & RSet(CnclTemp, 7)
                StrFlatFileName = StrFlatFileName & " "
                StrFlatFileName = StrFlatFileName & RSet(CStr(freeqty), 7)
                StrFlatFileName = StrFlatFileName & " "
                StrFlatFileName = StrFlatFileName & RSet(Format(Pur_rate, Format_AmtWithPaise), 7)
                StrFlatFileName = StrFlatFileName & " "
                StrFlatFileName = StrFlatFileName & RSet(Format(Mrp, Format_AmtWithPaise), 7)
                StrFlatFileName = StrFlatFileName & " "
                StrFlatFileName = StrFlatFileName & RSet(Format(Ded_disc_amt, Format_AmtWithPaise), 8)
                StrFlatFileName = StrFlatFileName & " "
                StrFlatFileName = StrFlatFileName & RSet(Format(Add_vat_amt, Format_AmtWithPaise), 8)
                StrFlatFileName = StrFlatFileName & " "
                StrFlatFileName = StrFlatFileName & RSet(Format(Line_NetAmount, Format_AmtWithPaise), 7)
                StrFlatFileName = StrFlatFileName & " "
                StrFlatFileName = StrFlatFileName & RSet(Format(Selling, Format_AmtWithPaise), 7)
                StrFlatFileName = StrFlatFileName & " "
                StrFlatFileName = StrFlatFileName & RSet(Format(Pur_Amount, Format_AmtWithPaise), 9)


                'Calculating Total

                TotalBillQty = Val(TotalBillQty) + Billqty
                TotalFreeQty = Val(TotalFreeQty) + freeqty
                TotalDedAmt = Val(TotalDedAmt) + Ded_disc_amt
                TotalAddAmt = Val(TotalAddAmt) + Add_vat_amt
                TotalNetAMT = Val(TotalNetAMT) + Pur_Amount
                TotalMRPAmt = Val(TotalMRPAmt) + Mrp_Total
            Next

            StrFlatFileName = StrFlatFileName & vbNewLine & StrDup(TotalSizePlusOn, "=")

            ' 37 spaces plus "Total :" fill 44 columns, so the quantity total starts where the
            ' line quantity column starts.
            StrFlatFileName = StrFlatFileName & vbNewLine & Space(37) & "Total :"
            ' The quantity total always shows three decimals, whatever each item's decimals are.
            StrFlatFileName = StrFlatFileName & RSet(Format(Val(TotalBillQty), "#0.000"), 7)
            StrFlatFileName = StrFlatFileName & " "

            StrFlatFileName = StrFlatFileName & RSet(CStr(Val(TotalFreeQty)), 7)

            ' 17 spaces skip the space, rate, space, MRP and space columns, so the deduction total
            ' lines up under its column.
            StrFlatFileName = StrFlatFileName & Space(17)
            StrFlatFileName = StrFlatFileName & RSet(Format(Val(TotalDedAmt), Format_AmtWithPaise), 8)
            StrFlatFileName = StrFlatFileName & " "
            StrFlatFileName = StrFlatFileName & RSet(Format(Val(TotalAddAmt), Format_AmtWithPaise), 8)

            ' 17 spaces again skip the per-unit net and selling columns with their spaces, so the
            ' net total ends at column 119 like the lines above.
            StrFlatFileName = StrFlatFileName & Space(17)
            StrFlatFileName = StrFlatFileName & RSet(Format(Val(TotalNetAMT), Format_AmtWithPaise), 9)

            StrFlatFileName = StrFlatFileName & vbNewLine & StrDup(TotalSizePlusOn, "=")

            ' Eight blank lines are appended after the final rule.
            For LastIndex = 0 To 7
                StrFlatFileName = StrFlatFileName & vbNewLine
            Next


            'Save Print Path Forcefully
            FileName = MyappPath & "\PurcRetPrint.txt"
            ' File.CreateText overwrites the file, so each print replaces the previous text.
            ofile = File.CreateText(FileName)
            ofile.WriteLine(StrFlatFileName)
            ofile.Close()
            ofile.Dispose()


            ' In preview the file is still written but nothing is sent to the printer.
            If Prop_Preview = False Then
                ' RawPrint sends the file directly to the chosen printer; otherwise
                ' PurcRetPrint.bat is run in a hidden window, with its path quoted so spaces
                ' survive.
                If Purchase_Print_Ini.RawPrint = True Then
                    DosPrint.SendFileToPrinter(PrintDialog1.PrinterSettings.PrinterName, FileName)
                Else
                    CmdPromopt_Process.StartInfo.FileName = """" & MyappPath & "\PurcRetPrint.bat"""
                    CmdPromopt_Process.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden
                    CmdPromopt_Process.Start()
                    ' Close releases the Process component right after Start without waiting for
                    ' the batch file to finish.
                    CmdPromopt_Process.Close()
                End If
            End If

        Catch ex As Exception
            ' Any failure, such as a missing lookup row or a negative Space count, is reported
            ' here and the job ends.
            Call ShowErrorMsg("Printing", "Purchase_Return_DosPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub


End Class
