' Drives the program's master, report, grid-edit, job card, loyalty, messaging, purge, posting and
' menu screens against the database through the shared connection Con. Each test seeds rows under
' fixed high keys (987654 to 987658), works the screen through its public methods or simulated
' keys, then checks the screen's grid or reads the database back. Seeded rows are deleted in a
' Finally, so a failed assertion still cleans up. Modal dialogs are closed by Modal_Closer or by a
' timer, so a test never waits on a dialog.
Imports Xunit
Imports Mibevan

' The tests of this project share the program's globals (Con, the login): one at a time
' (the linked Modal_Closer.vb sets that for the assembly).

''' <summary>
''' The screens FrmMain opened that were missing, against the SQL Server stand-in: each
''' master job saves a row typed into its screen, lists it, edits and deletes it; each report fills
''' from rows that exist; the dialogs do their one job. Rows a test adds are removed again.
''' </summary>
Public Class Missing_Screens_Tests

    ''' <summary>
    ''' Runs once, before the first test of the class, so FrmMain exists before any screen below is
    ''' created or opened from a menu.
    ''' </summary>
    Shared Sub New()
        Back_Office.Main_Form()
    End Sub

    ''' <summary>
    ''' Puts the mode into the property each screen reads: FrmArea takes it as Dist_Area,
    ''' FrmCustType as Cust_Type, and FrmLedger becomes a group master only for mode 1. Any other
    ''' name is created by reflection as "Mibevan." plus the name, with its default constructor, and
    ''' the mode is ignored. For example, ("FrmTax", 0) looks up Mibevan.FrmTax. A name with no such
    ''' type gives Nothing from GetType, and CreateInstance then throws.
    ''' </summary>
    Private Shared Function Master_Screen(ByVal Screen As String, ByVal Mode As Integer) As FrmMastBase
        Select Case Screen
            Case "FrmBrand" : Return New FrmBrand With {.Transaction_Type = Mode}
            Case "FrmVarMast" : Return New FrmVarMast With {.Transaction_Type = Mode}
            Case "FrmAgent" : Return New FrmAgent With {.Transaction_Type = Mode}
            Case "FrmSrv_Mast_Engineer" : Return New FrmSrv_Mast_Engineer With {.Transaction_Type = Mode}
            Case "FrmBank" : Return New FrmBank With {.Transaction_Type = Mode}
            Case "FrmArea" : Return New FrmArea With {.Dist_Area = Mode}
            Case "FrmCustType" : Return New FrmCustType With {.Cust_Type = Mode}
            Case "FrmLedger" : Return New FrmLedger With {.IsGroupMaster = (Mode = 1)}
            Case Else : Return CType(Activator.CreateInstance(GetType(FrmMastBase).Assembly.GetType("Mibevan." & Screen)), FrmMastBase)
        End Select
    End Function

    ''' <summary>
    ''' Each row gives a screen, its mode, and the column the typed value goes into; the same column
    ''' is read back from the screen's list.
    ''' </summary>
    <Theory>
    <InlineData("FrmMfr", 0, "Mfr_Name")>
    <InlineData("FrmBrand", 1, "Brand_Name")> <InlineData("FrmBrand", 88, "Uom_Name")> <InlineData("FrmBrand", 90, "Wallet_Name")>
    <InlineData("FrmTax", 0, "Tax_Name")> <InlineData("FrmFloor", 0, "Floor_Name")> <InlineData("FrmCrate", 0, "Crate_Name")>
    <InlineData("FrmPriceLevel", 0, "Pl_Name")> <InlineData("FrmCoupon", 0, "Coupon_Name")> <InlineData("FrmSalesMan", 0, "SalesMan_Name")>
    <InlineData("FrmUser", 0, "User_Name")> <InlineData("FrmUserRole", 0, "Role_Name")> <InlineData("FrmChitMast", 0, "Chit_Name")>
    <InlineData("FrmDistTarget", 0, "Target_Amount")> <InlineData("FrmItemPriceLevel", 0, "Pl_Value")>
    <InlineData("FrmArea", 1, "Area_Name")> <InlineData("FrmArea", 2, "Dist_Area_Name")>
    <InlineData("FrmCustType", 1, "Cust_Type_Name")> <InlineData("FrmCustType", 2, "Dist_Type_Name")>
    <InlineData("FrmVarMast", 44, "VarTypeDtl_Name")> <InlineData("FrmVarMast", 45, "VarTypeDtl_Name")> <InlineData("FrmVarMast", 46, "VarTypeDtl_Name")>
    <InlineData("FrmVarMast", 47, "VarTypeDtl_Name")> <InlineData("FrmVarMast", 101, "VarTypeDtl_Name")> <InlineData("FrmVarMast", 102, "VarTypeDtl_Name")>
    <InlineData("FrmAgent", 91, "Agent_Name")> <InlineData("FrmAgent", 92, "Transport_Name")> <InlineData("FrmAgent", 105, "Sl_Name")> <InlineData("FrmAgent", 122, "Gv_Name")>
    <InlineData("FrmSrv_Mast_Engineer", 81, "Eng_Name")> <InlineData("FrmSrv_Mast_Engineer", 82, "Eng_Name")> <InlineData("FrmSrv_Mast_Engineer", 83, "Eng_Name")>
    <InlineData("FrmBank", 0, "Bank_Name")> <InlineData("FrmBank", 86, "Description")>
    <InlineData("FrmLedger", 0, "Ledger_Name")> <InlineData("FrmLedger", 1, "Ledger_Name")>
    Public Sub Master_Saves_Lists_Edits_And_Deletes_A_Row(ByVal Screen As String, ByVal Mode As Integer, ByVal Column As String)
        Dim Frm As FrmMastBase = Master_Screen(Screen, Mode)
        ' Gives a number from 1000 to 1999, so Val can match it whether the column stores text or
        ' a number.
        Dim Value As String = CStr(1000 + Now.Millisecond)
        Try
            Frm.Show()
            Frm.Set_Value(Column, Value)
            Assert.True(Frm.UpdateData())
            Dim Dv As DataView = CType(Frm.DgvList.DataSource, DataView)
            ' Finds the new row by value, because its key is not known until the save; a leftover
            ' row with the same value makes Assert.Single fail.
            Dim Saved() As DataRowView = Dv.Cast(Of DataRowView).Where(Function(R) Val(R(Column) & "") = Val(Value)).ToArray
            Assert.Single(Saved)
            ' Takes the first column of the list as the row's key, both here and in the lookups
            ' below.
            Frm.Load_Row(CLng(Saved(0)(0)))
            ' Appending "1" keeps the value numeric, for example 1234 becomes 12341, so the Val
            ' comparison still works after the edit.
            Frm.Set_Value(Column, Value & "1")
            Assert.True(Frm.UpdateData())
            ' Looks the row up again by key in the refreshed list. Val returns a Double, whose
            ' ToString of a whole number like 12341 is "12341", matching the expected text.
            Assert.Equal(Value & "1", Val(CType(Frm.DgvList.DataSource, DataView).Table.Select(Saved(0).DataView.Table.Columns(0).ColumnName & " = " & Saved(0)(0))(0)(Column) & "").ToString)
            Assert.True(Frm.DeleteData())
            ' An empty Select on the key shows that the delete also removed the row from the list
            ' the screen shows.
            Assert.Empty(CType(Frm.DgvList.DataSource, DataView).Table.Select(Saved(0).DataView.Table.Columns(0).ColumnName & " = " & Saved(0)(0)))
        Finally
            Frm.Dispose()
        End Try
    End Sub

    <Theory>
    <InlineData("FrmRep_Repack", 1)> <InlineData("FrmRep_Repack", 2)>
    <InlineData("FrmVatReturns", 0)> <InlineData("FrmVatReturns", 1)> <InlineData("FrmVatReturns", 2)>
    <InlineData("FrmFlashCard", 0)> <InlineData("FrmRep_Master", 0)> <InlineData("FrmRep_Jobcard", 0)>
    Public Sub Report_Fills_From_The_Rows_Of_Its_Tables(ByVal Screen As String, ByVal Mode As Integer)
        ' One key is used for every table. It also fills the item code and reference columns, so
        ' the repack detail, bulk and item rows join to each other.
        Const No As Long = 987654
        ' The first column named in each insert is the column the Finally deletes by, so a new
        ' statement must list its key column first.
        Dim Setup() As String = {
            "Insert into Tran_Repack_Head (Rpk_No, Rpk_Ref_No, Rpk_Date) values (@P0, @P0, @P1)",
            "Insert into Tran_Repack_Dtl (Rpk_No, Rpk_Sno, Rpk_Item_Code, Rpk_Qty, Rpk_Net_Amt) values (@P0, 1, @P0, 2, 20)",
            "Insert into Tran_Bulk_Dtl (Bulk_No, Bulk_Sno, Bulk_Item_Code, Bulk_Qty) values (@P0, 1, @P0, 1)",
            "Insert into Mast_Item (Item_Code, Item_Name, Item_Status) values (@P0, 'Repack test', 1)",
            "Insert into Tran_Sales_Head (Bill_No, Bill_Date, Bill_Net_Amt, Bill_Vat_Amt) values (@P0, @P1, 105, 5)",
            "Insert into Tran_Sales_Dtl (Bill_No, Bill_Vat_Perc, Bill_Net_Amt, Bill_Vat_Amt) values (@P0, 5, 105, 5)",
            "Insert into Tran_Purc_Head (Purc_No, Purc_Date) values (@P0, @P1)",
            "Insert into Tran_Purc_Dtl (Purc_No, Purc_Vat_Perc, Purc_Net_Amt, Purc_Vat_Amt) values (@P0, 5, 105, 5)",
            "Insert into Tran_Session_Head (Sess_Code, Sess_Date) values (@P0, @P1)",
            "Insert into Tran_Session_Dtl (Sess_Code, Sess_Amount) values (@P0, 100)",
            "Insert into Srv_Tran_Job_Card_Head (JobCard_No, JobCard_Date) values (@P0, @P1)"}
        Dim Frm As FrmRepBase = Nothing
        Try
            For Each Stmt As String In Setup
                ' @P0 is the key and @P1 is today's date; statements without @P1 leave the extra
                ' argument unused.
                Con.Execute_Params(Stmt, No, Today)
            Next
            Select Case Screen
                Case "FrmRep_Repack" : Frm = New FrmRep_Repack With {.Report_Type = Mode}
                Case "FrmVatReturns" : Frm = New FrmVatReturns With {.Report_Type = Mode}
                Case "FrmFlashCard" : Frm = New FrmFlashCard
                Case "FrmRep_Master" : Frm = New FrmRep_Master
                Case Else : Frm = New FrmRep_Jobcard
            End Select
            Frm.Show()
            Frm.Show_Report()
            ' Passes only if the report's view has at least one row, so some of the seeded rows
            ' must reach the report.
            Assert.True(Frm.Report.Report_View.Count > 0)
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            ' Runs even if the setup stopped partway; deleting a row that was never inserted
            ' affects nothing.
            For Each Stmt As String In Setup
                ' For "Insert into Tran_Repack_Head (Rpk_No, ...", the third space-separated word
                ' is Tran_Repack_Head.
                Dim Table As String = Split(Stmt, " ")(2)
                ' The text after the first "(" up to its first comma is the key column, for
                ' example Rpk_No, so the statement becomes "Delete from Tran_Repack_Head where
                ' Rpk_No = @P0".
                Con.Execute_Params("Delete from " & Table & " where " & Split(Split(Stmt, "(")(1), ",")(0) & " = @P0", No)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Multi_Edit_Screens_Save_The_Column_Typed_In_Their_Grid()
        ' The item starts with Item_Order 0, so a later value of 7 can only have come from the
        ' screen.
        Con.Execute_Params("Insert into Mast_Item (Item_Code, Item_Name, Item_Status, Item_Order) values (987655, 'Order test', 1, 0)")
        Try
            ' The two grid-edit screens share one item row; each is set to the edit mode that
            ' exposes its column.
            For Each Frm As FrmGridEditBase In {New FrmDisplayOrder With {.Transaction_Type = ClsTransaction.Transaction.Nt_Item_DisplayOrder},
                                                New FrmItemCategory With {.Multi_Edit_Type = FrmItemCategory.Item_Multi_Edit_Type.Imet_Commodity_Code}}
                Dim Col As String = If(TypeOf Frm Is FrmDisplayOrder, "Item_Order", "Item_Commodity")
                Frm.Show()
                ' Changes the grid's bound DataTable rather than a cell, so UpdateData has to save
                ' changes made to the table.
                CType(Frm.DgvEdit.DataSource, DataTable).Select("Item_Code = 987655")(0)(Col) = 7
                Assert.True(Frm.UpdateData())
                ' Reads the database rather than the grid, which shows the value was written.
                Assert.Equal(7, CInt(Con.GetValue_Params("Select " & Col & " from Mast_Item where Item_Code = 987655")))
                Frm.Dispose()
            Next
        Finally
            Con.Execute_Params("Delete from Mast_Item where Item_Code = 987655")
        End Try
    End Sub

    <Fact>
    Public Sub Job_Card_Is_Checked_In_Checked_Out_And_Billed()
        ' An estimate of 100 plus a spare of 25 is the 125 the bill amount is checked against
        ' after billing.
        Con.Execute_Params("Insert into Srv_Tran_Job_Card_Head (JobCard_No, JobCard_Date, JobCard_Est_Amt) values (987656, getdate(), 100)")
        Con.Execute_Params("Insert into Srv_Tran_Job_Card_Spares (Spares_JobCard_No, Spares_Amount) values (987656, 25)")
        Dim Bill As FrmViewJobcard = Nothing
        Try
            Dim Check_In As New FrmCheckin With {.Transaction_Type = FrmCheckin.Srv_Job_Eng_Type.Srv_Trantype_Checkin}
            Dim Check_Out As New FrmCheckin With {.Transaction_Type = FrmCheckin.Srv_Job_Eng_Type.Srv_Trantype_Checkout}
            ' After both saves, the final query expects engineer code 3 and status 4 on the card.
            Assert.True(Check_In.Save_Checkin(987656, 3))
            Assert.True(Check_Out.Save_Checkin(987656, 4))
            ' F2 on the card picked in 14014's list bills it, prints its bill (CUPS PDF printer) and lists it no more.
            Using Closer As New Modal_Closer
                Bill = CType(Back_Office.Open_Menu(14014), FrmViewJobcard)
                ' A lambda, so each call scans the grid again; after billing the card drops off
                ' the list and the call returns Nothing.
                Dim Listed = Function() Bill.DgvList.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(R) Val(R.Cells("JobCard_No").Value & "") = 987656)
                Bill.DgvList.CurrentCell = Listed().Cells("JobCard_No")
                Get_JobCard_Print_Config()
                ' Counts printouts before the key press and sets a 20-second deadline for the wait
                ' below.
                Dim Prints As Integer = Order_Tests.Printouts(), Until As Date = Now.AddSeconds(20)
                Back_Office.Type_Key(Bill, Nothing, Keys.F2)
                ' Pumps the message loop while it waits, so the F2 work and Modal_Closer's closing
                ' of any dialog can run on this thread.
                Do While Order_Tests.Printouts() = Prints And Now < Until
                    Application.DoEvents() : Threading.Thread.Sleep(50)
                Loop
                ' If no bill printed, the failure message carries the text of every dialog the
                ' closer caught.
                Assert.True(Order_Tests.Printouts() > Prints, "No job card bill printout / " & String.Join(" / ", Closer.Texts))
                Assert.Empty(Closer.Texts)
                Assert.Null(Listed())
            End Using
            ' The row must match card 987656 with engineer 3 and status 4, and carry a bill number
            ' and bill date; 125 is 100 plus 25.
            Assert.Equal(125D, CDec(Con.GetValue_Params("Select JobCard_Bill_Amt from Srv_Tran_Job_Card_Head where JobCard_No = 987656 and JobCard_Eng_Code = 3 and JobCard_Status = 4 and JobCard_Bill_No > 0 and JobCard_Bill_Date is not null")))
        Finally
            If Bill IsNot Nothing Then Bill.Dispose()
            Con.Execute_Params("Delete from Srv_Tran_Job_Card_Spares where Spares_JobCard_No = 987656")
            Con.Execute_Params("Delete from Srv_Tran_Job_Card_Head where JobCard_No = 987656")
        End Try
    End Sub

    <Fact>
    Public Sub Loyalty_Points_Are_Redeemed_For_A_Gift_And_As_A_Bill_Discount()
        ' The customer gets a 500-point balance and a gift, a mug, that costs 200 points.
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Name, Cust_Mobile, Cust_Status) values (987657, 'Loyal', '9999999999', 1)")
        Con.Execute_Params("Insert into Tran_LoyaltyPrg_Head (LoyPrg_Code, LoyPrg_Cust_Code, LoyPrg_Points, LoyPrg_Outlet_Points, LoyPrg_Amount) values (987657, 987657, 500, 0, 0)")
        Con.Execute_Params("Insert into Mast_LoyaltyPrg_Gift (LoyPrg_Code, LoyPrg_Sno, LoyPrg_Start_Value, LoyPrg_Gift) values (987657, 1, 200, 'Mug')")
        Try
            Dim Frm As New FrmLoyaltyGift With {.Transaction_Type = ClsTransaction.Transaction.Nt_LoylatyRedeem}
            Frm.Show()
            Frm.CmbCustomer.SelectedValue = 987657L
            Frm.Show_Balance()
            Assert.True(Frm.Redeem_Gift(987657, 200, "Mug") > 0)
            ' 500 points less the 200 for the mug leaves 300, shown with two decimals.
            Assert.Equal("300.00", Frm.LblBalance.Text)
            Frm.Dispose()
            ' In bill-discount mode the customer comes from Redeem_Customer_Code rather than a
            ' combo box, and Do_Action stores the redeemed points for the caller.
            Dim Pos As New FrmLoyaltyGift With {.Transaction_Type = ClsTransaction.Transaction.Nt_LoylatyRedeem_Bill_Discount, .Redeem_Customer_Code = 987657}
            Pos.Show()
            Pos.TxtPoints.Text = "50"
            Assert.True(Pos.Do_Action())
            Assert.Equal(50, Pos.Redeem_Loyalty_Redeem_Value)
            Assert.Equal(987657L, Pos.Redeem_LoyaltyPrg_Code)
            Pos.Dispose()
            ' With an OTP asked for, the first OK sends it (template 2011) and only the OTP sent lets the redeem through.
            Dim Otp As New FrmLoyaltyGift With {.Transaction_Type = ClsTransaction.Transaction.Nt_LoylatyRedeem_Bill_Discount, .Redeem_Customer_Code = 987657, .Redeem_Is_OTP = True}
            Otp.Show()
            Otp.TxtPoints.Text = "40"
            Using Closer As New Modal_Closer
                ' The first OK must not redeem and must not show a dialog.
                Assert.False(Otp.Do_Action())
                Assert.Empty(Closer.Texts)
            End Using
            ' Takes the OTP as the text after the first "-" of the queued message. If no such row
            ' exists the text is empty and index 1 throws, which fails the test.
            Dim Sent As String = Split(Con.GetValue_Params("Select Tran_Sub_Details from Sms_Tran_Notify where Tran_No = 987657 and Tran_Temp_Code = 2011") & "", "-")(1)
            Otp.TxtOtp.Text = Sent
            ' With the OTP that was sent, the same action now redeems the 40 points.
            Assert.True(Otp.Do_Action())
            Assert.Equal(40, Otp.Redeem_Loyalty_Redeem_Value)
            Otp.Dispose()
        Finally
            ' Deletes the child rows before the customer row they refer to.
            Con.Execute_Params("Delete from Sms_Tran_Notify where Tran_No = 987657")
            Con.Execute_Params("Delete from Tran_LoyaltyPrg_Redeem where LoyRed_Cust_Code = 987657")
            Con.Execute_Params("Delete from Tran_LoyaltyPrg_Head where LoyPrg_Cust_Code = 987657")
            Con.Execute_Params("Delete from Mast_LoyaltyPrg_Gift where LoyPrg_Code = 987657")
            Con.Execute_Params("Delete from Mast_Customer where Cust_Code = 987657")
        End Try
    End Sub

    <Fact>
    Public Sub Easy_Reach_Queues_The_Message_For_Each_Customer_And_Purge_Removes_The_Period_Sales()
        ' The customer has a mobile number and status 1; the sale is dated 1991-01-01, far from
        ' any real data, so the purge period can be that one day.
        Con.Execute_Params("Insert into Mast_Customer (Cust_Code, Cust_Name, Cust_Mobile, Cust_Status, Cust_Area_Code) values (987658, 'Reach', '9999999999', 1, 987658)")
        Con.Execute_Params("Insert into Tran_Sales_Head (Bill_No, Bill_Date, Bill_Book_Type) values (987658, '1991-01-01', 2)")
        Try
            Dim Reach As New FrmEasyReach With {.EasyReach_Platform = FrmEasyReach.Message_Platform.WhatsApp}
            ' Queue_Message returns 1 here, the one seeded customer; the query below checks that
            ' the row was queued with template 444444 and status 0.
            Assert.Equal(1, Reach.Queue_Message("Offer", 987658))
            Assert.Equal(1, CInt(Con.GetValue_Params("Select count(*) from Sms_Tran_Notify where Tran_No = 987658 and Tran_Temp_Code = 444444 and Tran_Status = 0")))
            Dim Purge As New FrmPurge
            ' Purges a period of one day, 1 January 1991; the count below shows the seeded sale is
            ' gone.
            Assert.True(Purge.Purge_Data(#1/1/1991#, #1/1/1991#, True))
            Assert.Equal(0, CInt(Con.GetValue_Params("Select count(*) from Tran_Sales_Head where Bill_No = 987658")))
        Finally
            Con.Execute_Params("Delete from Sms_Tran_Notify where Tran_No = 987658")
            Con.Execute_Params("Delete from Tran_Sales_Head where Bill_No = 987658")
            Con.Execute_Params("Delete from Mast_Customer where Cust_Code = 987658")
        End Try
    End Sub

    <Fact>
    Public Sub Accounts_Posting_Runs_Over_A_Period_With_Nothing_Pending()
        Dim Posting As New FrmAccPosting
        ' A day with no pending entries should come back as an empty string.
        Assert.Equal("", Posting.Post_Accounts(#1/1/1991#, #1/1/1991#))
    End Sub

    ''' <summary>The masters FrmSubMaster serves under their own names: a row saved by the screen is in its lookup.</summary>
    <Theory>
    <InlineData(1004, "Mast_Category_Major", "Maj_Name")> <InlineData(1005, "Mast_Category_Minor", "Min_Name")>
    <InlineData(1006, "Mast_Category_Inter", "Int_Name")> <InlineData(1026, "Mast_Delivery_Boy", "DelBoy_Name")>
    Public Sub Sub_Master_Screen_Saves_A_Row_Its_Lookup_Lists(ByVal Menu_Id As Integer, ByVal Table As String, ByVal Column As String)
        Dim Main As FrmMain = Back_Office.Main_Form()
        ' Takes a snapshot of the open child forms, so the form the menu opens can be found as the
        ' one that is new.
        Dim Before As List(Of Form) = Main.MdiChildren.ToList
        Main.Call_Menu(Menu_Id)
        ' Single throws unless exactly one new FrmSubMaster opened.
        Dim Frm As FrmSubMaster = Main.MdiChildren.Except(Before).OfType(Of FrmSubMaster).Single
        ' The "S" prefix makes the value text, which matches the name column.
        Dim Value As String = "S" & (1000 + Now.Millisecond)
        ' The category masters are kept at the head office: an outlet (the seed's Info_Outlet) may not save them.
        Dim Outlet_Type As String = Inst_Module_Outlet_Type
        Try
            Inst_Module_Outlet_Type = ""
            Frm.TxtMajName.Text = Value
            Frm.TxtMajMobile.Text = "9999999999"
            Using Closer As New Modal_Closer
                ' F2 saves; saved, the screen starts a new entry.
                Back_Office.Press_Keys(Frm, "", Keys.F2)
                ' An empty name field shows the save went through. Otherwise the message lists the
                ' dialog texts, which usually give the reason.
                Assert.True(Frm.TxtMajName.Text = "", String.Join(" | ", Closer.Texts))
            End Using
            ' Refills the lookup from the database, so the new row can only appear if it was
            ' saved.
            Frm.CatMajor_Lov.Display()
            Assert.Contains(Frm.CatMajor_Lov.Mast_Lov.Rows.Cast(Of DataGridViewRow), Function(R) R.Cells("Maj_Name").Value & "" = Value)
        Finally
            Inst_Module_Outlet_Type = Outlet_Type
            Frm.Close()
            ' Deletes by the typed value, since the screen's key for the row is not known.
            Con.Execute_Params("Delete from " & Table & " where " & Column & " = @P0", Value)
        End Try
    End Sub

    ''' <summary>
    ''' Each menu id of the missing screens opens its screen from FrmMain (the modal ones are closed
    ''' by a timer as they show), logged in as the seeded admin as FrmLogin does (Back_Office).
    ''' </summary>
    <Fact>
    Public Sub Menu_Ids_Open_Their_Screens()
        ' Each pair is a menu id and the type name of the form it should open; several ids open
        ' the same screen in different modes.
        Dim Ids(,) As Object = {
            {1001, "FrmMfr"}, {1002, "FrmBrand"}, {1004, "FrmCatMajor"}, {1005, "FrmCatMinor"}, {1006, "FrmCatInter"}, {1011, "FrmArea"},
            {1012, "FrmCustType"}, {1013, "FrmTax"}, {1016, "FrmCoupon"}, {1017, "FrmUser"}, {1018, "FrmUserRole"}, {1020, "FrmPurge"},
            {1021, "FrmBank"}, {1026, "FrmDeliveryBoy"}, {1029, "FrmItemCategory"}, {1030, "FrmItemCategory"}, {1035, "FrmCustType"},
            {1037, "FrmRep_Master"}, {1040, "FrmArea"}, {1045, "FrmVarMast"}, {1046, "FrmVarMast"}, {1047, "FrmVarMast"},
            {1048, "FrmVarMast"}, {1051, "FrmItemPriceLevel"}, {1052, "FrmSalesMan"}, {1054, "FrmCrate"}, {1056, "FrmFloor"},
            {1058, "FrmPriceLevel"}, {1059, "FrmDistTarget"}, {1061, "FrmItemCategory"}, {1064, "FrmBank"}, {1067, "FrmBrand"},
            {1069, "FrmBrand"}, {1070, "FrmAgent"}, {1071, "FrmAgent"}, {1080, "FrmVarMast"}, {1081, "FrmVarMast"}, {1082, "FrmAgent"},
            {1092, "FrmDisplayOrder"}, {1097, "FrmAgent"}, {1106, "FrmDisplayOrder"}, {11001, "FrmLedger"}, {11020, "FrmLedger"},
            {11022, "FrmAccPosting"}, {14005, "FrmRep_Jobcard"}, {14006, "FrmSrv_Mast_Engineer"}, {14007, "FrmSrv_Mast_Engineer"},
            {14008, "FrmSrv_Mast_Engineer"}, {14011, "FrmCheckin"}, {14012, "FrmCheckin"}, {14014, "FrmViewJobcard"},
            {2015, "FrmVatReturns"}, {3011, "FrmFlashCard"}, {3029, "FrmVatReturns"}, {7003, "FrmLoyaltyGift"}, {9004, "FrmRep_Repack"},
            {9005, "FrmRep_Repack"}, {9009, "FrmVatReturns"}, {9010, "FrmVatReturns"}, {12001, "FrmChitMast"}, {17001, "FrmEasyReach"},
            {17002, "FrmEasyReach"}}
        Dim Shown As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread. While a modal form is shown, the form's
        ' own message loop keeps the ticks running, so each tick records the modal form's type and
        ' closes it, and Call_Menu returns.
        Dim Closer As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    For Each F As Form In Application.OpenForms.Cast(Of Form).Where(Function(O) O.Modal).ToList
                                        Shown.Add(F.GetType.Name) : F.Close()
                                    Next
                                End Sub
        Dim Main As FrmMain = Back_Office.Main_Form()
        Try
            Closer.Start()
            For i As Integer = 0 To Ids.GetUpperBound(0)
                ' Cleared for each id, so a form opened by an earlier id cannot make this id pass.
                Shown.Clear()
                Dim Before As List(Of Form) = Main.MdiChildren.ToList
                Main.Call_Menu(Ids(i, 0))
                ' Adds the open MDI children to the modal forms the timer recorded, so either kind
                ' of form counts as opened.
                Shown.AddRange(Main.MdiChildren.Select(Function(C) C.GetType.Name))
                Assert.True(Shown.Contains(Ids(i, 1)), Ids(i, 0) & " did not open " & Ids(i, 1))
                ' Closes only the children this id opened, so FrmMain and the forms that were open
                ' before stay as they were.
                For Each C As Form In Main.MdiChildren.Except(Before).ToList
                    C.Close()
                Next
            Next
        Finally
            ' Disposing the timer stops it, so it no longer closes modal forms in later tests.
            Closer.Dispose()
        End Try
    End Sub
End Class
