' Checks a transaction's item grid against stock before saving, warns about expired or
' soon-to-expire batches, and backs up or empties the offline XML tables. Check_Stock_Exist turns
' the grid rows into inline SQL, runs it through Con into Con_DataSet, and returns a formatted
' message, or an empty string when every check passes. When ChkOffline() is true, that function
' skips the database stock checks but still loads the parent/child mapping table.
' Check_N_Backup_Offline_Table copies the whole offline XML folder into a timestamped sibling
' folder. Check_N_Delete_Offline_Table empties one table, rewrites its XML file and re-registers
' the table in Con_DataSet.
Option Strict Off
Option Explicit On

Partial Module ModTransaction


    ''' <summary>
    ''' Returns an empty string when stock is enough, otherwise a sized and coloured message, or an
    ''' error text if an exception is caught. It also marks failing grid rows red and moves the
    ''' current cell to the first failing row. Batch_Sum_Qry is ByRef and is extended with OR'ed
    ''' BatchDtl_Batch_Code or BatchDtl_Item_Code conditions for the caller. When nothing is added,
    ''' it ends as "1=-1", which matches nothing.
    ''' </summary>
    Public Function Check_Stock_Exist(ByVal Prop_From_Tran_Type As ClsTransaction.FromTransaction, ByVal Bp_Item As Bp_dataGridView, ByVal ActionType As String, ByVal Prop_Voucher_Code As Integer, ByVal Tran_No As Long, ByRef Batch_Sum_Qry As String, Optional ByVal Split_Tran_No As Long = 0, Optional ByVal Check_Damage_Stock_Only As Boolean = False) As String
        Dim E As String = ""
        Dim Batch_Where As String = String.Empty
        Dim Batch_Qty_Where As String = String.Empty
        Dim Batch_Union_Qry As String = String.Empty
        Dim Item_Where As String = String.Empty
        Dim Parent_Child_Qry As String = String.Empty
        Dim Item_Union_Qry As String = String.Empty
        Dim Dv As New DataView
        Dim RefNo As Long = 0
        Dim Return_Qty As Double = 0
        Dim Item_Type As Integer = 0

        ' Modified to check only Damage Stock on GRN Edit for Defective Categroy 
        Dim StockColumn As String = "(Batch_Cur_Stock - Batch_Damage_Stock)"
        ' With the damage-only flag, stock is compared against damaged quantity alone. Otherwise
        ' usable stock is current stock minus damaged stock.
        If Check_Damage_Stock_Only = True Then
            StockColumn = "Batch_Damage_Stock"
        End If

        Try
            Dim BlankRowSno As Integer = 0

            'Validate Qty Filled
            For i As Integer = 0 To Bp_Item.RowCount - 1
                ' Only rows with a serial number and a name are checked. Blank rows are counted so
                ' the scan can stop early.
                If Val(Bp_Item("Sno", i).Value) <> 0 And Trim(Bp_Item("Name", i).Value) <> String.Empty Then
                    RefNo = 0
                    Return_Qty = 0
                    If Bp_Item.Get_Column_Index("RefNo") >= 0 Then
                        RefNo = Val(Bp_Item("RefNo", i).Value)
                    End If
                    If Bp_Item.Get_Column_Index("Return_Qty") >= 0 Then
                        Return_Qty = Val(Bp_Item("Return_Qty", i).Value)
                    End If
                    If Bp_Item.Get_Column_Index("Item_Type") >= 0 Then
                        Item_Type = Val(Bp_Item("Item_Type", i).Value)
                    End If

                    ' Rows carrying a return quantity are skipped entirely and add nothing to any
                    ' query.
                    If Return_Qty <> 0 Then
                        GoTo Next_Row
                    End If

                    ' Rows raised from a delivery note that carry a reference number are skipped,
                    ' leaving their stock uncovered by this check.
                    If Prop_From_Tran_Type = ClsTransaction.FromTransaction.Nt_FromDeliveryNote And Val(RefNo) <> 0 Then
                        GoTo Next_Row
                    End If

                    'Check Case Object, If case then we must consider the product which is under the case/bulk too.
                    If Item_Type = 6 Then
                        If Item_Where <> String.Empty Then
                            Item_Where += " or "
                            Item_Union_Qry += " union all "
                        End If
                        Item_Where = Item_Where & "Item_Code = " & Val(Bp_Item("Code", i).Value)
                        ' Each case row becomes one SELECT of literals, with Sno holding the grid
                        ' row index so results can be mapped back to Bp_Item.Rows. Quotes in the
                        ' name are doubled to keep the literal valid.
                        Item_Union_Qry = Item_Union_Qry & "Select " & Val(Bp_Item("Code", i).Value) & " as Proc_Item_Code, " & Val(ModItemGrid_Const.GetQty_wtih_Free(Bp_Item, i) * ModItemGrid_Const.GetMtrQty(Bp_Item, i)) & " as Proc_Qty, " & "'" & Replace(Trim(Bp_Item("Name", i).Value), "'", "''") & "' as ProductName, " & i & " as Sno"
                    Else
                        Batch_Qty_Where = Batch_Qty_Where & "<<" & Val(Bp_Item("BatchSumId", i).Value) & ">>"

                        If Batch_Sum_Qry <> String.Empty Then Batch_Sum_Qry += " or "
                        ' Every non-case row is added to Batch_Sum_Qry, including rows that allow
                        ' negative stock.
                        Batch_Sum_Qry += "BatchDtl_Batch_Code = " & Val(Bp_Item("BatchSumId", i).Value)

                        ' Only batches that do not allow negative stock go into the batch
                        ' availability query.
                        If Val(Bp_Item("Allow_Neg_Stock", i).Value) = 0 Then
                            If Batch_Where <> String.Empty Then
                                Batch_Where += " or "
                                Batch_Union_Qry += " union all "
                            End If
                            Batch_Where = Batch_Where & "Batch_Code = " & Val(Bp_Item("BatchSumId", i).Value)
                            Batch_Union_Qry = Batch_Union_Qry & "Select " & Val(Bp_Item("BatchSumId", i).Value) & " as BatchCode, " & Val(ModItemGrid_Const.GetQty_wtih_Free(Bp_Item, i) * ModItemGrid_Const.GetMtrQty(Bp_Item, i)) & " as Qty, " & "'" & Replace(Trim(Bp_Item("Name", i).Value), "'", "''") & "' as ProductName, " & i & " as Sno"
                        End If
                    End If
Next_Row:
                    BlankRowSno = 0
                Else
                    ' After ten consecutive blank rows, the next blank row ends the scan. Any
                    ' non-blank row resets the counter to zero.
                    If BlankRowSno >= 10 Then
                        Exit For
                    End If

                    BlankRowSno = BlankRowSno + 1
                End If
                ' Batch_Sum_Qry is never left empty, so the caller's WHERE clause stays valid. A
                ' later append makes it "1=-1 or ...", which still behaves correctly.
                If Batch_Sum_Qry = "" Then Batch_Sum_Qry = "1=-1"
            Next
            If Batch_Union_Qry <> "" Then
                ' Rows for the same batch are summed and keep the lowest grid index. For example,
                ' batch 101 on rows 2 and 5 with quantities 3 and 2 gives one row with qty 5 and
                ' sno 2.
                Batch_Union_Qry = "Select BatchCode, sum(qty) as qty, ProductName, MIN(sno) sno from (" & Batch_Union_Qry
                Batch_Union_Qry &= ") prodgrp group by BatchCode, ProductName"
            End If


            ' Offline, the database stock comparison is skipped, but the parent/child table below
            ' is still built.
            If ChkOffline() = True Then
                GoTo AfterOnline_Validation
            End If

            '********************************************************************************************************
            'If normal batch code then check the edit stock.
            '********************************************************************************************************
            If Batch_Where <> "" Then
                ' The required quantity is the grid quantity plus BilledQty, the ledger sum for
                ' this transaction. A batch fails when its stock is below that total and the total
                ' is positive.
                Sql = "Select Sno, ProductName, BatchCode, Qty + isnull(BilledQty,0) as Qty, Batch_Cur_Stock from (" & Batch_Union_Qry & ") prod"
                Sql &= " inner join ("
                Sql &= " Select Batch_Code, " & StockColumn & " Batch_Cur_Stock"
                Sql &= " from Mast_Item_Batch with (nolock)"
                Sql &= " where (" & Batch_Where & ")"
                Sql &= " ) batch on Batch_Code = BatchCode"
                ' An empty ActionType joins a dummy row keyed -1, which matches no batch.
                ' BilledQty then becomes 0 through isnull.
                If ActionType.ToUpper() = "" Then
                    Sql &= " left outer join ("
                    Sql &= " Select -1 as BatchDtl_Batch_Code, 0 as BilledQty "
                    Sql &= " ) edit on BatchDtl_Batch_Code = BatchCode"
                Else
                    Sql &= " left outer join ("
                    Sql &= " Select BatchDtl_Batch_Code, Sum(StkLed_Qty) as BilledQty "
                    Sql &= " from Tran_Stock_Ledger with (nolock)"
                    Sql &= " inner join (Select BatchDtl_Code, BatchDtl_Batch_Code from Mast_Item_Batch_Dtl with (nolock)) BatchDtl on BatchDtl_Code = StkLed_BatchDtl_Code"
                    ' With a split number, ledger rows come from every sales bill sharing that
                    ' split key, restricted to types 3 and 4. Without one, they come from this
                    ' transaction number and voucher code only.
                    If Split_Tran_No = 0 Then
                        Sql &= " where StkLed_Tran_No = " & Val(Tran_No) & " and StkLed_Tran_Type = " & Val(Prop_Voucher_Code)
                    Else
                        Sql &= " where StkLed_Tran_No in (Select Bill_No from Tran_Sales_Head with (nolock) where Bill_Split_Bno_Pk = " & Val(Split_Tran_No) & ") and StkLed_Tran_Type in (3,4)"
                    End If
                    Sql &= " group by BatchDtl_Batch_Code"
                    Sql &= " ) edit on BatchDtl_Batch_Code = BatchCode"
                End If
                Sql &= " where Batch_Cur_Stock < (Qty + isnull(BilledQty,0)) and (Qty + isnull(BilledQty,0)) > 0"

                ' The previous result table is dropped first so Fill_DataSet loads fresh rows
                ' under the same name.
                Con.Remove_DataTable("Stock_Update_Batch_Summary")
                Con.Fill_DataSet(Sql, "Stock_Update_Batch_Summary")

                Dv = New DataView(Con_DataSet.Tables("Stock_Update_Batch_Summary"), "", "", DataViewRowState.CurrentRows)
                If Dv.Count > 0 Then
                    E = "<SIZE=10>Stock not available for the following list"
                    E += ", <B>Total Count is <COLOR=Red>" & Dv.Count & "</B></COLOR>"
                    E += vbLf & vbLf

                    For i As Integer = 0 To Dv.Count - 1
                        ' Sno is the grid row index from the union query, so it addresses the grid
                        ' row directly.
                        Bp_Item.Rows(CInt(Dv(i)("Sno").ToString)).DefaultCellStyle.ForeColor = Color.Red
                        ' Up to seven entries get a line break: six are listed with quantity and
                        ' stock, and the seventh shows "...". Example: nine failing batches show
                        ' six lines plus "...", while the header still counts 9.
                        If E <> "" And i <= 6 Then E = E & vbLf
                        If i < 6 Then
                            E += Dv(i)("ProductName").ToString & " : Qty <B>" & Dv(i)("Qty").ToString & "</B>   Stock <B>" & Dv(i)("Batch_Cur_Stock").ToString & "</B>"
                        ElseIf i = 6 Then
                            E += "<B>...</B>"
                        End If
                    Next
                    E &= "</SIZE>"
                    If E <> "" Then Bp_Item.CurrentCell = Bp_Item("UD_Id", CInt(Dv(0)("Sno").ToString))
                    Return E
                End If
            End If


AfterOnline_Validation:
            Con.Remove_DataTable("Stock_Update_Parent_Child_Batch_Detail")
            If Item_Union_Qry <> "" Then
                ' Each case item is joined to its master record and to a type-5 parent through
                ' Item_Bulk_Code. Parent_Qty is child weight divided by parent weight, with a
                ' missing parent weight treated as 1. Only rows that find a parent are kept, and
                ' the table is left in Con_DataSet for callers.
                Parent_Child_Qry = "Select Child_Item_Code, isnull(Parent_Item_Code, 0) as Parent_Item_Code, (Child_Item_Weight / cast(isnull(Parent_Item_Weight, 1) as money)) as Parent_Qty from (" & Item_Union_Qry & ") BillProc"
                Parent_Child_Qry &= " inner join ("
                Parent_Child_Qry &= " Select Item_Code as Child_Item_Code, Item_Weight as Child_Item_Weight, Item_Bulk_Code as Child_Item_Bulk_Code"
                Parent_Child_Qry &= " from Mast_Item with (nolock)"
                Parent_Child_Qry &= " where (" & Item_Where & ")"
                Parent_Child_Qry &= " ) CI on Child_Item_Code = Proc_Item_Code"
                Parent_Child_Qry &= " left outer join ("
                Parent_Child_Qry &= " Select Item_Code as Parent_Item_Code, Item_Name, Item_Allow_Neg, Item_Weight as Parent_Item_Weight"
                Parent_Child_Qry &= " from Mast_Item with (nolock)"
                Parent_Child_Qry &= " where Item_Type = 5"
                Parent_Child_Qry &= " ) PI on Parent_Item_Code = isnull(Child_Item_Bulk_Code, 0)"
                Parent_Child_Qry &= " where isnull(Parent_Item_Code, 0) <> 0"
                Con.Remove_DataTable("Stock_Update_Parent_Child_Batch_Detail")
                Con.Fill_DataSet(Parent_Child_Qry, "Stock_Update_Parent_Child_Batch_Detail")

                ' The case query is rewritten to express quantities in parent units, grouped per
                ' parent. For example, 8 units of a 250-weight child under a 1000-weight parent
                ' gives Qty 2. A child with no parent keeps its own code with Parent_Item_Code 0,
                ' and Item_Allow_Neg defaults to 1.
                Item_Union_Qry = "Select isnull(Parent_Item_Code, Child_Item_Code) as Proc_Item_Code, isnull(Parent_Item_Code, 0) as Parent_Item_Code, isnull(Item_Allow_Neg, 1) as Item_Allow_Neg, sum((Proc_qty * Child_Item_Weight) / cast(isnull(Parent_Item_Weight, 1) as money)) as Qty, isnull(Item_Name, ProductName) as ProductName, MIN(sno) sno from (" & Item_Union_Qry & ") BillProc"
                Item_Union_Qry &= " inner join ("
                Item_Union_Qry &= " Select Item_Code as Child_Item_Code, Item_Weight as Child_Item_Weight, Item_Bulk_Code as Child_Item_Bulk_Code"
                Item_Union_Qry &= " from Mast_Item with (nolock)"
                Item_Union_Qry &= " where (" & Item_Where & ")"
                Item_Union_Qry &= " ) CI on Child_Item_Code = Proc_Item_Code"
                Item_Union_Qry &= " left outer join ("
                Item_Union_Qry &= " Select Item_Code as Parent_Item_Code, Item_Name, Item_Allow_Neg, Item_Weight as Parent_Item_Weight"
                Item_Union_Qry &= " from Mast_Item with (nolock)"
                Item_Union_Qry &= " ) PI on Parent_Item_Code = isnull(Child_Item_Bulk_Code, 0)"
                Item_Union_Qry &= " group by isnull(Parent_Item_Code, Child_Item_Code), isnull(Parent_Item_Code, 0), isnull(Item_Name, ProductName), isnull(Item_Allow_Neg, 1)"
            End If

            ' Offline, processing ends here, after the parent/child table has been loaded.
            If ChkOffline() = True Then
                GoTo AfterOffline_Validation
            End If

            If Item_Where <> "" Then
                ' Item-level stock is the sum of current stock over all of the item's batches. A
                ' left join is used so items with no batch still appear, with null stock.
                Sql = "Select Sno, ProductName, Proc_Item_Code, Parent_Item_Code, Item_Allow_Neg, Qty + isnull(BilledQty,0) as Qty, Batch_Cur_Stock from (" & Item_Union_Qry & ") prod"
                Sql &= " left outer join ("
                Sql &= " Select Batch_Item_Code, sum(Batch_Cur_Stock) as Batch_Cur_Stock"
                Sql &= " from Mast_Item_Batch with (nolock)"
                Sql &= " group by Batch_Item_Code"
                Sql &= " ) batch on Batch_Item_Code = Proc_Item_Code"
                If ActionType.ToUpper() = "" Then
                    Sql &= " left outer join ("
                    Sql &= " Select -1 as BatchDtl_Item_Code, 0 as BilledQty "
                    Sql &= " ) edit on BatchDtl_Item_Code = Proc_Item_Code"
                Else
                    Sql &= " left outer join ("
                    Sql &= " Select BatchDtl_Item_Code, Sum(StkLed_Qty) as BilledQty "
                    Sql &= " from Tran_Stock_Ledger with (nolock)"
                    Sql &= " inner join (Select BatchDtl_Code, BatchDtl_Item_Code from Mast_Item_Batch_Dtl with (nolock)) BatchDtl on BatchDtl_Code = StkLed_BatchDtl_Code"
                    If Split_Tran_No = 0 Then
                        Sql &= " where StkLed_Tran_No = " & Val(Tran_No) & " and StkLed_Tran_Type = " & Val(Prop_Voucher_Code)
                    Else
                        Sql &= " where StkLed_Tran_No in (Select Bill_No from Tran_Sales_Head with (nolock) where Bill_Split_Bno_Pk = " & Val(Split_Tran_No) & ") and StkLed_Tran_Type in (3,4)"
                    End If
                    Sql &= " group by BatchDtl_Item_Code"
                    Sql &= " ) edit on BatchDtl_Item_Code = Proc_Item_Code"
                End If

                ' Rows are returned when negative stock is not allowed and stock is short, or when
                ' no parent was mapped. The two cases are separated by the views below.
                Sql &= " where (Item_Allow_Neg = 0 and Batch_Cur_Stock < (Qty + isnull(BilledQty,0)) and (Qty + isnull(BilledQty,0)) > 0) or Parent_Item_Code = 0"

                Con.Remove_DataTable("Stock_Update_Batch_Summary")
                Con.Fill_DataSet(Sql, "Stock_Update_Batch_Summary")

                ' Unmapped parents are reported first, by name only, and return before any
                ' shortage is reported.
                Dv = New DataView(Con_DataSet.Tables("Stock_Update_Batch_Summary"), "Parent_Item_Code = 0", "", DataViewRowState.CurrentRows)
                If Dv.Count > 0 Then
                    E = "<SIZE=10>Parent Item not mapped for the following list"
                    E += ", <B>Total Count is <COLOR=Red>" & Dv.Count & "</B></COLOR>"
                    E += vbLf & vbLf

                    For i As Integer = 0 To Dv.Count - 1
                        Bp_Item.Rows(CInt(Dv(i)("Sno").ToString)).DefaultCellStyle.ForeColor = Color.Red
                        If E <> "" And i <= 6 Then E = E & vbLf
                        If i < 6 Then
                            E += Dv(i)("ProductName").ToString
                        ElseIf i = 6 Then
                            E += "<B>...</B>"
                        End If
                    Next
                    E &= "</SIZE>"
                    If E <> "" Then Bp_Item.CurrentCell = Bp_Item("UD_Id", CInt(Dv(0)("Sno").ToString))
                    Return E
                End If

                ' Parent items short of stock are reported the same way as batches, with quantity
                ' and stock shown.
                Dv = New DataView(Con_DataSet.Tables("Stock_Update_Batch_Summary"), "Parent_Item_Code <> 0", "", DataViewRowState.CurrentRows)
                If Dv.Count > 0 Then
                    E = "<SIZE=10>Stock not available for the following list"
                    E += ", <B>Total Count is <COLOR=Red>" & Dv.Count & "</B></COLOR>"
                    E += vbLf & vbLf

                    For i As Integer = 0 To Dv.Count - 1
                        Bp_Item.Rows(CInt(Dv(i)("Sno").ToString)).DefaultCellStyle.ForeColor = Color.Red
                        If E <> "" And i <= 6 Then E = E & vbLf
                        If i < 6 Then
                            E += Dv(i)("ProductName").ToString & " : Qty <B>" & Dv(i)("Qty").ToString & "</B>   Stock <B>" & Dv(i)("Batch_Cur_Stock").ToString & "</B>"
                        ElseIf i = 6 Then
                            E += "<B>...</B>"
                        End If
                        If Batch_Sum_Qry = "" Then Batch_Sum_Qry = "1=-1"
                        If Batch_Sum_Qry <> String.Empty Then Batch_Sum_Qry += " or "
                        ' Every short parent item is also appended to Batch_Sum_Qry, not just the
                        ' six that are listed in the message.
                        Batch_Sum_Qry += "BatchDtl_Item_Code = " & Val(Dv(i)("Proc_Item_Code") & "")
                    Next
                    E &= "</SIZE>"
                    If E <> "" Then Bp_Item.CurrentCell = Bp_Item("UD_Id", CInt(Dv(0)("Sno").ToString))
                    Return E
                End If
            End If

AfterOffline_Validation:
        Catch ex As Exception
            ' The exception text is returned as the message, so the caller receives a non-empty
            ' string just as for a stock failure.
            Return "Title : Check_Stock_Exist" & vbLf & "Error : " & ex.Message
        End Try
        ' Reaching here means no check failed, or the run was offline, so E is still the empty
        ' string.
        Return E
    End Function


    ''' <summary>
    ''' Validates the batch at index RowCount of Batch_Dv for the grid's current row. It returns
    ''' False, after a message, clearing the row and moving to its UD_Id cell, when the batch has
    ''' already expired. Stock-transfer-in transactions always pass. Expiry is enforced only when
    ''' the row's Pkd_Conf or Exp_Conf is "M" or "D".
    ''' </summary>
    Function Check_Expiry_Date(ByVal Bp_Item As Bp_dataGridView, ByVal Batch_Dv As DataView, ByVal RowCount As Integer, ByVal Prop_Tran_Type As ClsTransaction.Transaction) As Boolean
        Try
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockTransferIn Then
                Return True
            End If
            With Bp_Item
                If (.Item("Pkd_Conf", .CurrentRow.Index).Value = "M" Or .Item("Pkd_Conf", .CurrentRow.Index).Value = "D" Or .Item("Exp_Conf", .CurrentRow.Index).Value = "M" Or .Item("Exp_Conf", .CurrentRow.Index).Value = "D") Then
                    ' An expiry year of 1900 is treated as no expiry date. Other dates are
                    ' compared with GetSqlDate().
                    If Year(Batch_Dv(RowCount)("Batch_Exp_Dt")) <> 1900 And Batch_Dv(RowCount)("Batch_Exp_Dt") < GetSqlDate() Then
                        Bp_Confirm("Expired [" & Format(Batch_Dv(RowCount)("Batch_Exp_Dt"), "dd/MM/yyyy") & "] Stock cannot be selected", "Expired", MessageBoxIcon.Error)
                        .Clear_Rows(.CurrentRow.Index)
                        .CurrentCell = .Item("UD_Id", .CurrentRow.Index)
                        Return False
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg("ModTransaction", "Check_Expiry_Date", ex)
            ' Any exception is shown and counts as a failed check.
            Return False
        End Try
        Return True
    End Function

    Public Sub Check_Expiry_product_Found()
        Try
            ' Runs only when expiry checking is configured as 1. It counts batches with stock
            ' whose expiry falls on or before now plus Cfg_Expiry_Days, excluding the 1900-01-01
            ' no-date value.
            If Val(Cfg_Expiry_Checking) = 1 Then
                Sql = "Select COUNT(*) From Mast_Item_Batch Where batch_exp_dt<=getdate()+" & Val(Cfg_Expiry_Days) & " and Batch_cur_Stock>0and Batch_Exp_dt<>'1900/01/01'"
                Dim ExpiryStock As Integer = Con.GetValue(Sql)
                ' One matching batch is enough to show the alert. Nothing is returned to the
                ' caller.
                If ExpiryStock >= 1 Then
                    Bp_Confirm("<B>Expiry Stocks Found Please Go to" & vbLf & vbLf & "<COLOR=RED>Inventory=> Report => Stock Report </COLOR></B>", "Expiry Stock Alert", MessageBoxIcon.Information)
                End If
            End If

        Catch ex As Exception
            ShowErrorMsg("ModTransaction", "Check_Expiry_product_Found", ex)
        End Try

    End Sub

    Public Sub Check_N_Backup_Offline_Table()
        Dim XmlFileName As String = Offline_XML_Path
        ' Offline_XML_Path is treated as the folder to copy. Its parent directory hosts the backup
        ' folder, named with a timestamp to the second.
        Dim DirPath As String = IO.Path.GetDirectoryName(XmlFileName)
        Dim TransBackFolder As String = DirPath & IO.Path.DirectorySeparatorChar & "Trans_Offline_2_Online_" & Format(Now, "yyyyMMdd_hhmmss")
        If IO.Directory.Exists(TransBackFolder) = False Then
            IO.Directory.CreateDirectory(TransBackFolder)
        End If

        ' Copies every file in the offline folder, not just one table's XML.
        FileIO.FileSystem.CopyDirectory(XmlFileName, TransBackFolder)

    End Sub

    Public Sub Check_N_Delete_Offline_Table(ByVal Dt As DataTable, ByVal XmlFileName As String)
        ' The table's rows are cleared before writing, so the XML file keeps only the schema and
        ' no data.
        Dt.Clear()
        Dt.WriteXmlSchema(Offline_XML_Path & IO.Path.DirectorySeparatorChar & XmlFileName & ".XML", True)
        ' This write replaces the file created by WriteXmlSchema, so the final file is the empty
        ' table with its schema inline.
        Dt.WriteXml(Offline_XML_Path & IO.Path.DirectorySeparatorChar & XmlFileName & ".XML", XmlWriteMode.WriteSchema, False)

        ' Any table already registered under this name is removed first so Add_DataTable does not
        ' collide with it.
        If Con_DataSet.Tables.Contains(XmlFileName) Then
            Con_DataSet.Tables.Remove(XmlFileName)
        End If
        Con.Add_DataTable(Dt)
    End Sub




End Module
