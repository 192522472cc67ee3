Imports Xunit
Imports Mibevan
Public Class Zz_Scratch_Tests
    Shared Sub New()
        Back_Office.Main_Form()
    End Sub
    <Fact>
    Public Sub Explore_8021()
        Dim Out As New Logger("/tmp/h4/8021.txt")
        Con.Execute("Delete from Tran_Sto_Transport_Dtl where Trans_Sto_No = 987767")
        Con.Execute("Delete from Tran_STO_Head where Sto_No = 987767")
        Con.Execute("Delete from Mast_Branch where Branch_Code = 98778")
        Con.Execute("Delete from Mast_Delivery_Boy where DelBoy_Code = 98778")
        Con.Execute("Insert into Mast_Delivery_Boy (DelBoy_Code, DelBoy_Id, DelBoy_Name, DelBoy_Status) values (98778, 'DB98778', 'Test driver 98778', 1)")
        Con.Execute("Insert into Mast_Branch (Branch_Code, Branch_Id, Branch_Name, Branch_Status) values (98778, 'B98778', 'Test branch 98778', 1)")
        Con.Execute("Insert into Tran_STO_Head (Sto_No, Sto_Branch_Code, Sto_Ref_No, Sto_Date, Sto_Net_Amt) values (987767, 98778, 987767, getdate(), 140)")
        Using Closer As New Modal_Closer
            Try
                Dim Frm As FrmDistItem = Back_Office.Open_Menu(8021)
                Application.DoEvents()
                Dim Field = Function(Name As String) Frm.GetType().GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm)
                Out.Add("open: " & String.Join(" | ", Closer.Texts))
                Frm.FuncKey_1.PerformClick()
                Application.DoEvents()
                Out.Add("after F1: " & String.Join(" | ", Closer.Texts))
                Dim Drv As ComboBox = Field("CmbDriver")
                Out.Add("drivers " & Drv.Items.Count & " idx " & Drv.SelectedIndex)
                Drv.Text = "Test driver 98778"
                Out.Add("drv " & Drv.SelectedIndex & " " & Drv.SelectedValue)
                CType(Field("Txt_Veichle"), Control).Text = "KL-07-AB-1234"
                CType(Field("ButSto"), Button).PerformClick()
                Dim Lov As ZendeNo.Bp_Lov = Field("Lov_Rows")
                Out.Add("lov " & Lov.Visible & " rows " & Lov.Mast_Lov.RowCount)
                Lov.TxtSearch.Text = "987767"
                Back_Office.Type_Key(Lov.TxtSearch, Nothing, Keys.Insert)
                Back_Office.Type_Key(Lov.TxtSearch, Nothing, Keys.Enter)
                Dim Grid As DataGridView = Field("Dgv_Item")
                Out.Add("rows " & Grid.RowCount)
                For Each R As DataGridViewRow In Grid.Rows
                    Out.Add(String.Join(";", R.Cells.Cast(Of DataGridViewCell).Select(Function(C) Grid.Columns(C.ColumnIndex).Name & "=" & C.Value)))
                Next
                Grid.Item("Box", 0).Value = 3
                Frm.FuncKey_1.PerformClick()
                Application.DoEvents()
                Out.Add("after F1: " & String.Join(" | ", Closer.Texts))
                Out.Add("saved: " & Con.GetValue("Select Trans_Veichle_No + '|' + cast(Trans_Driver_Id as varchar) + '|' + cast(Trans_Box as varchar) from Tran_Sto_Transport_Dtl where Trans_Sto_No = 987767"))
                Frm.Dispose()
            Catch ex As Exception
                Out.Add(" EX " & ex.ToString)
            End Try
            Application.DoEvents()
        End Using
    End Sub
End Class

Public Class Logger
    Inherits List(Of String)
    Private F As String
    Public Sub New(ByVal File As String)
        F = File : IO.File.WriteAllText(F, "")
    End Sub
    Public Shadows Sub Add(ByVal S As String)
        IO.File.AppendAllText(F, S & vbLf)
    End Sub
End Class
