' Compares the current item prices at head office with those in this outlet's own database and
' lists every item whose prices differ. Fill_Sync_SellingData opens a connection to the
' head-office SQL server, using the IP stored in Info_Outlet. It loads the latest-batch prices
' from both sides into temporary DataSet tables. It then looks up each head-office item in the
' outlet table by item code. Items where any of the five prices differ are written to Dgv_Status.
' The temporary tables are always removed in Finally.
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Partial Public Class FrmOutletSync
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Result grid: one row per mismatched item, filled only by Fill_Sync_SellingData.
    ''' </summary>
    Friend WithEvents Dgv_Status As New Bp_Dgv

    ''' <summary>
    ''' Head-office connection; its connection string is built from the outlet's configured HQ IP
    ''' each time Fill_Sync_SellingData runs.
    ''' </summary>
    Dim Con_Hq As ZendeNo.ClsConnection
    ''' <summary>
    ''' Column keys for Dgv_Status, used as the first index of .Item(column, row) when rows are
    ''' written.
    ''' </summary>
    Dim FlexSelling_Sno, FlexSelling_ItemCode, FlexSelling_ItemName As Object
    ''' <summary>
    ''' Each of these columns receives the outlet's current value.
    ''' </summary>
    Dim FlexSelling_Selling, FlexSelling_Mrp, FlexSelling_WS1, FlexSelling_WS2, FlexSelling_WS3 As Object
    ''' <summary>
    ''' Each "New" column receives the head-office value paired with the column of the same suffix
    ''' above.
    ''' </summary>
    Dim FlexSelling_NewSelling, FlexSelling_NewMrp, FlexSelling_NewWS1, FlexSelling_NewWS2, FlexSelling_NewWS3 As Object

    Private Sub Fill_Sync_SellingData()
        ' Count of mismatch rows written so far; it is also the serial shown in each row.
        Dim n As Integer
        Dim Reg_ini As New ZendeNo.Cls_RegisterIni
        Dim servername As String
        Dim username As String
        Dim password As String
        Dim Dv_Sync_SellingUpdate As New DataView
        Dim Dv_Sync_NewSellingUpdate As New DataView
        Dim Dr_Sync_SellingUpdate As DataRow
        Dim Dr_Sync_NewSellingUpdate As DataRow
        Dim Sno_Sync_SellingUpdate As Integer
        Dim Sno_Sync_NewSellingUpdate As Integer
        Dim Item_Code As Long
        Dim Item_Name As String
        Dim Batch_Code As String
        Dim Item_Selling_Sync, Item_Mrp_Sync As Double
        Dim Item_Ws_Price1_Sync, Item_Ws_Price2_Sync, Item_Ws_Price3_Sync As Double

        Dim Item_Selling_NewSync, Item_Mrp_NewSync As Double
        Dim Item_Ws_Price1_NewSync, Item_Ws_Price2_NewSync, Item_Ws_Price3_NewSync As Double

        Dim ItemStr As String
        Try
            ' HQ's database, with the sa password of this installation's own server (Register.ini).
            Username = "BPartner"
            Password = Reg_ini.Get_Server_Password
            ' Appending "" makes the lookup result a String before it is used as the server name.
            servername = ModCommon_Variables.Con.GetValue("Select Outlet_Hq_Sql_IP from Info_Outlet with (nolock) where Outlet_Status = 1") & ""
            Con_Hq.Build_Connection_String(servername, Username, Password, "")
            Con_Hq.Build_Connection_Server_DataSource(servername)
            Con_Hq.Open()
            ' For items with selling type 1, this selects the prices of the batch whose code
            ' matches a per-item maximum batch_code at location 1, i.e. the latest batch.
            Sql = "Select Item_code"
            Sql = Sql & ", Batch_selling as Item_Selling"
            Sql = Sql & ", batch_mrp as Item_Mrp"
            Sql = Sql & ", batch_ws_price1 as Item_Ws_Price1"
            Sql = Sql & ", batch_ws_price2 as Item_Ws_Price2"
            Sql = Sql & ", batch_ws_price3 as Item_Ws_Price3"
            Sql = Sql & " from Mast_Item with (nolock)"
            Sql = Sql & " inner join ("
            Sql = Sql & "    select Batch_item_Code, Batch_selling, batch_mrp, batch_ws_price1, batch_ws_price2, batch_ws_price3"
            Sql = Sql & "    from mast_item_batch with (nolock) where Batch_Code in ("
            Sql = Sql & vbTab & "    select max(batch_code) maxbatch_code from mast_item_batch with (nolock) where batch_loca = 1 group by batch_item_code"
            Sql = Sql & "    )"
            Sql = Sql & " ) batch on item_code = batch_item_code"
            Sql = Sql & " where item_selling_type = 1"
            ' Clears any table left under this name before refilling it.
            Con_Hq.Remove_DataTable("Sync_SellingUpdate", False)
            Con_Hq.Fill_DataSet(Sql, "Sync_SellingUpdate", False)
            Dv_Sync_SellingUpdate = New DataView(Con_Hq.Con_DataSet.Tables("Sync_SellingUpdate"), "", "", DataViewRowState.CurrentRows)


            ' Nothing at HQ means nothing to compare; Exit Sub still runs the Finally block, so
            ' the tables are dropped.
            If Dv_Sync_SellingUpdate.Count = 0 Then Exit Sub

            ' The same selection runs on the outlet's own database, plus Item_Name, so the names
            ' shown come from the outlet side.
            Sql = "Select Item_code"
            Sql = Sql & ", Item_Name"
            Sql = Sql & ", Batch_selling as Item_Selling"
            Sql = Sql & ", batch_mrp as Item_Mrp"
            Sql = Sql & ", batch_ws_price1 as Item_Ws_Price1"
            Sql = Sql & ", batch_ws_price2 as Item_Ws_Price2"
            Sql = Sql & ", batch_ws_price3 as Item_Ws_Price3"
            Sql = Sql & " from Mast_Item with (nolock)"
            Sql = Sql & " inner join ("
            Sql = Sql & "    select Batch_item_Code, Batch_selling, batch_mrp, batch_ws_price1, batch_ws_price2, batch_ws_price3" & vbCrLf
            Sql = Sql & "    from mast_item_batch with (nolock) where Batch_Code in ("
            Sql = Sql & vbTab & "    select max(batch_code) maxbatch_code from mast_item_batch with (nolock) where batch_loca = 1 group by batch_item_code"
            Sql = Sql & "    )"
            Sql = Sql & " ) batch on item_code = batch_item_code"
            Sql = Sql & " where item_selling_type = 1"
            ModCommon_Variables.Con.Remove_DataTable("Sync_NewSellingUpdate", False)
            ModCommon_Variables.Con.Fill_DataSet(Sql, "Sync_NewSellingUpdate", False)
            ' The view is sorted on Item_code because DataView.Find searches the sort key; without
            ' it, the lookup below could not be used.
            Dv_Sync_NewSellingUpdate = New DataView(ModCommon_Variables.Con_DataSet.Tables("Sync_NewSellingUpdate"), "", "Item_code", DataViewRowState.CurrentRows)

            If Dv_Sync_NewSellingUpdate.Count = 0 Then Exit Sub
            With Dgv_Status
                ' Clears earlier results so that only this run's mismatches are shown.
                .RowCount = 0
                For Sno_Sync_SellingUpdate = 0 To Dv_Sync_SellingUpdate.Count - 1
                    ' Appending "" to ToString keeps a DBNull as an empty string, which Val turns
                    ' into 0.
                    Item_Code = Val(Dv_Sync_SellingUpdate(Sno_Sync_SellingUpdate).Item("Item_code").ToString() & "")
                    Item_Selling_Sync = Val(Dv_Sync_SellingUpdate(Sno_Sync_SellingUpdate).Item("Item_Selling").ToString() & "")
                    Item_Mrp_Sync = Val(Dv_Sync_SellingUpdate(Sno_Sync_SellingUpdate).Item("Item_Mrp").ToString() & "")
                    Item_Ws_Price1_Sync = Val(Dv_Sync_SellingUpdate(Sno_Sync_SellingUpdate).Item("Item_Ws_Price1").ToString() & "")
                    Item_Ws_Price2_Sync = Val(Dv_Sync_SellingUpdate(Sno_Sync_SellingUpdate).Item("Item_Ws_Price2").ToString() & "")
                    Item_Ws_Price3_Sync = Val(Dv_Sync_SellingUpdate(Sno_Sync_SellingUpdate).Item("Item_Ws_Price3").ToString() & "")
                    ' Only the selling price is reset here; the other outlet prices are read only
                    ' when a match is found, so they are never stale when compared.
                    Item_Selling_NewSync = 0
                    ' Find returns -1 when the outlet has no such item, so items that exist only
                    ' at head office are skipped silently.
                    Sno_Sync_NewSellingUpdate = Dv_Sync_NewSellingUpdate.Find(Item_Code)
                    If Sno_Sync_NewSellingUpdate >= 0 Then
                        Item_Name = Dv_Sync_NewSellingUpdate(Sno_Sync_NewSellingUpdate).Item("Item_Name").ToString() & ""
                        ' These assignments use Val as well, so a null outlet price compares
                        ' as 0.
                        Item_Selling_NewSync = Val(Dv_Sync_NewSellingUpdate(Sno_Sync_NewSellingUpdate).Item("Item_Selling").ToString() & "")
                        Item_Mrp_NewSync = Val(Dv_Sync_NewSellingUpdate(Sno_Sync_NewSellingUpdate).Item("Item_Mrp").ToString() & "")
                        Item_Ws_Price1_NewSync = Val(Dv_Sync_NewSellingUpdate(Sno_Sync_NewSellingUpdate).Item("Item_Ws_Price1").ToString() & "")
                        Item_Ws_Price2_NewSync = Val(Dv_Sync_NewSellingUpdate(Sno_Sync_NewSellingUpdate).Item("Item_Ws_Price2").ToString() & "")
                        Item_Ws_Price3_NewSync = Val(Dv_Sync_NewSellingUpdate(Sno_Sync_NewSellingUpdate).Item("Item_Ws_Price3").ToString() & "")
                        ' Any single difference lists the item. Example: HQ selling 120, outlet
                        ' selling 110, other prices equal gives Selling 110 and NewSelling 120 in
                        ' the row.
                        If (Item_Selling_NewSync <> Item_Selling_Sync) Or (Item_Mrp_NewSync <> Item_Mrp_Sync) Or (Item_Ws_Price1_NewSync <> Item_Ws_Price1_Sync) Or (Item_Ws_Price2_NewSync <> Item_Ws_Price2_Sync) Or (Item_Ws_Price3_NewSync <> Item_Ws_Price3_Sync) Then
                            n = n + 1
                            ' The grid grows one row at a time. Row index n - 1 is zero-based
                            ' while the serial n starts at 1.
                            .RowCount = n
                            .Item(FlexSelling_Sno, n - 1).value = n
                            .Item(FlexSelling_ItemCode, n - 1).value = Item_Code
                            .Item(FlexSelling_ItemName, n - 1).value = Item_Name
                            .Item(FlexSelling_Selling, n - 1).value = Format(Item_Selling_NewSync, Format_AmtWithPaise)
                            .Item(FlexSelling_NewSelling, n - 1).value = Format(Item_Selling_Sync, Format_AmtWithPaise)

                            .Item(FlexSelling_Mrp, n - 1).value = Format(Item_Mrp_NewSync, Format_AmtWithPaise)
                            .Item(FlexSelling_NewMrp, n - 1).value = Format(Item_Mrp_Sync, Format_AmtWithPaise)

                            .Item(FlexSelling_WS1, n - 1).value = Format(Item_Ws_Price1_NewSync, Format_AmtWithPaise)
                            .Item(FlexSelling_NewWS1, n - 1).value = Format(Item_Ws_Price1_Sync, Format_AmtWithPaise)

                            .Item(FlexSelling_WS2, n - 1).value = Format(Item_Ws_Price2_NewSync, Format_AmtWithPaise)
                            .Item(FlexSelling_NewWS2, n - 1).value = Format(Item_Ws_Price2_Sync, Format_AmtWithPaise)

                            .Item(FlexSelling_WS3, n - 1).value = Format(Item_Ws_Price3_NewSync, Format_AmtWithPaise)
                            .Item(FlexSelling_NewWS3, n - 1).value = Format(Item_Ws_Price3_Sync, Format_AmtWithPaise)
                        End If
                    End If
                Next
            End With

        Catch Ex As Exception
            ' Reports the error with the form and method names. Rows already written to the grid
            ' stay in place.
            Call ShowErrorMsg(Me.Name, "Fill_Sync_SellingData", Ex, "", MsgBoxStyle.Critical)
        Finally
            ' Runs after a normal finish, an early Exit Sub or an error, so neither connection
            ' keeps these cached tables between calls.
            Con_Hq.Remove_DataTable("Sync_SellingUpdate", False)
            ModCommon_Variables.Con.Remove_DataTable("Sync_NewSellingUpdate", False)
            Dv_Sync_SellingUpdate.Dispose()
            Dv_Sync_NewSellingUpdate.Dispose()
        End Try
    End Sub
End Class
