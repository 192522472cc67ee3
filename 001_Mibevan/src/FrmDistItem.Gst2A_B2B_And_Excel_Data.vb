' Reads a GST 2A Excel sheet into Dt_Gst and Dv_Gst, then for the B2B choice builds a grid of the
' month's posted purchase invoices. Get_Gst2A_Excel_Data loads the sheet first and then calls
' Fill_B2B_Entered_Details. That method queries the database through Con into the shared table
' "B2B_Records", fills Dgv_Item from it and then calls Get_Matched_Records.
Imports Bp_Panel
Imports RawPrint
Imports System.Data.OleDb
Imports Newtonsoft.Json
Imports Microsoft.Office.Interop
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class FrmDistItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one grid row per purchase and GST rate for the month picked in Dtp_selection, with a
    ''' default remark on each row.
    ''' </summary>
    Private Sub Fill_B2B_Entered_Details()
        Dim Dv_B2B_Entered As New DataView
        Try
            ' The taxable value starts from the summed basic amount and then adjusts by what the
            ' purchase's Calc_formula text holds: it subtracts the item, cash and second discounts
            ' when tokens <<2>>, <<3>> or <<18>> appear, and adds freight and packing when <<6>>
            ' or <<7>> appear.
            Sql = "select Dist_Gst_Number,Dist_Name,purc_inv_no,Purc_Inv_Dt,Purc_Inv_Amt,State_Name,purc_vat_perc,sum(purc_basic_amt)"
            Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Item_Disc_Amt) else 0 end"
            Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Cash_Disc1_Amt) else 0 end"
            Sql += "+ case when charindex('<<18>>',Calc_formula) <> 0 then -sum(Dtl.Purc_Item_Disc2_Amt) else 0 end"
            Sql += "+ case when charindex('<<6>>',Calc_formula) <> 0 then sum(Dtl.Purc_Freight_Amt) else 0 end"
            Sql += "+ case when charindex('<<7>>',Calc_formula) <> 0 then sum(Dtl.Purc_Packing_Amt) else 0 end "
            ' Applied per detail line: additional cess and cess are removed only when the formula
            ' lacks their token and the config row marks them part of rate but not added tax.
            Sql += "+ sum(case when charindex('<<16>>',Calc_formula) = 0 and adcess.Calc_PartOfRate <> 0 and adcess.Calc_AddTax = 0 then -adcess.Purc_AddlCess_Amt else 0 end)   "
            Sql += "+ sum(case when charindex('<<22>>',Calc_formula) = 0 and cess.Calc_PartOfRate <> 0 and cess.Calc_AddTax = 0 then -cess.Purc_Cess_Amt else 0 end)   "
            ' For example, a line with basic 1000 and VAT 50 under a formula whose config row has
            ' Calc_PartOfRate 1 and Calc_AddTax 0 yields a taxable value of 950.
            Sql += "+ case when calc.Calc_PartOfRate <> 0 and calc.Calc_AddTax = 0 then -sum(Dtl.Purc_Vat_Amt) else 0 end as purc_basic_amt    "
            ' Purc_type 2 puts the whole VAT into IGST with zero CGST and SGST; any other type
            ' reports SGST and CGST and leaves IGST zero.
            Sql += ", Dtl.purc_no,Purc_Ref_no,Case when purc_type=2 then sum(purc_vat_amt) Else 0 End As IGST,Case when purc_type<>2 then sum(purc_sgst_amt) Else 0 End As SGST,"
            Sql += " Case when purc_type<>2 then sum(purc_cgst_amt) Else 0 End As CGST,Sum(Dtl.Purc_Cess_Amt) As Cess_Amt,"
            Sql += " sum(purc_net_amt)purc_net_amt,purc_dist_code,purc_ref_no from tran_purc_dtl Dtl With (nolock)"
            Sql += " inner join ("
            Sql += " select purc_dist_code,purc_no as purcno,Purc_Inv_Dt,purc_inv_no,purc_ref_no,purc_status,Purc_Inv_Amt,purc_type from tran_purc_head With (nolock))"
            Sql += " head on purcno=purc_no"
            Sql += " inner join ("
            Sql += " select dist_id,dist_name,dist_code,dist_gst_number,Dist_State from mast_distributor With (nolock)) dist on dist_code=purc_dist_code"
            Sql += " inner join masT_state on State_Code=dist_state"
            Sql += " inner join ( "
            ' Joins the detail table to itself so each line carries its own cess config flags; the
            ' left join keeps lines with no config row, and their null flags fail the CASE tests
            ' and add nothing.
            Sql += " Select Purc_No, Purc_Sno, Purc_AddlCess_Amt, Calc_PartOfRate, Calc_AddTax from tran_purc_dtl with (nolock) "
            Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Purc_Formula_Id and Calc_No = 16 "
            Sql += " ) adcess on adcess.Purc_No = Dtl.Purc_No and adcess.Purc_Sno = Dtl.Purc_Sno "
            Sql += " inner join (  "
            Sql += " Select Purc_No, Purc_Sno, Purc_Cess_Amt, Calc_PartOfRate, Calc_AddTax from tran_purc_dtl with (nolock) "
            Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = Purc_Formula_Id and Calc_No = 22 "
            Sql += " ) cess on cess.Purc_No = Dtl.Purc_No and cess.Purc_Sno = Dtl.Purc_Sno "
            Sql += " left outer join Mast_calc_config calc with (nolock) on calc_formula_no = Purc_formula_id and Calc_No = 4"
            ' Only purchases with status 1 whose invoice date falls in the selected month and year
            ' are included.
            Sql += " where month(purc_inv_dt)=" & Dtp_selection.Value.ToString("MM") & " and year(purc_inv_dt)=" & Dtp_selection.Value.ToString("yyyy") & " and purc_status=1"
            ' Purc_vat_perc is a grouping column, so a purchase holding two tax rates gives two
            ' rows.
            Sql += " group by Dtl.Purc_No,purc_vat_perc,purc_dist_code,Purc_Inv_Dt,purc_inv_no,purc_ref_no,Dist_Name,Dist_id,dist_gst_number,Purc_Inv_Amt,State_Name,purc_type"
            Sql += ", Calc_formula,calc.Calc_PartOfRate,calc.Calc_AddTax"
            Sql += " order by Dtl.purc_no "
            ' The old table is dropped first so that a reload replaces the rows rather than adding
            ' to them.
            Con.Remove_DataTable("B2B_Records", False)
            Con.Fill_DataSet(Sql, "B2B_Records", False)
            ' Rows are sorted by supplier GST number, so the grid follows that order, not purchase
            ' order.
            Dv_B2B_Entered = New DataView(Con.Con_DataSet.Tables("B2B_Records"), "", "Dist_Gst_Number", DataViewRowState.CurrentRows)
            ' An empty result leaves the grid exactly as it was.
            If Dv_B2B_Entered.Count = 0 Then Exit Sub
            If Dv_B2B_Entered.Count > 0 Then
                With Dgv_Item
                    .Rows.Clear()
                    .RowCount = Dv_B2B_Entered.Count
                    For i = 0 To Dv_B2B_Entered.Count - 1
                        .Item(FlexGst_Sno, i).Value = i + 1
                        ' Joining with "" turns DBNull values into empty strings.
                        .Item(FlexGst_Distname, i).Value = Dv_B2B_Entered(i)("Dist_Name") & ""
                        .Item(FlexGst_Cess, i).Value = Dv_B2B_Entered(i)("Cess_Amt") & ""
                        .Item(FlexGst_Cgst, i).Value = Dv_B2B_Entered(i)("CGST") & ""
                        .Item(FlexGst_Gstperc, i).Value = Dv_B2B_Entered(i)("Purc_Vat_Perc") & ""
                        .Item(FlexGst_Igst, i).Value = Dv_B2B_Entered(i)("IGST") & ""
                        .Item(FlexGst_InvAmt, i).Value = Dv_B2B_Entered(i)("Purc_Inv_Amt") & ""
                        .Item(FlexGst_InvDt, i).Value = Dv_B2B_Entered(i)("Purc_inv_dt") & ""
                        .Item(FlexGst_InvNo, i).Value = Dv_B2B_Entered(i)("Purc_Inv_No") & ""
                        .Item(FlexGst_Purcno, i).Value = Dv_B2B_Entered(i)("Purc_Ref_no") & ""
                        .Item(FlexGst_Sgst, i).Value = Dv_B2B_Entered(i)("SGST") & ""
                        .Item(FlexGst_State, i).Value = Dv_B2B_Entered(i)("State_Name") & ""
                        .Item(FlexGst_Taxable, i).Value = Dv_B2B_Entered(i)("Purc_Basic_Amt") & ""
                        .Item(FlexGST_GstNumber, i).Value = Dv_B2B_Entered(i)("Dist_Gst_Number") & ""
                        ' Every row starts with this remark.
                        .Item(FlexGst_Remarks, i).Value = "Not Matched/Failed"
                    Next
                End With
            End If
            If Get_Matched_Records() = True Then
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_B2B_Entered_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Get_Gst2A_Excel_Data()
        Try
            ' The workbook is opened through Excel interop, while the rows themselves are read
            ' through OLE DB.
            wBook = excel.Workbooks.Open(Txt_Path.Text)
            wSheet = wBook.ActiveSheet()
            Dim con As New OleDb.OleDbConnection("provider=Microsoft.Ace.OLEDB.12.0;data source=" & Txt_Path.Text.Trim & ";Extended Properties=Excel 8.0;")
            Dim adp As OleDb.OleDbDataAdapter
            ' Index 0 reads the B2B sheet and index 1 reads the B2B-CDNR sheet.
            If Cmb_Type.SelectedIndex = 0 Then
                adp = New OleDb.OleDbDataAdapter("select * from [B2B$]", con)

            ElseIf Cmb_Type.SelectedIndex = 1 Then
                adp = New OleDb.OleDbDataAdapter("select * from [B2B-CDNR$]", con)
            End If

            con.Open()
            adp.Fill(Dt_Gst)
            Dv_Gst = New DataView(Dt_Gst, "", "", DataViewRowState.CurrentRows)
            con.Close()
            ' Only the B2B choice goes on to build the purchase grid; CDNR data is loaded and
            ' nothing more.
            If Cmb_Type.SelectedIndex = 0 Then Fill_B2B_Entered_Details()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Gst2A_Excel_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
