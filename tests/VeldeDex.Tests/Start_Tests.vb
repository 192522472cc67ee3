Imports Xunit
Imports VeldeDex

''' <summary>
''' The touch POS's start against the SQL Server stand-in: Register.ini and ConfigVar.ini (Touch_Pos)
''' beside the program, the start-up loads with the touch-till tables, the PIN login of the seeded
''' admin behind the licence check (demo state), then the table screen in the till's window, where
''' a steward and a table open the sales screen.
''' </summary>
Public Class Start_Tests

    <Fact>
    Public Sub Pin_Login_Opens_The_Tables()
        Dim Folder As String = AppDomain.CurrentDomain.BaseDirectory
        Dim Register As New ZendeNo.Cls_RegisterIni With {.Registry_File_Path = Folder, .Get_Installation_Type = "Server",
            .Get_Till_Name = "Till1", .Get_Server_DataSource = "localhost,14330", .Get_Server_Password = "StandIn_sa1"}
        Assert.Equal("", Register.Write())
        IO.File.WriteAllText(IO.Path.Combine(Folder, "ConfigVar.ini"), "Touch_Pos=1" & vbCrLf)

        ' The login is modal: type the PIN into it and post an Enter, so that this timer keeps closing
        ' the other dialogs (the licence check's), keeping their text.
        Dim Messages As New List(Of String)
        Dim Typed As Boolean
        Dim Tick As New Timer With {.Interval = 200}
        AddHandler Tick.Tick, Sub()
                                  For Each Frm As Form In Application.OpenForms.Cast(Of Form).ToList
                                      If TypeOf Frm Is FrmLoginTouch Then
                                          If Typed Or Not Frm.Visible Then Continue For
                                          Typed = True
                                          Dim Pin As Control = Frm.Controls.Find("Txt_Pin", True)(0)
                                          Pin.Text = "1234"
                                          Frm.BeginInvoke(Sub() GetType(FrmLoginTouch).GetMethod("Obj_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                                              .Invoke(Frm, {Pin, New KeyEventArgs(Keys.Enter)}))
                                      ElseIf Frm.Modal Then
                                          Messages.Add(Frm.Text & ": " & Frm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(Frm)) : Frm.Close()
                                      End If
                                  Next
                              End Sub
        Tick.Start()
        Dim Host As FrmTouch_Host = Nothing
        Try
            ModStart_Touch.Start_Up()
            Host = New FrmTouch_Host
            Host.Show()
            Dim Until As Date = Now.AddSeconds(60)
            Do While Host.Tables Is Nothing And Now < Until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Assert.True(Host.Tables IsNot Nothing, "No table screen; dialogs: " & String.Join(" | ", Messages))
            Assert.True(Host.Tables.Visible)
            ' Its order-type bar (Dine In is order type 1) with Back to Menu, and the tables.
            Assert.NotEmpty(Host.Tables.Controls.Find("1", True))
            Assert.Single(Host.Tables.Controls.Find("Btn_Back", True))

            ' Picking a steward and a table opens the sales screen with its item buttons.
            Messages.Clear()
            Click(Buttons(Host.Tables.Controls.Find("Pan_Steward", True)(0)).First(Function(B) B.DView?.Count > 0))
            Click(Buttons(Host.Tables.Controls.Find("Btn_Table", True)(0)).First(Function(B) B.DView?.Count > 0))
            Application.DoEvents()
            Assert.True(Host.Sales IsNot Nothing AndAlso Host.Sales.Visible, "No sales screen; dialogs: " & String.Join(" | ", Messages))
            Assert.Contains(Buttons(Host.Sales.Controls.Find("ProdPanel", True)(0)), Function(B) B.DView?.Count > 0)
            Assert.Empty(Messages)
        Finally
            Tick.Dispose()
            Host?.Dispose()
        End Try
    End Sub

    Private Shared Sub Click(ByVal Button As Cls_Button)
        GetType(Cls_Button).GetMethod("Obj_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Button, {Button, EventArgs.Empty})
    End Sub

    Private Shared Function Buttons(ByVal Parent As Control) As IEnumerable(Of Cls_Button)
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(C) If(TypeOf C Is Cls_Button, {DirectCast(C, Cls_Button)}, Buttons(C)))
    End Function
End Class
