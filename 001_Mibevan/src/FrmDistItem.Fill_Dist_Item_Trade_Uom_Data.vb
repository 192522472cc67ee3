' Loads distributor, item, unit-of-measure and trade-item data from the database into the form's
' text boxes and the shared grid Dgv_Item. Every routine follows the same pattern: it builds a SQL
' string, drops the named table from the connection's dataset, refills it, and reads the rows
' through a DataView. Fill_Dist_Data and Fill_Item_Data both finish in Fill_Dist_Item_Data, so the
' grid shows either one distributor's items or every distributor for one item. Fill_Trade_Item
' fills the Filter_dv view that Fill_Trade_Item_Exists later uses to find a grid row, so the first
' must run before the second can locate anything.
Imports System.Data.SqlClient

Partial Public Class FrmDistItem
    Inherits System.Windows.Forms.Form

#Region "Function Fill Dist Data"
    Private Sub Fill_Dist_Data(ByVal RowCount As Integer, ByVal Lov_Dv As DataView, Optional ByVal Code As Int32 = 0, Optional ByVal Do_Filter As Boolean = False)
        Try
            ' When a distributor is already shown and no filter was asked for, the selection goes
            ' to Transfer_List and nothing below runs.
            If Val(Me.Txt_DistCode.Text) <> 0 And Not (Do_Filter) Then
                Transfer_List(RowCount, Lov_Dv, Code)
                Exit Sub
            End If

            ' A zero Code means the caller picked a row from the list view, so the distributor
            ' code is read from that row instead.
            If Code = 0 Then Code = Val(Lov_Dv.Item(RowCount)("Dist_Code").ToString)

            Sql = "Select Dist_Name, Dist_Code from Mast_Distributor where Dist_Code = " & Val(Code)

            ' All three queries in this routine reuse the table name "DistvsItem_Dist_Master".
            ' Removing it before each fill makes the view hold only the latest query's rows.
            Con.Remove_DataTable("DistvsItem_Dist_Master", False)
            Con.Fill_DataSet(Sql, "DistvsItem_Dist_Master", False)

            Lov_Dv = New DataView(Con_DataSet.Tables("DistvsItem_Dist_Master"), "", "", DataViewRowState.CurrentRows)

            ' Item(0) expects the distributor to exist. If the result is empty, the exception goes
            ' to the Catch block and is reported there.
            Me.Txt_DistName.Text = Lov_Dv.Item(0)("Dist_Name").ToString
            Me.Txt_DistCode.Text = Lov_Dv.Item(0)("Dist_Code").ToString

            ' For the distributor account-detail transaction type, only the name and code are
            ' needed before the account details are loaded, so the item listing is skipped.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Acc_Dtl Then
                Fill_Distributor_account_Details(Val(Me.Txt_DistCode.Text))
                Exit Sub
            End If

            Sql = "Select DistItem_Cash_Disc_Perc1, DistItem_TOT_Perc, DistItem_TOT_OnMRP from Mast_Dist_Item_Head with (nolock) where DistItem_Dist_Code = " & Val(Code)

            Con.Remove_DataTable("DistvsItem_Dist_Master", False)
            Con.Fill_DataSet(Sql, "DistvsItem_Dist_Master", False)

            Lov_Dv = New DataView(Con_DataSet.Tables("DistvsItem_Dist_Master"), "", "", DataViewRowState.CurrentRows)
            ' The three terms fields are blanked before the head row is read, so a distributor
            ' with no head row does not show the previous distributor's values.
            Me.Txt_Cash_Dis_Perc.Text = ""
            Me.Txt_Tot_Perc.Text = ""
            Me.Txt_Tot_Percon.Text = ""

            Call Clear_Grid()

            If Lov_Dv.Count > 0 Then
                ' Appending "" turns a DBNull column into an empty string, which Val reads as 0
                ' before formatting.
                Me.Txt_Cash_Dis_Perc.Text = Format(Val(Lov_Dv.Item(0)("DistItem_Cash_Disc_Perc1") & ""), Format_AmtWithPaise)
                Me.Txt_Tot_Perc.Text = Format(Val(Lov_Dv.Item(0)("DistItem_TOT_Perc") & ""), Format_AmtWithPaise)
                ' A flag of 1 labels the trade percentage as applied on MRP. Any other value
                ' labels it as on net cost.
                If Val(Lov_Dv.Item(0)("DistItem_TOT_OnMRP")) = 1 Then
                    Me.Txt_Tot_Percon.Text = " onMRP"
                Else
                    Me.Txt_Tot_Percon.Text = " onNetCost"
                End If
                ' Zero values are shown as blanks. For example, a stored TOT percentage of 0
                ' formats to a zero amount, Val gives 0, and both the percentage and its "
                ' onMRP"/" onNetCost" suffix are cleared.
                If Val(Me.Txt_Cash_Dis_Perc.Text) = 0 Then Me.Txt_Cash_Dis_Perc.Text = ""
                If Val(Me.Txt_Tot_Perc.Text) = 0 Then Me.Txt_Tot_Perc.Text = ""
                If Val(Me.Txt_Tot_Perc.Text) = 0 Then Me.Txt_Tot_Percon.Text = ""

            End If

            ' The TOT column is shown only with the terms-of-trade module and a nonzero
            ' percentage. The item name column is then narrowed to 14% of the grid width, for
            ' example 140 on a grid 1000 wide.
            If Inst_Module_TermsOfTrade Then
                If Val(Me.Txt_Tot_Perc.Text) <> 0 Then
                    Me.Dgv_Item.Columns(Me.FlexDistItem_TOT_Perc).Visible = True
                    Me.Dgv_Item.Columns(Me.FlexDistItem_Item_Name).Width = Me.Dgv_Item.Width * 0.14
                End If
            End If

            Sql = Get_Dist_Item_Dtl_Query(Code)

            Con.Remove_DataTable("DistvsItem_Dist_Master", False)
            Con.Fill_DataSet(Sql, "DistvsItem_Dist_Master", False)

            ' Detail rows are sorted by the Name column before the grid is filled. If there are
            ' none, the routine stops with the grid left cleared.
            Lov_Dv = New DataView(Con_DataSet.Tables("DistvsItem_Dist_Master"), "", "Name", DataViewRowState.CurrentRows)

            If Lov_Dv.Count = 0 Then Exit Sub

            Call Fill_Dist_Item_Data(Lov_Dv)

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Fill_Dist_Data", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub
#End Region
#Region "Function Fill_Item_Data"
    Private Sub Fill_Item_Data(ByVal RowCount As Integer, ByVal Lov_Dv As DataView, Optional ByVal Code As Int32 = 0)
        Dim Error_Found As String = ""
        Dim Item_Found As Boolean = False

        Try
            ' As in Fill_Dist_Data, a zero Code is taken from the chosen row of the list view.
            If Code = 0 Then Code = Val(Lov_Dv.Item(RowCount)("Item_Code").ToString)
            Sql = "Select Item_Name, Item_Code from Mast_Item where Item_Code = " & Val(Code)
            Con.Remove_DataTable("DistvsItem_Item_Master", False)
            Con.Fill_DataSet(Sql, "DistvsItem_Item_Master", False)

            Lov_Dv = New DataView(Con_DataSet.Tables("DistvsItem_Item_Master"), "", "", DataViewRowState.CurrentRows)

            Me.Txt_ItemName.Text = Lov_Dv.Item(0)("Item_Name").ToString
            Me.Txt_ItemCode.Text = Lov_Dv.Item(0)("Item_Code").ToString

            ' With a distributor loaded, the item is looked up in that distributor's grid.
            ' Otherwise the code after this block lists every distributor that carries the item.
            If Val(Me.Txt_DistCode.Text) <> 0 Then
                With Dgv_Item
                    Item_Found = False
                    ' Linear scan; the first row with a matching item code gets the selected cell
                    ' in the select column and takes focus.
                    For i As Integer = 0 To .RowCount - 1
                        If Val(.Item(FlexDistItem_Item_Code, i).Value) = Val(Me.Txt_ItemCode.Text) Then
                            .CurrentCell = .Item(FlexDistItem_Select, i)
                            .CurrentCell.Selected = True
                            .Focus()
                            Item_Found = True
                            Exit For
                        End If
                    Next

                    If Not (Item_Found) Then
                        ' The user is asked about adding an item only when it is missing from the
                        ' grid; answering No leaves everything unchanged.
                        If Bp_Confirm("Do you want to add " & vbLf & "<B>" & Me.Txt_ItemName.Text & "</B> to this distributor list", "Add", MessageBoxIcon.Question, 1, "&Yes", "&No") = MsgBoxResult.Yes Then

                            ' The detail row with the highest batch-detail code for this item,
                            ' from any distributor, serves as a template for the new row's rates.
                            Sql = "Select Top 1 * from Mast_Dist_Item_Dtl where DistItem_Item_Code = " & Val(Code) & " Order by DistItem_BatchDtl_Code Desc"
                            Con.Remove_DataTable("DistvsItem_Item_Master", False)
                            Con.Fill_DataSet(Sql, "DistvsItem_Item_Master", False)
                            Lov_Dv = New DataView(Con_DataSet.Tables("DistvsItem_Item_Master"), "", "", DataViewRowState.CurrentRows)

                            ' The count check stops a second detail row being inserted for the
                            ' same distributor and item pair.
                            Sql = "Select count(DistItem_Dist_Code) from Mast_Dist_Item_Dtl"
                            Sql = Sql + " where DistItem_Dist_Code = " & Val(Me.Txt_DistCode.Text)
                            Sql = Sql + " and DistItem_Item_Code = " & Val(Me.Txt_ItemCode.Text)
                            If Val(Con.GetValue(Sql) & "") = 0 Then
                                With Cls_DistItem
                                    .Purc_Head_Dist_Code = Val(Me.Txt_DistCode.Text)
                                    .Purc_Head_No = 0
                                    .Purc_Dtl_Item_Code = Val(Me.Txt_ItemCode.Text)

                                    .Purc_Dtl_Recd_Qty = 0
                                    .Purc_Dtl_Free_Qty = 0
                                    ' With no template row, every rate and percentage starts at
                                    ' zero and the department is empty.
                                    If Lov_Dv.Count > 0 Then
                                        .Purc_Dtl_Item_Disc_Perc = Val(Lov_Dv.Item(0)("DistItem_Item_Disc_Perc") & "")
                                        .Purc_Dtl_Item_Disc2_Perc = Val(Lov_Dv.Item(0)("DistItem_Item_Disc2_Perc") & "")
                                        .Purc_Dtl_Vat_Perc = Val(Lov_Dv.Item(0)("DistItem_Vat_Perc") & "")
                                        .Purc_Dtl_ROI = Val(Lov_Dv.Item(0)("DistItem_ROI") & "")
                                        .Purc_Dtl_Tran_Id = 0
                                        .Purc_Dtl_Cost = Val(Lov_Dv.Item(0)("DistItem_Cost") & "")
                                        .Purc_Dtl_Selling = Val(Lov_Dv.Item(0)("DistItem_Selling") & "")
                                        .Purc_Dtl_Mrp = Val(Lov_Dv.Item(0)("DistItem_Mrp") & "")
                                        .Purc_Dtl_Department = Lov_Dv.Item(0)("DistItem_Dept") & ""
                                    Else
                                        .Purc_Dtl_Item_Disc_Perc = 0
                                        .Purc_Dtl_Item_Disc2_Perc = 0
                                        .Purc_Dtl_Vat_Perc = 0
                                        .Purc_Dtl_ROI = 0
                                        .Purc_Dtl_Tran_Id = 0
                                        .Purc_Dtl_Cost = 0
                                        .Purc_Dtl_Selling = 0
                                        .Purc_Dtl_Mrp = 0
                                        .Purc_Dtl_Department = ""
                                    End If

                                    ' Insert_Dist_Item_Dtl returns an error text. A non-empty
                                    ' result is thrown, so the Catch block reports it and the grid
                                    ' is not reloaded.
                                    Error_Found = .Insert_Dist_Item_Dtl(Con)

                                    If Error_Found <> String.Empty Then Throw New Exception(Error_Found)

                                End With
                            End If

                            ' The distributor's full item list is queried again and redrawn, so
                            ' the newly inserted row appears in name order.
                            Sql = Get_Dist_Item_Dtl_Query(Val(Me.Txt_DistCode.Text))

                            Con.Remove_DataTable("DistvsItem_Item_Master", False)
                            Con.Fill_DataSet(Sql, "DistvsItem_Item_Master", False)

                            Lov_Dv = New DataView(Con_DataSet.Tables("DistvsItem_Item_Master"), "", "Name", DataViewRowState.CurrentRows)

                            Call Clear_Grid()

                            Call Fill_Dist_Item_Data(Lov_Dv)


                        End If
                    End If
                End With
                ' Ends the distributor-wise path, so the item-wise listing below runs only when no
                ' distributor is loaded.
                Exit Sub
            End If

            ' One row per distributor for this item. The left join picks up the date of the last
            ' purchase transaction, and isnull keeps items never purchased in the list.
            Sql = "select DistItem_Dist_Code as Dist_Code, DistItem_Item_Code as Code, Dist_Id as Id, Dist_Name as Name"
            Sql += ", isnull(Purc_Date, '') as Purc_Date"
            Sql += ", DistItem_Cost, DistItem_Selling, DistItem_Mrp, DistItem_Dept"
            Sql += ", DistItem_Item_Disc_Perc, DistItem_Vat_Perc, DistItem_ROI, DistItem_TOT_Perc"
            Sql += " from Mast_Dist_Item_Dtl with (nolock)"
            Sql += " inner join (Select Dist_Code, Dist_Id, Dist_Name from Mast_Distributor with (nolock)) Dist on Dist_Code = DistItem_Dist_Code"
            Sql += " left outer join (Select Purc_No, Purc_Date from Tran_Purc_Head with (nolock)) Purc On Purc_No = DistItem_Last_Tran_No"
            Sql = Sql + " where DistItem_Item_Code = " & Val(Code)

            Con.Remove_DataTable("DistvsItem_Dist_Master", False)
            Con.Fill_DataSet(Sql, "DistvsItem_Dist_Master", False)

            Lov_Dv = New DataView(Con_DataSet.Tables("DistvsItem_Dist_Master"), "", "Name", DataViewRowState.CurrentRows)
            Call Clear_Grid()
            Call Fill_Dist_Item_Data(Lov_Dv)

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Fill_Item_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Function Fill_Item_Uom_Data"
    Private Sub Fill_Item_Uom_Data(ByVal RowCount As Integer, ByVal Lov_Dv As DataView, Optional ByVal Code As Int32 = 0)
        Dim Error_Found As String = ""
        Dim Item_Found As Boolean = False

        Try

            ' Loads the item's name and code into the text boxes first, because Fill_Uom_Data
            ' reads the item code from Txt_ItemCode.
            If Code = 0 Then Code = Val(Lov_Dv.Item(RowCount)("Item_Code").ToString)
            Sql = "Select Item_Name, Item_Code from Mast_Item where Item_Code = " & Val(Code)
            Con.Remove_DataTable("UomItem_Item_Master", False)
            Con.Fill_DataSet(Sql, "UomItem_Item_Master", False)

            Lov_Dv = New DataView(Con_DataSet.Tables("UomItem_Item_Master"), "", "", DataViewRowState.CurrentRows)

            Me.Txt_ItemName.Text = Lov_Dv.Item(0)("Item_Name").ToString
            Me.Txt_ItemCode.Text = Lov_Dv.Item(0)("Item_Code").ToString

            Call Fill_Uom_Data()

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Fill_Item_Uom_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Function Fill_Trade_Item"
    Private Sub Fill_Trade_Item()
        Try
            ' Only items flagged as trade items are listed.
            Sql = "Select Item_code,Item_Name,Item_selling,ITem_Mrp,Item_Id From Mast_Item Where Item_Is_Trade=1"
            Con.Remove_DataTable("Item_Exists_trade", False)
            Con.Fill_DataSet(Sql, "Item_Exists_trade", False)
            ' Both views read the same table with the same Item_Name sort. Tmpdw fills the grid
            ' and Filter_dv is kept for Fill_Trade_Item_Exists, so a position in Filter_dv matches
            ' a grid row.
            Tmpdw = New DataView(Con.Con_DataSet.Tables("Item_Exists_trade"), "", "Item_Name", DataViewRowState.CurrentRows)
            Filter_dv = New DataView(Con.Con_DataSet.Tables("Item_Exists_trade"), "", "Item_Name", DataViewRowState.CurrentRows)


            ' With no trade items the routine exits before the grid is cleared, so earlier rows
            ' stay on screen.
            If Tmpdw.Count = 0 Then Exit Sub

            If Tmpdw.Count > 0 Then
                With Dgv_Item

                    ' The grid is emptied and sized to the view, and each row gets a 1-based
                    ' serial number.
                    .Rows.Clear()
                    .RowCount = Tmpdw.Count

                    For i As Integer = 0 To Tmpdw.Count - 1
                        .Item(FlexTrade_Sno, i).Value = i + 1
                        .Item(FlexTrade_ItemCode, i).Value = Val(Tmpdw.Item(i)("Item_code") & "")

                        .Item(FlexTrade_ItemId, i).Value = Tmpdw.Item(i)("Item_Id") & ""
                        .Item(FlexTrade_ItemName, i).Value = Trim(Tmpdw.Item(i)("Item_Name") & "")
                        .Item(FlexTrade_Selling, i).Value = Format(Val(Tmpdw.Item(i)("Item_Selling") & ""), Format_AmtWithPaise)
                        .Item(FlexTrade_Mrp, i).Value = Format(Val(Tmpdw.Item(i)("Item_Mrp") & ""), Format_AmtWithPaise)

                    Next
                End With
            End If

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Fill_Trade_Item", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub
#End Region
#Region "Function Fill_Trade_Item_Exists"
    Private Sub Fill_Trade_Item_Exists(ByVal Item_code As Integer)
        Dim Batch_Code, Is_Trade As Integer
        Dim Check_Item As New DataView
        Dim Ind As Integer
        Try
            ' The left join gives the item's highest batch code. isnull turns "no batch" into 0,
            ' which the checks below rely on.
            Sql = "select Item_Code,Item_Is_Trade,Isnull(batch_code,0) As Batch_code From MasT_Item With (nolock)"
            Sql += " Left join (select Batch_Item_code,max(Batch_code) as Batch_code From Mast_Item_Batch With (nolock)"
            Sql += "   Where Batch_Item_code=" & Val(Item_code) & " group by batch_item_code)B on Batch_Item_code=Item_code Where Item_Code=" & Val(Item_code)
            Con.Remove_DataTable("Check_Trade_Exisits", False)
            Con.Fill_DataSet(Sql, "Check_Trade_Exisits", False)
            Check_Item = New DataView(Con.Con_DataSet.Tables("Check_Trade_Exisits"), "", "", DataViewRowState.CurrentRows)

            Batch_Code = Check_Item.Item(0)("Batch_code")
            Is_Trade = Check_Item.Item(0)("Item_Is_Trade")
            ' Three cases follow. An item that is not yet a trade item but has a batch may be
            ' promoted, one with no batch is refused, and an existing trade item is just located
            ' in the grid.
            If Is_Trade = 0 And Batch_Code > 0 Then
                If Bp_Confirm("Do you want to add " & vbLf & "<B>" & Me.Txt_ItemName.Text & "</B> As Tradable Item", "Add", MessageBoxIcon.Question, 1, "&Yes", "&No") = MsgBoxResult.Yes Then
                    ' After the flag is set, the grid is refilled so the item appears and
                    ' Filter_dv is rebuilt from the new list.
                    Sql = "Update Mast_Item Set Item_Is_Trade=1 Where Item_code=" & Val(Item_code) & ""
                    Con.Execute(Sql)
                    Fill_Trade_Item()

                    ' Finds the row again by name prefix, with quotes doubled and brackets and
                    ' wildcards escaped for the RowFilter literal, and takes the first match in
                    ' name order.
                    Check_Item = New DataView(Filter_dv.ToTable, "Item_Name Like '" & Escape_Like_Chars(Me.Txt_ItemName.Text).Replace("'", "''") & "%'", "Item_Name", DataViewRowState.CurrentRows)

                    ' Find searches Filter_dv on its Item_Name sort key and returns a position in
                    ' name order, which is also the grid row order. For example, with Apple, Mango
                    ' and Zinc, Mango gives 1, the grid row with serial 2.
                    Ind = Filter_dv.Find(Check_Item(0)("Item_Name"))
                    ' Moves the cursor to the new selling price cell, ready for entry.
                    Dgv_Item.CurrentCell = Dgv_Item.Item(FlexTrade_NewSelling, Ind)
                    Exit Sub
                End If
            ElseIf Is_Trade = 0 And Batch_Code = 0 Then
                ' An item with no batch cannot become a trade item, so focus returns to the name
                ' box.
                Bp_Confirm("Can't Add This Item " & vbLf & "<B>" & Me.Txt_ItemName.Text & "</B> . Please Initialize the rate details", "Fill Trade Item", MessageBoxIcon.Information)
                Me.Txt_ItemName.Focus()
                Exit Sub
            Else
                With Dgv_Item
                    ' The row is found by comparing item codes. If none matches, the current cell
                    ' stays where it was.
                    For i As Integer = 0 To Me.Dgv_Item.RowCount - 1
                        If Val(Item_code) = Val(.Item(FlexTrade_ItemCode, i).Value) Then
                            .CurrentCell = Dgv_Item.Item(FlexTrade_NewSelling, i)
                            Exit Sub
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Fill_Trade_Item_Exists", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Value with each bracket and wildcard (*, %) put in brackets, so a RowFilter Like reads it
    ''' as itself.
    ''' </summary>
    Private Function Escape_Like_Chars(ByVal Value As String) As String
        Dim Sb As New System.Text.StringBuilder
        For Each Ch As Char In Value
            Select Case Ch
                ' Bracketing makes each character match only itself. For example, "50%" becomes
                ' "50[%]" and "[A]" becomes "[[]A[]]".
                Case "["c, "]"c, "*"c, "%"c
                    Sb.Append("[").Append(Ch).Append("]")
                Case Else
                    Sb.Append(Ch)
            End Select
        Next
        Return Sb.ToString
    End Function
#End Region
#Region "Function Fill_Uom_Data"
    Private Sub Fill_Uom_Data()
        Dim Item_dw As New DataView
        Dim Ind As Integer = 0

        Try
            ' Each unit of measure defined for the item in Txt_ItemCode is joined with its item
            ' and unit names and its quantity.
            Sql = "Select Item.Item_Code Code,Item_Id,Item_Name,Uom_code,Uom_Id,Uom_Name,Item_Uom_Qty"
            Sql += "  From Mast_Item Item Inner join Mast_Item_Uom Uom on Item.Item_code=Uom.Item_code"
            Sql += " Inner join Mast_Uom on Item_Uom_code=Uom_code"
            Sql += " Where Item.Item_Code=" & Val(Me.Txt_ItemCode.Text)
            Con.Remove_DataTable("Item_Exists_Uom", False)
            Con.Fill_DataSet(Sql, "Item_Exists_Uom", False)
            Item_dw = New DataView(Con.Con_DataSet.Tables("Item_Exists_Uom"), "", "", DataViewRowState.CurrentRows)

            ' When the item has no units, the grid is cleared so the previous item's units are not
            ' left showing.
            If Item_dw.Count = 0 Then
                Clear_Grid()
                Exit Sub
            End If

            If Item_dw.Count > 0 Then

                With Dgv_Item
                    ' Setting RowCount to the result count sizes the grid before each row's cells
                    ' are written by index.
                    .RowCount = Item_dw.Count
                    For i As Integer = 0 To Item_dw.Count - 1
                        With .Rows.Item(i)
                            .Cells(FlexUomItem_Sno).Value = i + 1
                            .Cells(FlexUomItem_code).Value = Item_dw.Item(i)("code")
                            .Cells(FlexUomItem_Id).Value = Item_dw.Item(i)("Item_Id")
                            .Cells(FlexUomItem_Name).Value = Item_dw.Item(i)("Item_Name")
                            .Cells(FlexUomItem_Uom_code).Value = Item_dw.Item(i)("Uom_code")
                            .Cells(FlexUomItem_Uom_Name).Value = Item_dw.Item(i)("Uom_Name")
                            .Cells(FlexUomItem_Uom_Qty).Value = Item_dw.Item(i)("Item_Uom_Qty")
                        End With
                    Next


                End With
            End If

        Catch ex As Exception
            Call ShowErrorMsg("", "Fill_Uom_Data", ex, "", MsgBoxStyle.Critical)
        End Try


    End Sub
#End Region
#Region "Function Fill_Uom_Exists"
    Private Sub Fill_Uom_Exists()
        Dim Item_dw As New DataView

        Try
            Sql = "Select Uom_code,Uom_Id,Uom_Name,Item_Uom_Qty"
            Sql += " From Mast_Item_Uom "
            Sql += " Inner join Mast_Uom on Item_Uom_code=Uom_code"
            ' Looks for the one unit whose code is in Txt_Uomcode for the current item.
            Sql += " Where Item_Uom_code=" & Val(Me.Txt_Uomcode.Text) & " and Item_code=" & Val(Me.Txt_ItemCode.Text)
            Con.Remove_DataTable("Uom_Exists", False)
            Con.Fill_DataSet(Sql, "Uom_Exists", False)
            Item_dw = New DataView(Con.Con_DataSet.Tables("Uom_Exists"), "", "", DataViewRowState.CurrentRows)

            ' If the unit is not yet defined for the item, Action_Type and the quantity box are
            ' left as they were.
            If Item_dw.Count = 0 Then Exit Sub
            If Item_dw.Count > 0 Then
                ' An existing unit loads its quantity and switches the form to Edit, so the next
                ' save changes that row rather than adding one.
                Me.Txt_Qty.Text = Item_dw.Item(0)("Item_Uom_Qty")
                Me.Txt_Qty.Focus()
                Action_Type = "Edit"
            End If
        Catch ex As Exception
            Call ShowErrorMsg("", "Fill_Uom_Exists", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Class
