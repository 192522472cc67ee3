' Drives the back office's master screens end to end through the main form. Each test opens a
' screen by menu id and fills its controls, either directly or with simulated keys. It then
' presses the screen's function-key buttons and checks the rows written, using Con queries. The
' shared helpers work together: Open or Back_Office.Open_Menu finds the screen, Pick chooses a row
' in a list, Ctl reaches controls by reflection, and Texts flattens a message box. Messages the
' screens raise are gathered and closed by a Modal_Closer scope, or by timers for the role screen
' that opens as a dialog. Rows a test adds carry a tick-based name or a fixed code, and a Finally
' block deletes them, child tables before their parent.
Imports Xunit
Imports Mibevan

''' <summary>
''' Master screens of the back office opened from FrmMain's menu against the SQL Server stand-in:
''' a row typed in and saved with the screen's function key, found again in its list, edited, and
''' the one mistake the screen checks; the bill, category and customized offers (13001, 13004, 13006)
''' defined. Rows a test adds are removed again.
''' </summary>
Public Class Masters_Tests

    ''' <summary>
    ''' A shared constructor runs once, before the first test of the class. So every test starts
    ''' with the main form created and the license details and role rights already set up.
    ''' </summary>
    Shared Sub New()
        Back_Office.Main_Form()
        Get_License_Details()
        Set_Role_Rights()
    End Sub

    ''' <summary>Opens menu id Menu_Id through FrmMain.Call_Menu; these screens carry no menu tag.</summary>
    Private Shared Function Open(Of T As Form)(ByVal Menu_Id As Integer) As T
        ' Call_Menu opens the screen inside the main form. The screen is then found among its MDI
        ' children by type, not by the menu id.
        Back_Office.Main_Form().Call_Menu(Menu_Id)
        ' Last throws InvalidOperationException when no child of type T is open. A menu id that
        ' opens some other screen therefore fails here, not later.
        Return Back_Office.Main_Form().MdiChildren.OfType(Of T).Last
    End Function

    ''' <summary>Picks the row whose sort column starts with Text in a screen's list, as typing and Enter do.</summary>
    Private Shared Sub Pick(ByVal Lov As ZendeNo.Bp_Lov, ByVal Text As String)
        Lov.TxtSearch.Text = Text
        ' In this file, Type_Key with Nothing as its text acts as Enter on the control. So the
        ' list searches for the text just set and loads the first matching row.
        Back_Office.Type_Key(Lov.TxtSearch, Nothing)
    End Sub

    <Fact>
    Public Sub Distributor_Is_Added_Found_And_Edited()
        ' Ticks Mod 100000 gives up to five digits, for example "Test supplier 48213". The same
        ' name is used for the checks and for the delete in Finally.
        Dim Name As String = "Test supplier " & (Now.Ticks Mod 100000)
        Dim Frm As FrmDistributor = Nothing
        ' The Finally block deletes by name even when an assertion fails midway. Any row saved
        ' earlier is removed.
        Try
            Frm = Open(Of FrmDistributor)(1008)
            ' The save is pressed with every field empty. The screen's one validation message is
            ' expected to be among the texts the closer gathered.
            Using Closer As New Modal_Closer
                Frm.FuncKey_2.PerformClick()
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Distributor Name cannot be empty"))
            End Using
            Frm.TxtDistName.Text = Name
            Frm.TxtDistCity.Text = "Kochi"
            Frm.FuncKey_2.PerformClick()
            ' Appending "" turns a missing row (Nothing or DBNull) into "". The assertion then
            ' fails on the value instead of throwing.
            Assert.Equal("Kochi", Con.GetValue_Params("Select Dist_City from Mast_Distributor where Dist_Name = @P0", Name) & "")
            ' FuncKey_1 opens the distributor list. Pick then searches it for the new name and
            ' loads that row into the fields.
            Frm.FuncKey_1.PerformClick()
            Pick(Frm.Dist_Lov, Name)
            Assert.Equal(Name, Frm.TxtDistName.Text)
            Frm.TxtDistCity.Text = "Chennai"
            ' With the picked row loaded, the second save is expected to write Chennai against the
            ' same name.
            Frm.FuncKey_2.PerformClick()
            Assert.Equal("Chennai", Con.GetValue_Params("Select Dist_City from Mast_Distributor where Dist_Name = @P0", Name) & "")
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            ' The cleanup runs after the form is disposed, so the screen holds nothing open when
            ' the rows go.
            Con.Execute_Params("Delete from Mast_Distributor where Dist_Name = @P0", Name)
        End Try
    End Sub

    <Fact>
    Public Sub Customer_Is_Added_Found_And_Edited_With_A_Mobile_Of_Its_Own()
        ' This builds a ten-digit mobile unique to the run. For example, Ticks Mod 100000000 =
        ' 1234567 is padded to "01234567", which gives "9801234567".
        Dim Mobile As String = "98" & (Now.Ticks Mod 100000000).ToString("00000000")
        Dim Frm As FrmCustomer = Nothing
        Try
            Frm = Open(Of FrmCustomer)(1009)
            ' The closer spans the whole edit. The duplicate refusal and any message from the
            ' later saves are both collected and closed.
            Using Closer As New Modal_Closer
                Frm.TxtCustName.Text = "Test customer " & Mobile
                Frm.TxtCustMobile.Text = Mobile
                Frm.TxtCustCity.Text = "Kochi"
                Frm.FuncKey_2.PerformClick()
                Assert.Equal("Kochi", Con.GetValue_Params("Select Cust_City from Mast_Customer where Cust_Mobile = @P0", Mobile) & "")
                ' A second customer with the same mobile is the mistake the screen checks.
                Frm.TxtCustName.Text = "Another " & Mobile
                Frm.TxtCustMobile.Text = Mobile
                ' The second save reuses the mobile of the row just saved. The screen is expected
                ' to refuse it, with the mobile in brackets in the message.
                Frm.FuncKey_2.PerformClick()
                Assert.Contains(Closer.Texts, Function(T) T.Contains("[" & Mobile & "] already exists"))
                ' FuncKey_3 is pressed between the refused save and the list. The list is then
                ' opened from the state that key leaves.
                Frm.FuncKey_3.PerformClick()
                Frm.FuncKey_1.PerformClick()
                Pick(Frm.Cust_Lov, "Test customer " & Mobile)
                Assert.Equal(Mobile, Frm.TxtCustMobile.Text)
                Frm.TxtCustCity.Text = "Chennai"
                Frm.FuncKey_2.PerformClick()
            End Using
            ' This check comes after the Using block, so the final save's messages are closed
            ' before the database is read.
            Assert.Equal("Chennai", Con.GetValue_Params("Select Cust_City from Mast_Customer where Cust_Mobile = @P0", Mobile) & "")
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            ' The customer is deleted by mobile, which covers the row whatever name it holds.
            Con.Execute_Params("Delete from Mast_Customer where Cust_Mobile = @P0", Mobile)
        End Try
    End Sub

    <Fact>
    Public Sub Distributor_Picked_After_Another_Shows_And_Keeps_Its_Own_Credit_Days()
        Dim Name As String = "Test supplier " & (Now.Ticks Mod 100000)
        Dim Frm As FrmDistributor = Nothing
        Try
            ' One supplier saved with 30 credit days, one with none; the first picked, then the second saved again.
            Frm = Open(Of FrmDistributor)(1008)
            ' Supplier A gets 30 credit days. Supplier B is saved next with the credit-days box as
            ' A left it. So B's stored value depends on what the screen does between saves.
            Frm.TxtDistName.Text = Name & " A" : Frm.TxtDistCreditDays.Text = "30"
            Frm.FuncKey_2.PerformClick()
            Frm.TxtDistName.Text = Name & " B"
            Frm.FuncKey_2.PerformClick()
            Frm.FuncKey_1.PerformClick()
            Pick(Frm.Dist_Lov, Name & " A")
            ' A is loaded first so that its 30 is in the box. Then B is picked over it, and B's
            ' own 0 must replace it, not A's value.
            Frm.FuncKey_1.PerformClick()
            Pick(Frm.Dist_Lov, Name & " B")
            Assert.Equal("0", Frm.TxtDistCreditDays.Text)
            ' B is saved again after the pick. The database must still hold 0, not 30 taken from
            ' A.
            Frm.FuncKey_2.PerformClick()
            Assert.Equal("0", Con.GetValue_Params("Select Dist_Credit_Days from Mast_Distributor where Dist_Name = @P0", Name & " B") & "")
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            ' The pattern Name & " %" matches both "... A" and "... B", so one delete removes both
            ' suppliers.
            Con.Execute_Params("Delete from Mast_Distributor where Dist_Name like @P0", Name & " %")
        End Try
    End Sub

    <Fact>
    Public Sub Customer_Remark_Is_Typed_As_Text_And_Found_Again_With_No_Birth_Date()
        Dim Mobile As String = "97" & (Now.Ticks Mod 100000000).ToString("00000000")
        Dim Frm As FrmCustomer = Nothing
        Try
            ' The remark typed key by key is saved; the customer, his birth date left empty (as other writers leave it),
            ' is picked again with all his fields and saved with no birth date.
            Frm = Open(Of FrmCustomer)(1009)
            Using Closer As New Modal_Closer
                Frm.TxtCustName.Text = "Test customer " & Mobile
                Frm.TxtCustMobile.Text = Mobile
                Frm.TxtCustRemark.Focus()
                ' Press_Keys sends the text to the control that has focus. This is why the remark
                ' box is focused first: the text goes through the box's key handling, not its Text
                ' property.
                Back_Office.Press_Keys(Frm, "Likes tea")
                Frm.FuncKey_2.PerformClick()
                Assert.Equal("Likes tea", Con.GetValue_Params("Select Cust_Emotion_Remark from Mast_Customer where Cust_Mobile = @P0", Mobile) & "")
                ' The birth date is cleared directly in the table. The screen must then load a
                ' customer whose date column is null.
                Con.Execute_Params("Update Mast_Customer set Cust_DOB = null where Cust_Mobile = @P0", Mobile)
                Frm.FuncKey_1.PerformClick()
                Pick(Frm.Cust_Lov, "Test customer " & Mobile)
                ' The remark shown after the pick shows that every field was loaded, despite the
                ' null date.
                Assert.Equal("Likes tea", Frm.TxtCustRemark.Text)
                Frm.FuncKey_2.PerformClick()
            End Using
            ' CDate throws on a null column, so a save that writes no date fails here. The test
            ' expects a stored date in the year 1900.
            Assert.Equal("1900", Format(CDate(Con.GetValue_Params("Select Cust_DOB from Mast_Customer where Cust_Mobile = @P0", Mobile)), "yyyy"))
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Mast_Customer where Cust_Mobile = @P0", Mobile)
        End Try
    End Sub

    <Fact>
    Public Sub Item_Is_Added_Found_And_Edited()
        Dim Name As String = "Test item " & (Now.Ticks Mod 100000)
        Dim Frm As FrmItem = Nothing
        Try
            Frm = Open(Of FrmItem)(1015)
            Using Closer As New Modal_Closer
                Frm.FuncKey_2.PerformClick()
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Item Name cannot be empty"))
                Frm.TxtItemName.Text = Name
                Frm.TxtItemPrintName.Text = "Print " & Name
                Frm.TxtItemSelling.Text = "25"
                Frm.TxtItemMrp.Text = "30"
                Frm.FuncKey_2.PerformClick()
                ' Val of the "" from a missing row is 0. So Code > 0 means the save created the
                ' item, and the failure message lists every text the screen showed.
                Dim Code As Long = Val(Con.GetValue_Params("Select Item_Code from Mast_Item where Item_Name = @P0", Name) & "")
                Assert.True(Code > 0, String.Join(" | ", Closer.Texts))
                ' The item id is its code, and its first batch carries the selling price.
                Assert.Equal(CStr(Code), Con.GetValue_Params("Select Item_Id from Mast_Item where Item_Code = @P0", Code) & "")
                ' CDec throws if no batch row exists. This checks both that a first batch was made
                ' and that it carries the selling price 25.
                Assert.Equal(25D, CDec(Con.GetValue_Params("Select Batch_Selling from Mast_Item_Batch where Batch_Item_Code = @P0", Code)))
                ' A second item of that name is the mistake the screen checks.
                Frm.TxtItemName.Text = Name
                ' The name box is set again to the saved name without picking the row. The save is
                ' expected to be refused as a duplicate.
                Frm.FuncKey_2.PerformClick()
                Assert.Contains(Closer.Texts, Function(T) T.Contains("[" & Name & "] already exists"))
                Frm.FuncKey_3.PerformClick()
                ' F1 from the keyboard shows the item list.
                Back_Office.Type_Key(Frm, Nothing, Keys.F1)
                ' Type_Key with Keys.F1 sends the function key to the form itself, not the button.
                ' Pick then chooses the item in the list it showed.
                Pick(Frm.Item_Lov, Name)
                Assert.Equal("Print " & Name, Frm.TxtItemPrintName.Text)
                Frm.TxtItemPrintName.Text = "Edited"
                Frm.FuncKey_2.PerformClick()
            End Using
            ' The print-name box is expected to be stored in the Item_Short_Name column.
            Assert.Equal("Edited", Con.GetValue_Params("Select Item_Short_Name from Mast_Item where Item_Name = @P0", Name) & "")
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            ' Batch rows go first. Their delete finds the item code through Mast_Item, so deleting
            ' the item first would leave its batches behind.
            Con.Execute_Params("Delete from Mast_Item_Batch where Batch_Item_Code in (Select Item_Code from Mast_Item where Item_Name = @P0)", Name)
            Con.Execute_Params("Delete from Mast_Item where Item_Name = @P0", Name)
        End Try
    End Sub

    <Fact>
    Public Sub Item_Typed_Through_Its_Keys_Is_Saved_With_Its_Tax_Flags()
        Dim Name As String = "Keyed item " & (Now.Ticks Mod 100000)
        ' This is the code of the tax named 5%. Val makes it 0 when no such tax exists, and the
        ' expected string uses it twice.
        Dim Five As Long = Val(Con.GetValue("Select min(Tax_Code) from Mast_Tax where Tax_Name = '5%'") & "")
        Dim Frm As FrmItem = Nothing
        Try
            Frm = Open(Of FrmItem)(1015)
            Using Closer As New Modal_Closer
                ' The name is typed through Type_Key, not set through Text, so the box's key
                ' handling runs.
                Back_Office.Type_Key(Frm.TxtItemName, Name)
                Frm.TxtItemPrintName.Text = Name
                ' Enter on the type list moves on; the tax lists wait for the Taxable box.
                Frm.CmbItemType.Select()
                Back_Office.Type_Key(Frm.CmbItemType, Nothing)
                ' Pressing Enter on the type combo must move focus off it.
                Assert.NotSame(Frm.CmbItemType, Frm.ActiveControl)
                ' The purchase tax list stays disabled until the Taxable box is checked.
                Assert.False(Frm.CmbItemPurTax.Enabled)
                Frm.ChkItemTaxable.Select()
                Frm.ChkItemTaxable.Checked = True
                Frm.ChkItemTaxInclusive.Checked = True
                ' Enter goes from the box through the purchase and sales tax, each set to 5%.
                Back_Office.Type_Key(Frm.ChkItemTaxable, Nothing)
                For Each Cmb As ComboBox In {Frm.CmbItemPurTax, Frm.CmbItemSalTax}
                    Assert.Same(Cmb, Frm.ActiveControl)
                    ' FindStringExact returns -1 when no entry is exactly "5%". That clears the
                    ' selection, so the saved tax code would not match Five.
                    Cmb.SelectedIndex = Cmb.FindStringExact("5%")
                    Back_Office.Type_Key(Cmb, Nothing)
                Next
                Assert.NotSame(Frm.CmbItemSalTax, Frm.ActiveControl)
                Frm.TxtItemSelling.Text = "48"
                Frm.TxtItemMrp.Text = "50"
                ' Keys.F2 sent to the form saves, like the FuncKey_2 button used elsewhere.
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                ' The four columns are joined with "|". For example, with Five = 3, taxable and
                ' tax-inclusive both stored as 1 gives "1|1|3|3".
                Assert.Equal("1|1|" & Five & "|" & Five, Con.GetValue_Params("Select cast(Item_Tax_Excempted as varchar) + '|' + cast(Item_Tax_IE as varchar) + '|' + cast(Item_Pur_TaxCode as varchar) + '|' + cast(Item_Sal_TaxCode as varchar) from Mast_Item where Item_Name = @P0", Name) & "")
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Mast_Item_Batch where Batch_Item_Code in (Select Item_Code from Mast_Item where Item_Name = @P0)", Name)
            Con.Execute_Params("Delete from Mast_Item where Item_Name = @P0", Name)
        End Try
    End Sub

    <Fact>
    Public Sub Item_List_Is_Seen_Under_Its_Search_Bar_And_Picked_By_Enter()
        Dim Frm As FrmItem = Nothing
        Try
            Frm = Open(Of FrmItem)(1015)
            ' F1 shows the list. Its parent panel is the area checked below.
            Back_Office.Type_Key(Frm, Nothing, Keys.F1)
            ' The list's panel holds the whole list under the search bar, within the screen.
            Dim Panel As Control = Frm.Item_Lov.Parent
            Assert.True(Panel.Visible)
            ' Both rectangles are compared in the panel's client coordinates. This fails if the
            ' list spills outside its panel; the message prints the panel size.
            Assert.True(Panel.ClientRectangle.Contains(Frm.Item_Lov.Bounds), Panel.Size.ToString)
            ' The panel's bounds are in the form's client coordinates, so the list's whole panel
            ' must fit inside the screen.
            Assert.True(Frm.ClientRectangle.Contains(Panel.Bounds), Panel.Bounds.ToString)
            ' This relies on an item named Coffee already being in the database, since the test
            ' adds no item.
            Pick(Frm.Item_Lov, "Coffee")
            Assert.Equal("Coffee", Frm.TxtItemName.Text)
            ' After Enter picks the row, the panel is expected to be hidden again.
            Assert.False(Panel.Visible)
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
        End Try
    End Sub

    ''' <summary>A control a screen keeps in a private field (the offer screen builds its controls in code).</summary>
    Private Shared Function Ctl(ByVal Frm As Form, ByVal Name As String) As Control
        ' NonPublic is included because the screens keep these controls in private members.
        Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Dim Prop = Frm.GetType().GetProperty(Name, Flags)
        ' The property is tried first and the field second, so the lookup works whichever way the
        ' screen declares the member.
        Return If(Prop IsNot Nothing, Prop.GetValue(Frm), Frm.GetType().GetField(Name, Flags).GetValue(Frm))
    End Function

    <Fact>
    Public Sub Bill_Offer_Is_Defined_With_Its_Range_And_Reward()
        Dim Name As String = "Test offer " & (Now.Ticks Mod 100000)
        Dim Frm As FrmOffers = Nothing
        Try
            ' Open_Menu returns the opened screen. On this offer screen, FuncKey_1 is the save,
            ' not the list.
            Frm = CType(Back_Office.Open_Menu(13001), FrmOffers)
            Using Closer As New Modal_Closer
                Frm.FuncKey_1.PerformClick()
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Enter the offer name"))
                ' These controls are reached by name through Ctl, because the screen builds them
                ' in code.
                Ctl(Frm, "Txt_Offer_Name").Text = Name
                Ctl(Frm, "Txt_Bill_From_Value").Text = "500"
                Ctl(Frm, "Txt_Bill_To_Value").Text = "1000"
                Ctl(Frm, "Txt_Bill_Value").Text = "10"
                Frm.FuncKey_1.PerformClick()
            End Using
            ' The offer's code is found by its name. Val gives 0 when the head row is missing,
            ' which the next check rejects.
            Dim Code As Long = Val(Con.GetValue_Params("Select Off_Head_Code from Mast_Offer_Head where Off_Head_Name = @P0", Name) & "")
            Assert.True(Code > 0)
            Assert.Equal(500D, CDec(Con.GetValue_Params("Select Off_Bill_Start_Amount from Mast_Offer_Bill where Off_Bill_Offer_Code = @P0", Code)))
            Assert.Equal(10D, CDec(Con.GetValue_Params("Select Off_Iss_Offer_Value from Mast_Offer_Issue where Off_Iss_Offer_Code = @P0", Code)))
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            ' Each entry is "table|column". Child tables are deleted before Mast_Offer_Head,
            ' because every delete finds the code through the head row by name.
            For Each Table As String In {"Mast_Offer_Issue|Off_Iss_Offer_Code", "Mast_Offer_Bill|Off_Bill_Offer_Code", "Mast_Offer_Head|Off_Head_Code"}
                Con.Execute_Params("Delete from " & Table.Split("|")(0) & " where " & Table.Split("|")(1) & " in (Select Off_Head_Code from Mast_Offer_Head where Off_Head_Name = @P0)", Name)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Bill_Offer_Saved_Under_A_Comma_Decimal_Culture_Keeps_Its_Fractional_Amount()
        Dim Name As String = "Test offer " & (Now.Ticks Mod 100000)
        ' The thread's current culture is kept so it can be restored both before the check and in
        ' Finally.
        Dim Frm As FrmOffers = Nothing, Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Frm = CType(Back_Office.Open_Menu(13001), FrmOffers)
            Using Closer As New Modal_Closer
                Ctl(Frm, "Txt_Offer_Name").Text = Name
                Ctl(Frm, "Txt_Bill_From_Value").Text = "499.5"
                Ctl(Frm, "Txt_Bill_To_Value").Text = "1000"
                Ctl(Frm, "Txt_Bill_Value").Text = "10"
                ' Saved (F1) where numbers are written with a decimal comma (de-DE): the bill range keeps its 499.5.
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                Frm.FuncKey_1.PerformClick()
            End Using
            ' The culture is restored before the assertion, so nothing after the save runs under
            ' de-DE. Finally restores it again in case the save throws.
            Threading.Thread.CurrentThread.CurrentCulture = Culture
            Assert.Equal(499.5D, CDec(Con.GetValue_Params("Select Off_Bill_Start_Amount from Mast_Offer_Bill where Off_Bill_Offer_Code in (Select Off_Head_Code from Mast_Offer_Head where Off_Head_Name = @P0)", Name)))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
            If Frm IsNot Nothing Then Frm.Dispose()
            For Each Table As String In {"Mast_Offer_Issue|Off_Iss_Offer_Code", "Mast_Offer_Bill|Off_Bill_Offer_Code", "Mast_Offer_Head|Off_Head_Code"}
                Con.Execute_Params("Delete from " & Table.Split("|")(0) & " where " & Table.Split("|")(1) & " in (Select Off_Head_Code from Mast_Offer_Head where Off_Head_Name = @P0)", Name)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Item_Is_Given_A_Unit_With_Its_Conversion()
        ' The codes are looked up first so that the check and the cleanup can address the one
        ' Mast_Item_Uom row by its pair of keys.
        Dim Item_Code As Long = Val(Con.GetValue("Select min(Item_Code) from Mast_Item where Item_Name = 'Tea'") & "")
        Dim Uom_Code As Long = Val(Con.GetValue("Select min(Uom_Code) from Mast_Uom where Uom_Name = 'Nos'") & "")
        Dim Frm As FrmDistItem = Nothing
        Try
            Frm = CType(Back_Office.Open_Menu(1068), FrmDistItem)
            Using Closer As New Modal_Closer
                Frm.FuncKey_2.PerformClick()
                ' Saving with no product chosen must raise this message before anything is
                ' written.
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Please select the Product"))
                ' A name and Enter open each list; the row typed for is picked.
                Back_Office.Type_Key(Ctl(Frm, "Txt_ItemName"), "Tea")
                Pick(Ctl(Frm, "Lov_Item"), "Tea")
                Back_Office.Type_Key(Ctl(Frm, "Txt_Uomname"), "Nos")
                Pick(Ctl(Frm, "Lov_Uom"), "Nos")
                Ctl(Frm, "Txt_Qty").Text = "12"
                Frm.FuncKey_2.PerformClick()
            End Using
            Assert.Equal(12D, CDec(Con.GetValue_Params("Select Item_Uom_Qty from Mast_Item_Uom where Item_Code = @P0 and Item_Uom_Code = @P1", Item_Code, Uom_Code)))
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            ' Only the row for this item and unit pair is deleted. Tea and Nos themselves stay.
            Con.Execute_Params("Delete from Mast_Item_Uom where Item_Code = @P0 and Item_Uom_Code = @P1", Item_Code, Uom_Code)
        End Try
    End Sub

    <Theory>
    <InlineData(1087, "Mast_Steward", "Stew_Name")> <InlineData(1088, "Mast_Kitchen_Notes", "Kn_Name")> <InlineData(1089, "Mast_Kitchen", "Kn_Name")>
    <InlineData(1090, "Mast_Table", "Table_Id")> <InlineData(1091, "Mast_Discount", "Dis_Name")>
    Public Sub Sub_Master_Is_Added_Found_And_Edited(ByVal Menu_Id As Integer, ByVal Table As String, ByVal Name_Column As String)
        ' Six digits from the tick name the row, for example "Sub 482913". The edit then appends
        ' "x".
        Dim Name As String = "Sub " & (Now.Ticks Mod 1000000)
        Dim Frm As FrmSubMaster = Nothing
        Try
            Frm = Open(Of FrmSubMaster)(Menu_Id)
            ' A table is named by its id, the other masters by their name.
            Dim Box As TextBox = If(Menu_Id = 1090, Frm.TxtMajId, Frm.TxtMajName)
            Using Closer As New Modal_Closer
                Frm.FuncKey_2.PerformClick()
                Assert.Contains(Closer.Texts, Function(T) T.Contains("cannot be empty"))
            End Using
            Box.Text = Name
            Frm.FuncKey_2.PerformClick()
            ' A count of 1 checks that exactly one row holds the name in the table and column
            ' given for this menu.
            Assert.Equal(1, CInt(Con.GetValue_Params("Select count(*) from " & Table & " where " & Name_Column & " = @P0", Name)))
            Frm.FuncKey_1.PerformClick()
            Pick(Frm.CatMajor_Lov, Name)
            Assert.Equal(Name, Box.Text)
            ' The picked row is renamed and saved. Exactly one row must then carry the new name.
            Box.Text = Name & "x"
            Frm.FuncKey_2.PerformClick()
            Assert.Equal(1, CInt(Con.GetValue_Params("Select count(*) from " & Table & " where " & Name_Column & " = @P0", Name & "x")))
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            ' The pattern Name & "%" covers both the original name and its "x" version, in case
            ' the rename added a row instead of changing one.
            Con.Execute_Params("Delete from " & Table & " where " & Name_Column & " like @P0", Name & "%")
        End Try
    End Sub

    <Fact>
    Public Sub Category_Offer_Is_Defined_On_A_Major_Category()
        Dim Name As String = "Test offer " & (Now.Ticks Mod 100000)
        ' Val makes Food's code 0 when the category is missing, and that value is part of the
        ' expected sub row.
        Dim Food As Long = Val(Con.GetValue("Select min(Maj_Code) from Mast_Category_Major where Maj_Name = 'Food'") & "")
        Dim Frm As FrmOffers = Nothing
        Try
            Frm = CType(Back_Office.Open_Menu(13004), FrmOffers)
            Using Closer As New Modal_Closer
                Ctl(Frm, "Txt_Offer_Name").Text = Name
                Frm.FuncKey_1.PerformClick()
                ' An offer with a name but no lines must be refused with this message.
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Add at least one offer to the list"))
                ' Buy 3 or more of the major category Food (typed and Enter), get 5 off it.
                For Each Box As String In {"Txt_Buy_Prod_Name", "Txt_Get_Prod_Name"}
                    ' Food is typed into both the buy box and the get box, each with Enter. So the
                    ' buy side and the reward side both name the category.
                    Back_Office.Type_Key(Ctl(Frm, Box), "Food")
                Next
                Ctl(Frm, "Txt_Buy_From_Qty").Text = "3"
                Ctl(Frm, "Txt_Get_Qty").Text = "5"
                ' Btn_Get_Next adds the line built from the boxes. The save that follows needs at
                ' least one line.
                CType(Ctl(Frm, "Btn_Get_Next"), Button).PerformClick()
                Frm.FuncKey_1.PerformClick()
            End Using
            ' The line names the category through its sub rows (major category id 1, the category's code).
            Dim Code As Long = Val(Con.GetValue_Params("Select Off_Head_Code from Mast_Offer_Head where Off_Head_Name = @P0", Name) & "")
            ' The start value is cast to int before it becomes text, so a stored 3.00 reads "3",
            ' which gives "CATEGORY|3".
            Assert.Equal("CATEGORY|3", Con.GetValue_Params("Select Off_Pro_Offer_On + '|' + cast(cast(Off_Pro_Offer_Start_Value as int) as varchar) from Mast_Offer_Product where Off_Pro_Offer_Code = @P0", Code) & "")
            ' For example, with Food's code 7 the sub row must read "1|7".
            Assert.Equal("1|" & Food, Con.GetValue_Params("Select cast(Off_SubPro_Category_Id as varchar) + '|' + cast(Off_SubPro_Item_Code as varchar) from Mast_Offer_Sub_Product where Off_SubPro_Offer_Code = @P0", Code) & "")
            Assert.Equal(5D, CDec(Con.GetValue_Params("Select Off_Iss_Offer_Value from Mast_Offer_Issue where Off_Iss_Offer_Code = @P0", Code)))
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            ' Sub tables come before their parents and the head comes last, because each delete
            ' finds the code through the head row by name.
            For Each Table As String In {"Mast_Offer_Sub_Issue|Off_SubIss_Offer_Code", "Mast_Offer_Issue|Off_Iss_Offer_Code", "Mast_Offer_Sub_Product|Off_SubPro_Offer_Code", "Mast_Offer_Product|Off_Pro_Offer_Code", "Mast_Offer_Head|Off_Head_Code"}
                Con.Execute_Params("Delete from " & Table.Split("|")(0) & " where " & Table.Split("|")(1) & " in (Select Off_Head_Code from Mast_Offer_Head where Off_Head_Name = @P0)", Name)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Customized_Offer_Is_Defined_On_Any_Product_With_Its_Reward()
        Dim Name As String = "Test offer " & (Now.Ticks Mod 100000)
        ' Coffee's code is looked up so that the reward line's item code can be compared. Val
        ' gives 0 if no Coffee exists.
        Dim Coffee As Long = Val(Con.GetValue("Select min(Item_Code) from Mast_Item where Item_Name = 'Coffee'") & "")
        Dim Frm As FrmOffers = Nothing
        Try
            Frm = CType(Back_Office.Open_Menu(13006), FrmOffers)
            Using Closer As New Modal_Closer
                Ctl(Frm, "Txt_Offer_Name").Text = Name
                Frm.FuncKey_1.PerformClick()
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Add at least one offer to the list"))
                ' Buy 2 or more of any product (none named), get Coffee (typed and Enter) at 10 off.
                Ctl(Frm, "Txt_Buy_From_Qty").Text = "2"
                ' The buy line is added with no product named, which the check below expects to be
                ' stored as ALL.
                CType(Ctl(Frm, "Btn_Buy_Next"), Button).PerformClick()
                Back_Office.Type_Key(Ctl(Frm, "Txt_Get_Prod_Name"), "Coffee")
                Ctl(Frm, "Txt_Get_Qty").Text = "10"
                CType(Ctl(Frm, "Btn_Get_Next"), Button).PerformClick()
                Frm.FuncKey_1.PerformClick()
            End Using
            ' The buy line is on all products from 2; the reward 10 on Coffee.
            Dim Code As Long = Val(Con.GetValue_Params("Select Off_Head_Code from Mast_Offer_Head where Off_Head_Name = @P0", Name) & "")
            Assert.Equal("ALL|2", Con.GetValue_Params("Select Off_Pro_Offer_On + '|' + cast(cast(Off_Pro_Offer_Start_Value as int) as varchar) from Mast_Offer_Product where Off_Pro_Offer_Code = @P0", Code) & "")
            ' For example, with Coffee's code 12 the issue row must read "12|10", the value cast
            ' to int so 10.00 reads "10".
            Assert.Equal(Coffee & "|10", Con.GetValue_Params("Select cast(Off_Iss_Item_Code as varchar) + '|' + cast(cast(Off_Iss_Offer_Value as int) as varchar) from Mast_Offer_Issue where Off_Iss_Offer_Code = @P0", Code) & "")
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            For Each Table As String In {"Mast_Offer_Sub_Issue|Off_SubIss_Offer_Code", "Mast_Offer_Issue|Off_Iss_Offer_Code", "Mast_Offer_Sub_Product|Off_SubPro_Offer_Code", "Mast_Offer_Product|Off_Pro_Offer_Code", "Mast_Offer_Head|Off_Head_Code"}
                Con.Execute_Params("Delete from " & Table.Split("|")(0) & " where " & Table.Split("|")(1) & " in (Select Off_Head_Code from Mast_Offer_Head where Off_Head_Name = @P0)", Name)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Variant_Offer_Is_Defined_On_A_Tag_Typed_Into_Its_List()
        Dim Name As String = "Test offer " & (Now.Ticks Mod 100000)
        Dim Frm As FrmOffers = Nothing
        Try
            ' A variant with its own tag, batch 990801 (selling 150, stock 4), of no item's latest batch.
            Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Selling) values (990801, 0, 150)")
            Con.Execute_Params("Insert into Mast_Item_Batch_Dtl (BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Cur_Stock, BatchDtl_Pur_Cost) values (990801, 990801, 4, 90)")
            Con.Execute_Params("Insert into Mast_Item_Variant_Dtl (Var_Code, Var_Id, Var_BatchSum_Code, Var_Batchdtl_Code) values (990801, 'TAG990801', 990801, 990801)")
            Frm = CType(Back_Office.Open_Menu(13008), FrmOffers)
            Using Closer As New Modal_Closer
                Ctl(Frm, "Txt_Offer_Name").Text = Name
                Frm.FuncKey_1.PerformClick()
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Add at least one offer to the list"))
                ' The tag typed into the variant list is looked up; buy 2 or more of it, get 10 off.
                Dim Dgv As DataGridView = Ctl(Frm, "Dgv_Variant")
                ' A tag no variant carries is told; the one typed over it fills the row.
                For Each Tag As String In {"NOTAG990801", "TAG990801"}
                    ' Column 2 of row 0 is the tag cell. BeginEdit(True) selects its text, so the
                    ' tag set next replaces what was there.
                    Dgv.CurrentCell = Dgv(2, 0)
                    Dgv.BeginEdit(True)
                    Dgv.EditingControl.Text = Tag
                    ' EndEdit commits the typed tag, which starts the lookup. Application.DoEvents
                    ' then lets pending window messages run before the check.
                    Dgv.EndEdit()
                    Application.DoEvents()
                    ' Only the unknown tag must raise "Tag not found". The known tag typed over it
                    ' must fill the row.
                    If Tag.StartsWith("NO") Then Assert.Contains(Closer.Texts, Function(T) T.Contains("Tag not found"))
                Next
                ' Column 1 is expected to hold the batch code and column 4 the selling price. Val
                ' turns a formatted 150.00 into 150.
                Assert.Equal("990801|150", Dgv(1, 0).Value & "|" & Val(Dgv(4, 0).Value))
                Ctl(Frm, "Txt_Buy_From_Qty").Text = "2"
                Ctl(Frm, "Txt_Get_Qty").Text = "10"
                CType(Ctl(Frm, "Btn_Get_Next"), Button).PerformClick()
                Frm.FuncKey_1.PerformClick()
            End Using
            Dim Code As Long = Val(Con.GetValue_Params("Select Off_Head_Code from Mast_Offer_Head where Off_Head_Name = @P0", Name) & "")
            ' The sub product rows must be a single row with category id 6 and the batch code
            ' 990801 in the item code column.
            Assert.Equal("6|990801|1", Con.GetValue_Params("Select cast(min(Off_SubPro_Category_Id) as varchar) + '|' + cast(min(Off_SubPro_Item_Code) as varchar) + '|' + cast(count(*) as varchar) from Mast_Offer_Sub_Product where Off_SubPro_Offer_Code = @P0", Code) & "")
            Assert.Equal(10D, CDec(Con.GetValue_Params("Select Off_Iss_Offer_Value from Mast_Offer_Issue where Off_Iss_Offer_Code = @P0", Code)))
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            For Each Table As String In {"Mast_Offer_Sub_Issue|Off_SubIss_Offer_Code", "Mast_Offer_Issue|Off_Iss_Offer_Code", "Mast_Offer_Sub_Product|Off_SubPro_Offer_Code", "Mast_Offer_Product|Off_Pro_Offer_Code", "Mast_Offer_Head|Off_Head_Code"}
                Con.Execute_Params("Delete from " & Table.Split("|")(0) & " where " & Table.Split("|")(1) & " in (Select Off_Head_Code from Mast_Offer_Head where Off_Head_Name = @P0)", Name)
            Next
            ' These rows go after the offer rows, in order: variant row, batch detail, batch. Each
            ' is found by the fixed code 990801.
            For Each Table As String In {"Mast_Item_Variant_Dtl|Var_Code", "Mast_Item_Batch_Dtl|BatchDtl_Code", "Mast_Item_Batch|Batch_Code"}
                Con.Execute_Params("Delete from " & Table.Split("|")(0) & " where " & Table.Split("|")(1) & " = 990801")
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Variant_Offer_With_Two_Tiers_Keeps_Its_Tag_Once()
        Dim Name As String = "Test offer " & (Now.Ticks Mod 100000)
        Dim Frm As FrmOffers = Nothing
        Try
            ' The code 990802 differs from the other variant test's 990801, so the two tests add
            ' and delete separate rows.
            Con.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Selling) values (990802, 0, 150)")
            Con.Execute_Params("Insert into Mast_Item_Batch_Dtl (BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Cur_Stock, BatchDtl_Pur_Cost) values (990802, 990802, 4, 90)")
            Con.Execute_Params("Insert into Mast_Item_Variant_Dtl (Var_Code, Var_Id, Var_BatchSum_Code, Var_Batchdtl_Code) values (990802, 'TAG990802', 990802, 990802)")
            Frm = CType(Back_Office.Open_Menu(13008), FrmOffers)
            Using Closer As New Modal_Closer
                Ctl(Frm, "Txt_Offer_Name").Text = Name
                Dim Dgv As DataGridView = Ctl(Frm, "Dgv_Variant")
                Dgv.CurrentCell = Dgv(2, 0)
                Dgv.BeginEdit(True)
                Dgv.EditingControl.Text = "TAG990802"
                Dgv.EndEdit()
                Application.DoEvents()
                ' Buy 2 get 10 off, buy 5 get 20 off: two lines on the one tag.
                For Each Tier As String In {"2|10", "5|20"}
                    Ctl(Frm, "Txt_Buy_From_Qty").Text = Tier.Split("|")(0)
                    Ctl(Frm, "Txt_Get_Qty").Text = Tier.Split("|")(1)
                    ' Each pass adds one line for the same tag, with its own buy quantity and
                    ' reward.
                    CType(Ctl(Frm, "Btn_Get_Next"), Button).PerformClick()
                Next
                Frm.FuncKey_1.PerformClick()
            End Using
            Dim Code As Long = Val(Con.GetValue_Params("Select Off_Head_Code from Mast_Offer_Head where Off_Head_Name = @P0", Name) & "")
            ' Two tiers give two product lines.
            Assert.Equal(2, CInt(Con.GetValue_Params("Select count(*) from Mast_Offer_Product where Off_Pro_Offer_Code = @P0", Code)))
            ' The tag must be stored once, as one sub product row with its batch code, not once
            ' per tier.
            Assert.Equal("990802|1", Con.GetValue_Params("Select cast(min(Off_SubPro_Item_Code) as varchar) + '|' + cast(count(*) as varchar) from Mast_Offer_Sub_Product where Off_SubPro_Offer_Code = @P0", Code) & "")
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            For Each Table As String In {"Mast_Offer_Sub_Issue|Off_SubIss_Offer_Code", "Mast_Offer_Issue|Off_Iss_Offer_Code", "Mast_Offer_Sub_Product|Off_SubPro_Offer_Code", "Mast_Offer_Product|Off_Pro_Offer_Code", "Mast_Offer_Head|Off_Head_Code"}
                Con.Execute_Params("Delete from " & Table.Split("|")(0) & " where " & Table.Split("|")(1) & " in (Select Off_Head_Code from Mast_Offer_Head where Off_Head_Name = @P0)", Name)
            Next
            For Each Table As String In {"Mast_Item_Variant_Dtl|Var_Code", "Mast_Item_Batch_Dtl|BatchDtl_Code", "Mast_Item_Batch|Batch_Code"}
                Con.Execute_Params("Delete from " & Table.Split("|")(0) & " where " & Table.Split("|")(1) & " = 990802")
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Shortcut_Key_Pressed_On_A_Menu_Row_Is_Saved_And_A_Reserved_One_Refused()
        ' The screen opens as a dialog: a timer drives it while it is up, then closes it; another closes its messages.
        Dim Seen As New List(Of String)
        ' Every 200 ms this timer closes each visible modal form other than the role screen. It
        ' records the form's texts, or "Reserved" when they mention reserved.
        Dim Boxes As New Timer With {.Interval = 200}
        AddHandler Boxes.Tick, Sub()
                                   For Each Box As Form In Application.OpenForms.Cast(Of Form).Where(Function(F) F.Modal AndAlso F.Visible AndAlso Not TypeOf F Is FrmRoleRights).ToList
                                       Seen.Add(If(Texts(Box).Contains("reserved"), "Reserved", Texts(Box))) : Box.Close()
                                   Next
                               End Sub
        ' The favourites button is read from the main form's private field, so it can be clicked
        ' and its drop-down inspected below.
        Dim Favourite As ToolStripSplitButton = GetType(FrmMain).GetField("Mnu_Favourite", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Back_Office.Main_Form())
        Dim Screen As Form = Nothing
        ' This timer stops itself on its first tick, so the role screen is driven once. Both
        ' timers tick on the UI thread while the dialog's own message loop runs.
        Dim Tick As New Timer With {.Interval = 300}
        AddHandler Tick.Tick, Sub()
                                  Tick.Stop()
                                  Dim Frm As FrmRoleRights = Application.OpenForms.OfType(Of FrmRoleRights).First
                                  Try
                                      CType(Ctl(Frm, "Btn_Load"), Button).PerformClick()
                                      ' The key combination pressed on the menu's row is captured in its shortcut column.
                                      Frm.Bp_Menu.CurrentCell = Frm.Bp_Menu.Rows.Cast(Of DataGridViewRow).First(Function(R) Val(R.Cells(1).Value & "") = 1053).Cells(11)
                                      Back_Office.Type_Key(Frm.Bp_Menu, Nothing, Keys.Control Or Keys.Shift Or Keys.Q)
                                      ' The grid's value is recorded first. No message has been
                                      ' closed by then, so it becomes Seen(0).
                                      Seen.Add("Grid " & Frm.Bp_Menu.CurrentCell.Value)
                                      ' Ctrl+S is kept for the screens' own use: refused, the saved key stays.
                                      Back_Office.Type_Key(Frm.Bp_Menu, Nothing, Keys.Control Or Keys.S)
                                  Finally
                                      ' Closing in Finally ends the dialog even if a step throws,
                                      ' so that Call_Menu returns and the test goes on.
                                      Frm.Close()
                                  End Try
                              End Sub
        Try
            Tick.Start() : Boxes.Start()
            ' Call_Menu blocks while the role screen is up, and returns once the timer has closed
            ' it.
            Back_Office.Main_Form().Call_Menu(1101)
            ' The stored value is the Keys value as an integer. Control 131072 plus Shift 65536
            ' plus Q 81 gives 196689, so the row must read "Ctrl+Shift+Q|196689".
            Assert.Equal("Ctrl+Shift+Q|" & CInt(Keys.Control Or Keys.Shift Or Keys.Q), Con.GetValue("Select Menu_ShortKey_Disp + '|' + cast(Menu_ShortKey_Value as varchar) from Mast_Menu where Menu_Id = 1053") & "")
            Assert.Equal("Grid Ctrl+Shift+Q", Seen(0))
            Assert.Contains("Reserved", Seen)
            ' FrmMain's menu items carry the saved key (its favourites are built from the same rows): the
            ' screen, open and active, is added to the favourites by their button.
            Screen = Back_Office.Open_Menu(1053)
            ' The main form takes focus and then the screen is activated, so the screen is the
            ' active one when the favourites button is clicked.
            Back_Office.Focus_Window(Back_Office.Main_Form())
            Screen.Activate()
            Favourite.PerformButtonClick()
            ' Single requires exactly one favourite item tagged 1053, and it must carry the saved
            ' combination as its shortcut.
            Assert.Equal(Keys.Control Or Keys.Shift Or Keys.Q, Favourite.DropDownItems.OfType(Of ToolStripMenuItem).Single(Function(I) Val(I.Tag & "") = 1053).ShortcutKeys)
        Finally
            ' Clicked again on the same screen, it leaves the favourites.
            If Screen IsNot Nothing AndAlso Favourite.DropDownItems.Count > 0 Then Screen.Activate() : Favourite.PerformButtonClick()
            If Screen IsNot Nothing Then Screen.Dispose()
            Tick.Dispose() : Boxes.Dispose()
            ' The menu row's shortcut is reset and the user's FavMenu setting deleted. Later runs
            ' then start from no shortcut and no favourites.
            Con.Execute("Update Mast_Menu set Menu_ShortKey_Disp = '', Menu_ShortKey_Value = 0 where Menu_Id = 1053")
            Con.Execute_Params("Delete from Mast_Config_User where Cfg_User_Code = @P0 and Cfg_KeyValue = 'FavMenu'", Login_Code)
        End Try
    End Sub

    <Fact>
    Public Sub Ctrl_With_A_Function_Key_On_A_Menu_Row_Saves_No_Letter_Shortcut()
        ' Ctrl+F5 (key code 116, the code of "t") is no letter or digit: the row keeps no shortcut.
        Dim Seen As String = Nothing
        Dim Tick As New Timer With {.Interval = 300}
        AddHandler Tick.Tick, Sub()
                                  Tick.Stop()
                                  Dim Frm As FrmRoleRights = Application.OpenForms.OfType(Of FrmRoleRights).First
                                  Try
                                      CType(Ctl(Frm, "Btn_Load"), Button).PerformClick()
                                      Frm.Bp_Menu.CurrentCell = Frm.Bp_Menu.Rows.Cast(Of DataGridViewRow).First(Function(R) Val(R.Cells(1).Value & "") = 1053).Cells(11)
                                      Back_Office.Type_Key(Frm.Bp_Menu, Nothing, Keys.Control Or Keys.F5)
                                      ' The cell's value is read before the dialog closes.
                                      ' Appending "" makes an empty cell compare as "".
                                      Seen = Frm.Bp_Menu.CurrentCell.Value & ""
                                  Finally
                                      Frm.Close()
                                  End Try
                              End Sub
        Try
            Tick.Start()
            Back_Office.Main_Form().Call_Menu(1101)
            Assert.Equal("", Seen)
            ' isnull turns null columns into "" and 0. A row with no shortcut reads "|0" whether
            ' the columns were cleared or never set.
            Assert.Equal("|0", Con.GetValue("Select isnull(Menu_ShortKey_Disp, '') + '|' + cast(isnull(Menu_ShortKey_Value, 0) as varchar) from Mast_Menu where Menu_Id = 1053") & "")
        Finally
            Tick.Dispose()
            Con.Execute("Update Mast_Menu set Menu_ShortKey_Disp = '', Menu_ShortKey_Value = 0 where Menu_Id = 1053")
        End Try
    End Sub

    ''' <summary>The texts a message box shows, in its controls and theirs.</summary>
    Private Shared Function Texts(ByVal Ctl As Control) As String
        ' The text is gathered recursively over all child controls, so a message nested in panels
        ' is still found. Each part is joined with spaces.
        Return Ctl.Text & " " & String.Join(" ", Ctl.Controls.Cast(Of Control).Select(Function(C) Texts(C)))
    End Function
End Class
