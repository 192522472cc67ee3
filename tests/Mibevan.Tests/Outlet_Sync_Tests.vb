' Drives the outlet sync dialog and three branch screens through their real forms, then reads back
' what they wrote to the database. Each test seeds rows under fixed codes, deletes any leftovers
' first and deletes them again in Finally, so a failed run does not disturb the next one. Run_Sync
' is the core. A timer polls Application.OpenForms, runs the test's action inside the modal sync
' dialog, and closes the message boxes it finds while collecting their texts. Value and Rows read
' results from the database and the grids. The constructor writes Register.ini, and Dispose
' deletes it, only when no such file existed beforehand.
Imports Xunit
Imports Mibevan

''' <summary>
''' FrmOutletSync as FrmMain opens it (a dialog) against the SQL Server stand-in, whose HQ (Info_Outlet's
''' Outlet_Hq_Sql_IP, with the sa password of Register.ini) is the same server and database: upload data (8015)
''' of a transfer out saved on 8004's screen, master download (8007), price update (8020), an unreachable HQ;
''' and the branch screens beside them: indent request (8016), outlet reorder (8019), transport register (8021).
''' </summary>
Public Class Outlet_Sync_Tests
    Implements IDisposable

    Private Const Item As Long = 987731, Branch As Long = 98773
    ''' <summary>
    ''' Register.ini is looked for beside the assembly that holds Cls_RegisterIni.
    ''' </summary>
    Private ReadOnly Ini As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ZendeNo.Cls_RegisterIni).Assembly.Location), "Register.ini")
    ''' <summary>
    ''' This is evaluated as each instance is built, before the constructor body writes the file. So
    ''' it is True only for the instance that creates the file, and only that instance deletes it in
    ''' Dispose.
    ''' </summary>
    Private ReadOnly Own_Ini As Boolean = Not IO.File.Exists(Ini)

    ''' <summary>The registration of this installation (Register.ini), where a test before left none.</summary>
    Public Sub New()
        Back_Office.Main_Form()
        If Own_Ini Then
            Dim Config As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "SqlServerStandIn", "SqlServerStandIn.exe.config")
            ' If takes SQLSERVER_SA_PASSWORD when it is set. Otherwise it reads the value of the
            ' "add" element whose key is Sa_Password in the helper config one folder above the
            ' test binaries. First throws if that config has no such entry.
            Call New ZendeNo.Cls_RegisterIni With {.Get_Installation_Type = "Server", .Get_Till_Name = "Serve", .Get_Server_DataSource = Server_DataSource,
                .Get_Server_Password = If(Environment.GetEnvironmentVariable("SQLSERVER_SA_PASSWORD"), XDocument.Load(Config).Descendants("add").First(Function(E) E.@key = "Sa_Password").@value)}.Write()
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' An ini that was there before the test is left in place.
        If Own_Ini Then IO.File.Delete(Ini)
    End Sub

    Private Shared Function Value(ByVal Sql As String, ByVal ParamArray Values() As Object) As Object
        ' Returns the raw value, which can be Nothing or DBNull. Callers therefore append & "" or
        ' convert it before comparing.
        Return Con.GetValue_Params(Sql, Values)
    End Function

    ''' <summary>Opens menu Menu_Id; once its sync dialog is up, Act runs in it and it is closed. The messages shown are returned.</summary>
    Private Shared Function Run_Sync(ByVal Menu_Id As Integer, ByVal Act As Action(Of FrmOutletSync)) As List(Of String)
        ' Seen collects the text of every dialog closed. Done makes sure Act is posted only once
        ' per call.
        Dim Seen As New List(Of String), Done As Boolean
        ' This is a Windows Forms timer. Its ticks are dispatched by the modal loop of the dialog
        ' that Call_Menu opens, so the handler runs while Call_Menu is still blocked.
        Using Driver As New Timer With {.Interval = 200}
            ' Part reads a private instance field of Bp_Message_Box by name. It returns Object, so
            ' Modal, Text and Close are late-bound calls.
            Dim Part = Function(Box As Object, Name As String) GetType(Relax_MsgBox.Bp_Message_Box).GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box)
            AddHandler Driver.Tick, Sub()
                                        ' ToList takes a copy because forms are closed while the
                                        ' loop runs, which would otherwise change the collection
                                        ' being enumerated.
                                        For Each Dlg In Application.OpenForms.Cast(Of Form).ToList
                                            Dim Sync As FrmOutletSync = TryCast(Dlg, FrmOutletSync)
                                            ' Only a message box whose inner form is shown modally
                                            ' is handled. Its text is taken from the Rtb field
                                            ' before it is closed.
                                            If TypeOf Dlg Is Relax_MsgBox.Bp_Message_Box AndAlso Part(Dlg, "MsgBox_Form").Modal Then
                                                Seen.Add(Part(Dlg, "Rtb").Text)
                                                Part(Dlg, "MsgBox_Form").Close()
                                            ElseIf Sync IsNot Nothing AndAlso Sync.Modal AndAlso Not Done Then
                                                ' Done is set before posting. Later ticks that
                                                ' arrive while Act is still queued therefore do not
                                                ' post it a second time.
                                                Done = True
                                                ' BeginInvoke queues Act to run after the Tick
                                                ' handler returns. Message boxes that Act raises are
                                                ' then handled by later ticks.
                                                Sync.BeginInvoke(Sub()
                                                                     Try
                                                                         Act(Sync)
                                                                     Catch ex As Exception
                                                                         ' An exception is recorded rather than rethrown, so
                                                                         ' the test's assertion on Seen reports it.
                                                                         Seen.Add("Act: " & ex.Message)
                                                                     Finally
                                                                         ' Closing in Finally ends the dialog even when Act
                                                                         ' fails, which lets Call_Menu return.
                                                                         Sync.Close()
                                                                     End Try
                                                                 End Sub)
                                            ElseIf Sync Is Nothing And Dlg.Modal And Not Dlg.GetType() Is GetType(Form) Then
                                                ' The message is the title plus the private
                                                ' msgbox_text field. When the type has no such
                                                ' field, ?. yields Nothing and only the title is
                                                ' logged.
                                                Seen.Add(Dlg.Text & ": " & Dlg.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(Dlg))
                                                Dlg.BeginInvoke(New Action(AddressOf Dlg.Close))
                                            End If
                                        Next
                                    End Sub
            Driver.Start()
            ' Blocks until the sync dialog closes. Leaving Using then disposes the timer, so no
            ' tick outlives the call.
            Back_Office.Main_Form().Call_Menu(Menu_Id)
        End Using
        ' An empty list means no message box or other modal form appeared.
        Return Seen
    End Function

    ''' <summary>The cells Columns of each row of Dgv, "a:b" a row.</summary>
    Private Shared Function Rows(ByVal Dgv As DataGridView, ByVal ParamArray Columns() As String) As List(Of String)
        ' & "" turns Nothing into "". With the columns Tran_No, Notify_Type and Outlet_Code, a row
        ' reads like "123:STO:98773".
        Return Enumerable.Range(0, Dgv.RowCount).Select(Function(R) String.Join(":", Columns.Select(Function(C) Dgv.Item(C, R).Value & ""))).ToList
    End Function

    Private Shared Sub Remove_Rows()
        ' The subquery finds transfer numbers through their detail rows. That is why the
        ' notification and head deletes must run before the detail delete; otherwise they would
        ' find nothing.
        Dim Sto As String = "(Select Sto_No from Tran_Sto_Dtl where Sto_Item_Code = @P0)"
        For Each Sql As String In {"Delete from Notify_Transaction where Notify_Tran_Type = 'STO' and Notify_Tran_No in " & Sto, "Delete from Tran_STO_Head where Sto_No in " & Sto,
                                   "Delete from Tran_Sto_Dtl where Sto_Item_Code = @P0", "Delete from Mast_Item_Batch_Dtl where BatchDtl_Item_Code = @P0",
                                   "Delete from Mast_Item_Batch where Batch_Item_Code = @P0", "Delete from Mast_Item where Item_Code = @P0", "Delete from Mast_Branch where Branch_Code = @P1"}
            ' Each statement gets both parameters, whichever one it uses.
            Con.Execute_Params(Sql, Item, Branch)
        Next
    End Sub

    ''' <summary>An item sold at its batch's prices with 10 in stock and the branch it goes to.</summary>
    Private Shared Sub Add_Masters()
        ' Clears rows left by an earlier failed run, so the inserts do not clash on the fixed
        ' codes.
        Remove_Rows()
        ' Item prices: net cost 20, selling 25, MRP 28. The Item_Id T987731 is what the transfer
        ' screen's item list is searched by.
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Net_Cost, Item_Selling, Item_Mrp, Item_Selling_Type, Ts) values (@P0, 'T987731', 'Test sync 987731', 1, 1, 20, 25, 28, 1, getdate())", Item)
        ' The batch has stock 10 and wholesale prices 24, 23 and 22. Its selling price of 25 is
        ' the one the price update test checks is unchanged.
        Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Mrp, Batch_Selling, Batch_Cur_Stock, Batch_Book_Type, Batch_Comp, Batch_Loca, Batch_Status, Batch_Ws_Price1, Batch_Ws_Price2, Batch_Ws_Price3) values (@P0, @P0, 28, 25, 10, 1, 1, 1, 1, 24, 23, 22)", Item)
        Con.Execute_Params("Insert into Mast_Item_Batch_Dtl (BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code, BatchDtl_Recd_Qty, BatchDtl_Cur_Stock, BatchDtl_Pur_Taxable) values (@P0, @P0, @P0, 10, 10, 20)", Item)
        Con.Execute_Params("Insert into Mast_Branch (Branch_Code, Branch_Name, Branch_Address_1, Branch_City, Branch_Status, Branch_Type) values (@P0, 'Test branch 98773', 'Harbour road', 'Kochi', 1, 'O')", Branch)
    End Sub

    <Fact>
    Public Sub Upload_Data_Readies_A_Transfer_Out_Ticked_To_Be_Sent()
        Add_Masters()
        Try
            Using Closer As New Modal_Closer
                ' DoEvents lets the screen finish loading before keys are typed into it.
                Dim Frm As FrmStockTransfer = CType(Back_Office.Open_Menu(8004), FrmStockTransfer)
                Application.DoEvents()
                Back_Office.Type_Key(Frm.TxtBranchName, "Test branch")
                Back_Office.Type_Key(Frm.Lov_Branch.TxtSearch, "Test branch 98773")
                ' Enter on the UD_Id cell of the first line opens the item list, which is then
                ' searched by Item_Id.
                Frm.Bp_Item.CurrentCell = Frm.Bp_Item.Item("UD_Id", 0)
                Back_Office.Type_Key(Frm.Bp_Item, Nothing)
                Back_Office.Type_Key(Frm.Lov_Item.TxtSearch, "T987731")
                Frm.Bp_Item.Item("Qty", 0).Value = 3
                ' Printing is switched off so that saving only writes the transfer.
                Frm.ChkPrint.Checked = False
                ' F2 saves the transfer. The Notify_Transaction row that the upload screen lists
                ' comes from this save.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Frm.Dispose()
            End Using
            ' max takes the newest transfer of the test item. & "" gives "" when there is none.
            Dim Sto_No As String = Value("Select max(Sto_No) from Tran_Sto_Dtl where Sto_Item_Code = @P0", Item) & ""
            Dim Listed, Pending, After As New List(Of String)
            Dim Seen = Run_Sync(8015, Sub(Sync)
                                          Listed = Rows(Sync.Dgv_Head, "Tran_Type", "Tran_Desc")
                                          Pending = Rows(Sync.Dgv_Status, "Tran_No", "Notify_Type", "Outlet_Code")
                                          ' If the transfer is not listed, IndexOf returns -1 and
                                          ' Item throws. Run_Sync records that as "Act: …", and
                                          ' the Seen.Count assertion fails with it.
                                          Sync.Dgv_Status.Item("Send", Pending.IndexOf(Sto_No & ":STO:" & Branch)).Value = True
                                          Sync.Btn_Sync.PerformClick()
                                          ' Moving to the second head row, asserted below to be
                                          ' STO Ready to Sync, makes the status grid list that
                                          ' state before it is read again.
                                          Sync.Dgv_Head.CurrentCell = Sync.Dgv_Head.Item("Tran_Desc", 1)
                                          After = Rows(Sync.Dgv_Status, "Tran_No", "Notify_Type", "Outlet_Code")
                                      End Sub)
            ' The message lists every text seen, so a failure shows which dialog appeared.
            Assert.True(Seen.Count = 0, String.Join("|", Seen))
            ' Only the first two head rows are checked.
            Assert.Equal({"STO:Pending for upload", "STO:Ready to Sync"}, Listed.Take(2))
            Assert.Contains(Sto_No & ":STO:" & Branch, Pending)
            ' Sent again: the transfer waits for the HQ's pull (015) as ready to sync, and the screen lists it so.
            Assert.Equal(0, CInt(Value("Select Notify_Action_Taken from Notify_Transaction where Notify_Tran_Type = 'STO' and Notify_Tran_No = @P0 and Notify_Outlet_Code = @P1", CLng(Sto_No), Branch)))
            Assert.Contains(Sto_No & ":STO:" & Branch, After)
        Finally
            Remove_Rows()
        End Try
    End Sub

    <Fact>
    Public Sub Master_Download_Takes_The_Hq_Items_And_An_Unreachable_Hq_Is_Told()
        Add_Masters()
        ' A table of the same name left by a failed run is dropped first. The counters are copied
        ' because the download can move Ref_Number, and Finally writes them back.
        Con.Remove_DataTable("Sync_Test_Counters", False)
        Con.Fill_DataSet("Select Ref_Type, Ref_Number from Ref_Number", "Sync_Test_Counters")
        Dim Counters As DataTable = Con_DataSet.Tables("Sync_Test_Counters")
        ' Kept so that Finally can point the outlet back at its HQ.
        Dim Hq_Ip As String = Value("Select Outlet_Hq_Sql_IP from Info_Outlet where Outlet_Status = 1") & ""
        Try
            Dim Status As New List(Of String)
            Dim Seen = Run_Sync(8007, Sub(Sync)
                                          Sync.Btn_Sync.PerformClick()
                                          Status = Rows(Sync.Dgv_Status, "Disp_Name", "Status")
                                      End Sub)
            ' (The licence object, which the start gives its connection, may say that it has none.)
            Assert.DoesNotContain(Seen, Function(T) T.Contains("Outlet_Sync_Master"))
            Assert.Contains("Item Master:Success", Status)
            ' The sync point moves to the newest HQ item (the test's), whose row the outlet holds.
            Assert.Equal(CDate(Value("Select max(Ts) from Mast_Item")), CDate(Value("Select Sync_Table_Ts from Sync_Master where Sync_Table_Name = 'Mast_Item' and Sync_is_Hq = 0")), TimeSpan.FromSeconds(1))
            Assert.Equal("Test sync 987731", Value("Select Item_Name from Mast_Item where Item_Code = @P0", Item))
            ' After the download, the Item Master counter stands at the highest item code.
            Assert.Equal(CLng(Value("Select max(Item_Code) from Mast_Item")), CLng(Value("Select Ref_Number from Ref_Number where Ref_Type = 'Item Master'")))
            ' An HQ the outlet can't reach: the error is shown and the sync point stays.
            Con.Execute("Update Sync_Master set Sync_Table_Ts = '1900-01-01' where Sync_Table_Name = 'Mast_Item' and Sync_is_Hq = 0")
            Con.Execute_Params("Update Info_Outlet set Outlet_Hq_Sql_IP = @P0 where Outlet_Status = 1", "127.0.0.1,1")
            Seen = Run_Sync(8007, Sub(Sync) Sync.Btn_Sync.PerformClick())
            Assert.Contains(Seen, Function(T) T.Contains("Outlet_Sync_Master"))
            ' The failed download leaves the sync point at the 1900 value set just before.
            Assert.Equal(1900, CDate(Value("Select Sync_Table_Ts from Sync_Master where Sync_Table_Name = 'Mast_Item' and Sync_is_Hq = 0")).Year)
        Finally
            ' Restores the HQ address first, then the sync point and the counters, so later tests
            ' start from the same state.
            Con.Execute_Params("Update Info_Outlet set Outlet_Hq_Sql_IP = @P0 where Outlet_Status = 1", Hq_Ip)
            Con.Execute("Update Sync_Master set Sync_Table_Ts = '1900-01-01' where Sync_Table_Name = 'Mast_Item' and Sync_is_Hq = 0")
            For Each Row As DataRow In Counters.Rows
                Con.Execute_Params("Update Ref_Number set Ref_Number = @P0 where Ref_Type = @P1", Row("Ref_Number"), Row("Ref_Type"))
            Next
            Con.Remove_DataTable("Sync_Test_Counters", False)
            Remove_Rows()
        End Try
    End Sub

    <Fact>
    Public Sub Price_Update_Lists_No_Item_Whose_Hq_Prices_The_Outlet_Has()
        Add_Masters()
        Try
            Dim Listed As New List(Of String)
            Dim Seen = Run_Sync(8020, Sub(Sync)
                                          ' Read before Sync is clicked, so it holds the items the
                                          ' screen offered to update.
                                          Listed = Rows(Sync.Dgv_Status, "Item_Code", "New_Selling")
                                          Sync.Btn_Sync.PerformClick()
                                      End Sub)
            ' HQ's newest batch prices (the same server and database here) are the outlet's: nothing to update.
            Assert.DoesNotContain(Seen, Function(T) T.Contains("Fill_Sync_SellingData") Or T.Contains("Selling Update"))
            Assert.DoesNotContain(Listed, Function(T) T.StartsWith(Item & ":"))
            ' 25 is the Batch_Selling that Add_Masters inserted.
            Assert.Equal(25.0, CDbl(Value("Select Batch_Selling from Mast_Item_Batch where Batch_Code = @P0", Item)))
        Finally
            Remove_Rows()
        End Try
    End Sub

    <Fact>
    Public Sub Indent_Request_Asks_The_Branches_Quantities_And_Notifies_It()
        Const Outlet As Long = 98777, Indent_Item As Long = 987765
        ' In Remove, @P0 is Outlet and @P1 is Indent_Item.
        Dim Indent_No As String = "(Select IndReq_No from Tran_IndentReq_Dtl where IndReq_Item_Code = @P1)"
        Dim Remove = Sub()
                         For Each Sql As String In {"Delete from Notify_Transaction where Notify_Tran_Type = 'INDREQ' and Notify_Tran_No in " & Indent_No, "Delete from Tran_IndentReq_Head where IndReq_No in " & Indent_No,
                                                    "Delete from Tran_IndentReq_Dtl where IndReq_Item_Code = @P1", "Delete from Mast_Item where Item_Code = @P1", "Delete from Mast_Branch where Branch_Code = @P0"}
                             Con.Execute_Params(Sql, Outlet, Indent_Item)
                         Next
                     End Sub
        ' Clears leftovers so the inserts on the fixed codes succeed.
        Remove()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Net_Cost, Item_Mrp) values (@P0, 'C987765', 'Test indent 987765', 1, 1, 10, 16)", Indent_Item)
        Con.Execute_Params("Insert into Mast_Branch (Branch_Code, Branch_Id, Branch_Name, Branch_Status) values (@P0, 'B98777', 'Test branch 98777', 1)", Outlet)
        Dim Frm As Form = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Back_Office.Open_Menu(8016)
                Application.DoEvents()
                ' Reads a private field by name. A wrong name makes GetField return Nothing and
                ' the call throw.
                Dim Field = Function(Name As String) Frm.GetType().GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm)
                ' A request with no branch is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Distributor cannot be empty"))
                Frm.ActiveControl = CType(Field("Txt_DistName"), Control)
                Back_Office.Type_Key(Frm.ActiveControl, "Test branch 98777")
                ' Enter in the list's search box takes the row that the typed name brought up. The
                ' assertion that follows checks it reached the name box.
                Back_Office.Type_Key(CType(Field("Lov_Dist"), ZendeNo.Bp_Lov).TxtSearch, Nothing)
                Assert.Equal("Test branch 98777", CType(Field("Txt_DistName"), Control).Text)
                CType(Field("_Btn_Load"), Button).PerformClick()
                Dim Grid As DataGridView = Field("Dgv_Item")
                ' Single throws unless the loaded grid holds the item exactly once. Val lets the
                ' code be compared as a number.
                Grid.Rows.Cast(Of DataGridViewRow).Single(Function(R) Val(R.Cells("Item_Code").Value & "") = Indent_Item).Cells("Ord_Qty").Value = 7
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                ' Val of "" gives 0 when no request with quantity 7 was saved, and the assertion
                ' then fails.
                Dim No As Long = Val(Value("Select IndReq_No from Tran_IndentReq_Dtl where IndReq_Item_Code = @P0 and IndReq_Qty = 7", Indent_Item) & "")
                Assert.Equal({Outlet, Outlet}, {CLng(Value("Select IndReq_Branch_Code from Tran_IndentReq_Head where IndReq_No = @P0", No)),
                                                CLng(Value("Select Notify_Outlet_Code from Notify_Transaction where Notify_Tran_Type = 'INDREQ' and Notify_Tran_No = @P0", No))})
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove()
        End Try
    End Sub

    <Fact>
    Public Sub Transport_Register_Records_The_Vehicle_Of_A_Transfer_And_Edits_It()
        ' Outlet is used as both the branch code and the driver code. Sto is used as both the
        ' transfer number and its reference number.
        Const Outlet As Long = 98778, Sto As Long = 987767
        Dim Remove = Sub()
                         ' Transport detail rows go before the transfer head they refer to.
                         For Each Sql As String In {"Delete from Tran_Sto_Transport_Dtl where Trans_Sto_No = @P1", "Delete from Tran_STO_Head where Sto_No = @P1",
                                                    "Delete from Mast_Branch where Branch_Code = @P0", "Delete from Mast_Delivery_Boy where DelBoy_Code = @P0"}
                             Con.Execute_Params(Sql, Outlet, Sto)
                         Next
                     End Sub
        Remove()
        Con.Execute_Params("Insert into Mast_Delivery_Boy (DelBoy_Code, DelBoy_Id, DelBoy_Name, DelBoy_Status) values (@P0, 'DB98778', 'Test driver 98778', 1)", Outlet)
        Con.Execute_Params("Insert into Mast_Branch (Branch_Code, Branch_Id, Branch_Name, Branch_Status) values (@P0, 'B98778', 'Test branch 98778', 1)", Outlet)
        ' The transfer is inserted directly, with no transport row, so the screen's list of
        ' transfers not yet carried should include it.
        Con.Execute_Params("Insert into Tran_STO_Head (Sto_No, Sto_Branch_Code, Sto_Ref_No, Sto_Date, Sto_Net_Amt) values (@P1, @P0, @P1, getdate(), 140)", Outlet, Sto)
        Dim Frm As FrmDistItem = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(8021), FrmDistItem)
                Application.DoEvents()
                Dim Field = Function(Name As String) Frm.GetType().GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm)
                ' Saved with no vehicle number, the register is refused.
                Frm.FuncKey_1.PerformClick()
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Veichle No Can't be empty"))
                ' The driver is chosen by the text of the combo box.
                CType(Field("CmbDriver"), ComboBox).Text = "Test driver 98778"
                CType(Field("Txt_Veichle"), Control).Text = "KL-07-AB-1234"
                ' The transfers not yet carried: this one ticked (Insert) and taken (Enter), its boxes typed.
                CType(Field("ButSto"), Button).PerformClick()
                Dim Lov As ZendeNo.Bp_Lov = Field("Lov_Rows")
                Lov.TxtSearch.Text = CStr(Sto)
                ' Insert ticks the transfer in the list. The Enter that follows takes the ticked
                ' rows into the grid.
                Back_Office.Type_Key(Lov.TxtSearch, Nothing, Keys.Insert)
                Back_Office.Type_Key(Lov.TxtSearch, Nothing)
                Dim Grid As DataGridView = Field("Dgv_Item")
                Grid.Item("Box", 0).Value = 3
                Frm.FuncKey_1.PerformClick()
                ' The expected string is the vehicle, then the driver id 98778 (the DelBoy_Code
                ' inserted above), then the box count 3, which the varchar cast shows as 3.000.
                Assert.Equal("KL-07-AB-1234|98778|3.000", Con.GetValue_Params("Select Trans_Veichle_No + '|' + cast(Trans_Driver_Id as varchar) + '|' + cast(Trans_Box as varchar) from Tran_Sto_Transport_Dtl where Trans_Sto_No = @P0", Sto) & "")
                ' Edited (F4, the register picked by its number): 5 boxes.
                Dim Trans_No As String = Con.GetValue_Params("Select Trans_No from Tran_Sto_Transport_Dtl where Trans_Sto_No = @P0", Sto) & ""
                Frm.FuncKey_4.PerformClick()
                ' Typing the register number and pressing Enter loads that register for editing.
                Back_Office.Type_Key(CType(Field("Lov_Edit"), ZendeNo.Bp_Lov).TxtSearch, Trans_No)
                Grid.Item("Box", 0).Value = 5
                Frm.FuncKey_1.PerformClick()
                Assert.Equal(5.0, Val(Con.GetValue_Params("Select Trans_Box from Tran_Sto_Transport_Dtl where Trans_Sto_No = @P0 and Trans_No = @P1", Sto, Val(Trans_No)) & ""))
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove()
        End Try
    End Sub

    <Fact>
    Public Sub Transport_Register_Edit_Asks_To_Clear_A_Typed_Vehicle_First_And_Opens_No_List()
        ' No rows are seeded here, so only the form needs disposing.
        Dim Frm As FrmDistItem = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = CType(Back_Office.Open_Menu(8021), FrmDistItem)
                Application.DoEvents()
                Dim Field = Function(Name As String) Frm.GetType().GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm)
                ' With a vehicle typed, Edit (F4) asks to clear the screen, and the register list does not open over it.
                CType(Field("Txt_Veichle"), Control).Text = "KL-07-AB-1234"
                Frm.FuncKey_4.PerformClick()
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Please clear the Screen then Proceed"))
                ' The edit list staying hidden shows that F4 stopped at the message.
                Assert.False(CType(Field("Lov_Edit"), Control).Visible)
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Outlet_Reorder_Orders_For_The_Outlet_Picked()
        ' Code is used as the distributor, the outlet branch and the key of every cleanup delete.
        Const Code As Long = 98779, Order_Item As Long = 987769
        Dim Remove = Sub()
                         ' Order detail rows are found through their heads, so they are deleted
                         ' before the heads.
                         For Each Sql As String In {"Delete from Tran_PurcOrd_Dtl where PurOrd_No in (Select PurOrd_No from Tran_PurcOrd_Head where PurOrd_Dist_Code = @P0)", "Delete from Tran_PurcOrd_Head where PurOrd_Dist_Code = @P0",
                                                    "Delete from Tran_Purc_Ord_Outlet_Dtl where Purc_Outlet_Code = @P0", "Delete from Mast_Dist_Item_Dtl where DistItem_Dist_Code = @P0",
                                                    "Delete from Mast_Distributor where Dist_Code = @P0", "Delete from Mast_Branch where Branch_Code = @P0", "Delete from Mast_Item where Item_Code = @P1"}
                             Con.Execute_Params(Sql, Code, Order_Item)
                         Next
                     End Sub
        Remove()
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Type, Item_Net_Cost, Item_Mrp) values (@P0, 'C987769', 'Test outlet item 987769', 1, 1, 10, 16)", Order_Item)
        Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status, Dist_Area) values (@P0, 'D98779', 'Test dist 98779', 1, 1)", Code)
        ' Links the item to the distributor at cost 10 and MRP 16.
        Con.Execute_Params("Insert into Mast_Dist_Item_Dtl (DistItem_Dist_Code, DistItem_Item_Code, DistItem_Cost, DistItem_Mrp) values (@P0, @P1, 10, 16)", Code, Order_Item)
        Con.Execute_Params("Insert into Mast_Branch (Branch_Code, Branch_Id, Branch_Name, Branch_Status) values (@P0, 'B98779', 'Test branch 98779', 1)", Code)
        Dim Frm As Form = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Back_Office.Open_Menu(8019)
                Application.DoEvents()
                Dim Field = Function(Name As String) Frm.GetType().GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm)
                ' An order with no distributor is the mistake the screen checks.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Distributor cannot be empty"))
                ' SelectedValue picks the outlet by its branch code.
                CType(Field("Cmb_OutletName"), ComboBox).SelectedValue = Code
                Frm.ActiveControl = CType(Field("Txt_DistName"), Control)
                Back_Office.Type_Key(Frm.ActiveControl, "Test dist 98779")
                Back_Office.Type_Key(CType(Field("Lov_Dist"), ZendeNo.Bp_Lov).TxtSearch, Nothing)
                CType(Field("_Btn_Load"), Button).PerformClick()
                CType(Field("Dgv_Item"), DataGridView).Item("Ord_Qty", 0).Value = 6
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                ' The order is found by the distributor code. Val gives 0 when none was saved.
                Dim Order_No As Long = Val(Value("Select PurOrd_No from Tran_PurcOrd_Head where PurOrd_Dist_Code = @P0", Code) & "")
                ' Checks the ordered quantity of 6 and exactly one outlet detail row tying the
                ' order to the picked branch.
                Assert.Equal({6.0, 1.0}, {Val(Value("Select PurOrd_Qty from Tran_PurcOrd_Dtl where PurOrd_No = @P0 and PurOrd_Item_Code = @P1", Order_No, Order_Item) & ""),
                                          Val(Value("Select count(*) from Tran_Purc_Ord_Outlet_Dtl where Purc_Ord_No = @P0 and Purc_Outlet_Code = @P1", Order_No, Code) & "")})
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Remove()
        End Try
    End Sub
End Class
