Imports Xunit
Imports Mibevan

''' <summary>
''' Lines typed one after another with the keys, Enter between the cells, into the line grids (004's Bp_Dgv) of the
''' auto reorder (2003), the repack scheduler (9006, its Load pressed with Alt+1 while the reorder is open too), the
''' purchase acknowledgement (2016) and the loyalty entry (7001), then saved with F2: each line lands in its own row.
''' </summary>
Public Class Grid_Lines_Tests

    Shared Sub New()
        Back_Office.Main_Form()
    End Sub

    Private Shared Function Value(ByVal Sql As String, ParamArray Args() As Object) As Double
        Return Val(Con.GetValue_Params(Sql, Args) & "")
    End Function

    ''' <summary>Presses Alt+Key as the keyboard does: its character message (WM_SYSCHAR) to the focused control of Frm.</summary>
    Private Shared Sub Press_Alt(ByVal Frm As Form, ByVal Key As Char)
        Dim Focused As Control = Frm.ActiveControl
        While TypeOf Focused Is ContainerControl AndAlso CType(Focused, ContainerControl).ActiveControl IsNot Nothing
            Focused = CType(Focused, ContainerControl).ActiveControl
        End While
        Dim M As Message = Message.Create(Focused.Handle, &H106, New IntPtr(AscW(Key)), IntPtr.Zero)
        Focused.PreProcessMessage(M)
        Application.DoEvents()
    End Sub

    ''' <summary>Opens Menu_Id and takes the test distributor typed into its name, Enter on the name and on its list.</summary>
    Private Shared Function Open_Reorder(ByVal Menu_Id As Integer) As Form
        Dim Frm As Form = Back_Office.Open_Menu(Menu_Id)
        Application.DoEvents()
        Frm.Controls.Find("Txt_DistName", True).Single.Focus()
        Back_Office.Press_Keys(Frm, "Test dist 987701")
        Back_Office.Press_Keys(Frm, "")
        Return Frm
    End Function

    <Fact>
    Public Sub Reorder_And_Repack_Schedule_Take_The_Lines_Typed_After_Alt_1()
        Purchase_Tests.Add_Masters()
        Con.Execute_Params("Insert into Mast_Dist_Item_Dtl (DistItem_Dist_Code, DistItem_Item_Code, DistItem_Cost, DistItem_Mrp) values (@P0, @P1, 10, 16), (@P0, @P2, 20, 32)", Purchase_Tests.Dist, Purchase_Tests.Item1, Purchase_Tests.Item2)
        Dim Reorder As Form = Nothing, Schedule As Form = Nothing
        Try
            Using Closer As New Modal_Closer
                ' The order: Alt+1 loads the distributor's items, then 5 and 6 typed into their Order Qty, Enter after each.
                Reorder = Open_Reorder(2003)
                Press_Alt(Reorder, "1"c)
                Back_Office.Press_Keys(Reorder, "5")
                Back_Office.Press_Keys(Reorder, "6")
                Back_Office.Press_Keys(Reorder, "", Keys.F2)
                Dim Order As String = "Select sum(PurOrd_Qty) from Tran_PurcOrd_Dtl where PurOrd_Item_Code = @P1 and PurOrd_No in (Select PurOrd_No from Tran_PurcOrd_Head where PurOrd_Dist_Code = @P0)"
                Assert.Equal({5.0, 6.0}, {Value(Order, Purchase_Tests.Dist, Purchase_Tests.Item1), Value(Order, Purchase_Tests.Dist, Purchase_Tests.Item2)})
                ' The repack schedule opened over the reorder, whose Load button has the same Alt+1: the schedule's loads.
                Schedule = Open_Reorder(9006)
                Press_Alt(Schedule, "1"c)
                Back_Office.Press_Keys(Schedule, "2")
                Back_Office.Press_Keys(Schedule, "3")
                Back_Office.Press_Keys(Schedule, "", Keys.F2)
                Dim Repack As String = "Select sum(RpkSch_Qty) from Tran_RepackSch_Dtl where RpkSch_Item_Code = @P0"
                Assert.Equal({2.0, 3.0}, {Value(Repack, Purchase_Tests.Item1), Value(Repack, Purchase_Tests.Item2)})
                Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("CellEndEdit"))
            End Using
        Finally
            If Schedule IsNot Nothing Then Schedule.Dispose()
            If Reorder IsNot Nothing Then Reorder.Dispose()
            Con.Execute_Params("Delete from Tran_RepackSch_Head where RpkSch_No in (Select RpkSch_No from Tran_RepackSch_Dtl where RpkSch_Item_Code in (@P0, @P1))", Purchase_Tests.Item1, Purchase_Tests.Item2)
            Con.Execute_Params("Delete from Tran_RepackSch_Dtl where RpkSch_Item_Code in (@P0, @P1)", Purchase_Tests.Item1, Purchase_Tests.Item2)
            Con.Execute_Params("Delete from Tran_PurcOrd_Dtl where PurOrd_No in (Select PurOrd_No from Tran_PurcOrd_Head where PurOrd_Dist_Code = @P0)", Purchase_Tests.Dist)
            Con.Execute_Params("Delete from Tran_PurcOrd_Head where PurOrd_Dist_Code = @P0", Purchase_Tests.Dist)
            Purchase_Tests.Remove_Masters()
        End Try
    End Sub

    <Fact>
    Public Sub Repack_Schedule_Prints_A_Company_Name_Longer_Than_Half_The_Slip()
        Purchase_Tests.Add_Masters()
        Con.Execute_Params("Insert into Mast_Dist_Item_Dtl (DistItem_Dist_Code, DistItem_Item_Code, DistItem_Cost, DistItem_Mrp) values (@P0, @P1, 10, 16)", Purchase_Tests.Dist, Purchase_Tests.Item1)
        Dim Comp_Name As String = InstComp_Name, Slip As String = IO.Path.Combine(MyappPath, "RepackSchPrint.txt")
        Dim Schedule As Form = Nothing
        ' Yes to "Do you want to print Repack Scheduler ?"; every other dialog is closed.
        Dim Answer As New Timer With {.Interval = 200}
        AddHandler Answer.Tick, Sub()
                                    For Each Dlg In Application.OpenForms.Cast(Of Form).Where(Function(F) F.Modal).ToList
                                        Dim Box As Type = Dlg.GetType()
                                        Do Until Box Is Nothing OrElse Box.GetField("Button_1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) IsNot Nothing
                                            Box = Box.BaseType
                                        Loop
                                        Dim Yes As Button = If(Box Is Nothing, Nothing, CType(Box.GetField("Button_1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Dlg), Button))
                                        If Yes IsNot Nothing AndAlso Yes.Text = "&Yes" Then Yes.PerformClick() Else Dlg.Close()
                                    Next
                                End Sub
        Try
            ' A company name of 31 characters, longer than half the 40-column slip it is printed double size on.
            InstComp_Name = "Sri Lakshmi Super Market Stores"
            IO.File.Delete(Slip)
            Answer.Start()
            Schedule = Open_Reorder(9006)
            Press_Alt(Schedule, "1"c)
            Back_Office.Press_Keys(Schedule, "2")
            Back_Office.Press_Keys(Schedule, "", Keys.F2)
            Assert.True(IO.File.Exists(Slip), "No repack schedule slip")
            Assert.Contains("Sri Lakshmi Super Market Stores", IO.File.ReadAllText(Slip))
        Finally
            Answer.Dispose()
            InstComp_Name = Comp_Name
            If Schedule IsNot Nothing Then Schedule.Dispose()
            Con.Execute_Params("Delete from Tran_RepackSch_Head where RpkSch_No in (Select RpkSch_No from Tran_RepackSch_Dtl where RpkSch_Item_Code = @P0)", Purchase_Tests.Item1)
            Con.Execute_Params("Delete from Tran_RepackSch_Dtl where RpkSch_Item_Code = @P0", Purchase_Tests.Item1)
            Purchase_Tests.Remove_Masters()
        End Try
    End Sub

    <Fact>
    Public Sub Acknowledgement_Takes_Two_Invoices_Typed_Line_After_Line()
        Purchase_Tests.Add_Masters()
        Dim Frm As Form = Nothing
        Try
            Using Closer As New Modal_Closer
                Frm = Back_Office.Open_Menu(2016)
                Application.DoEvents()
                ' The distributor and Enter leave the keys on the invoice grid; Enter walks to the first line's Inv Date.
                Frm.Controls.Find("TxtDistName", True).Single.Focus()
                Back_Office.Press_Keys(Frm, "Test dist 987701")
                Back_Office.Press_Keys(Frm, "")
                For Each Cell As String In {Today.ToString("dd/MM/yyyy"), "AK/987711", "104", Today.ToString("dd/MM/yyyy"), "AK/987712", "176"}
                    Back_Office.Press_Keys(Frm, Cell)
                Next
                Back_Office.Press_Keys(Frm, "", Keys.F2)
                Dim Invoice As String = "Select sum(PurAck_Inv_Amt) from Tran_PurAck_Dtl where PurAck_Dist_Code = @P0 and PurAck_Inv_No = @P1"
                Assert.Equal({104.0, 176.0}, {Value(Invoice, Purchase_Tests.Dist, "AK/987711"), Value(Invoice, Purchase_Tests.Dist, "AK/987712")})
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Tran_PurAck_Dtl where PurAck_Dist_Code = @P0", Purchase_Tests.Dist)
            Purchase_Tests.Remove_Masters()
        End Try
    End Sub

    <Fact>
    Public Sub Loyalty_Takes_Two_Earning_Slabs_Typed_Line_After_Line()
        Dim Frm As FrmLoyaltyMast = Nothing
        Try
            Using Closer As New Modal_Closer
                Back_Office.Main_Form().Call_Menu(7001)
                Frm = Back_Office.Main_Form().MdiChildren.OfType(Of FrmLoyaltyMast).First
                Application.DoEvents()
                Dim Grid = Function(Name As String) CType(Frm.GetType.GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm), DataGridView)
                Frm.Controls.Find("Txt_Id", True).Single.Text = "LY987711" : Frm.Controls.Find("Txt_Name", True).Single.Text = "Test loyalty 987711"
                ' The earning slabs from the first line's Start Amt (clicked): 1-1000 a point every 100, then Enter past the
                ' second line's start (1001, the screen's), 5000, 2 points every 100.
                Grid("Dgv_Loyalty").Focus() : Grid("Dgv_Loyalty").CurrentCell = Grid("Dgv_Loyalty").Item(1, 0)
                For Each Cell As String In {"1", "1000", "100", "1", "", "5000", "100"}
                    Back_Office.Press_Keys(Frm, Cell)
                Next
                ' The last cell left with Tab: an Enter there would begin a third slab (the screen fills its start, 5001).
                Back_Office.Press_Keys(Frm, "2", Keys.Tab)
                ' The redeeming slab, F2 pressed in its last cell being typed.
                Grid("Dgv_Redeem").Focus() : Grid("Dgv_Redeem").CurrentCell = Grid("Dgv_Redeem").Item(1, 0)
                For Each Cell As String In {"1", "1000", "100"}
                    Back_Office.Press_Keys(Frm, Cell)
                Next
                Back_Office.Press_Keys(Frm, "10", Keys.F2)
                Dim Code As Long = CLng(Con.GetValue_Params("Select LoyPrg_Code from Mast_LoyaltyPrg where LoyPrg_ID = 'LY987711'"))
                Dim Slab As String = "Select LoyPrg_Offer_Value from Mast_LoyaltyPrg_Dtl where LoyPrg_Code = @P0 and LoyPrg_Type = 1 and LoyPrg_Start_Value = @P1 and LoyPrg_End_Value = @P2"
                Assert.Equal({1.0, 2.0}, {Value(Slab, Code, 1, 1000), Value(Slab, Code, 1001, 5000)})
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Mast_LoyaltyPrg_Dtl where LoyPrg_Code in (Select LoyPrg_Code from Mast_LoyaltyPrg where LoyPrg_ID = 'LY987711')")
            Con.Execute_Params("Delete from Mast_LoyaltyPrg where LoyPrg_ID = 'LY987711'")
        End Try
    End Sub

    <Fact>
    Public Sub Loyalty_Slab_Line_Begun_By_Enter_Is_Deleted_With_No_Error_Box()
        Dim Frm As FrmLoyaltyMast = Nothing
        Try
            Using Closer As New Modal_Closer
                Back_Office.Main_Form().Call_Menu(7001)
                Frm = Back_Office.Main_Form().MdiChildren.OfType(Of FrmLoyaltyMast).First
                Application.DoEvents()
                Dim Grid = CType(Frm.GetType.GetField("Dgv_Loyalty", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm), DataGridView)
                ' Two slabs; the Enter after the second's reward begins a third line (its start, 5001, the screen's).
                Grid.Focus() : Grid.CurrentCell = Grid.Item(1, 0)
                For Each Cell As String In {"1", "1000", "100", "1", "", "5000", "100", "2"}
                    Back_Office.Press_Keys(Frm, Cell)
                Next
                Assert.Equal("5001", Grid.Item(1, 2).FormattedValue & "")
                ' Delete takes that line off; the cursor goes to the slab before.
                Back_Office.Press_Keys(Frm, "", Keys.Delete)
                Assert.Empty(Closer.Texts)
                Assert.Equal({"", 1}, {Grid.Item(1, 2).FormattedValue & "", Grid.CurrentCell.RowIndex})
            End Using
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
        End Try
    End Sub
End Class
