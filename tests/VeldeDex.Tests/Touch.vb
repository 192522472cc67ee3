Imports Xunit
Imports VeldeDex
Imports Mibevan

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The touch POS as a user reaches it, for the job tests: the till's registration beside the program,
''' the start-up loads, the PIN login of the seeded admin behind the licence check, the table screen and
''' the sales screen of a table; a timer closes the modal messages, keeping their text.
''' </summary>
Friend Module Touch

    Friend ReadOnly Messages As New List(Of String)
    Private Started As Boolean
    Private Pin_Typed As Boolean
    Private Pin As String
    Private Host As FrmTouch_Host
    Private WithEvents Tick As Timer

    ''' <summary>Logs in with the PIN and returns the till's window on its table screen.</summary>
    Friend Function Login(Optional ByVal Pin As String = "1234") As FrmTouch_Host
        Touch.Pin = Pin
        Start()
        Pin_Typed = False
        Host = New FrmTouch_Host
        Host.Show()
        Wait(Function() Host.Tables IsNot Nothing Or (Pin_Typed And Messages.Count > 0), 30)
        ' A login that opens the tables shows the licence check's notice of the demo's days left, no dialog of the job under test.
        If Host.Tables IsNot Nothing Then Messages.Clear()
        Return Host
    End Function

    ''' <summary>The till's start, once: its registration and ConfigVar.ini beside the program, then the start-up loads.</summary>
    Friend Sub Start()
        If Not Started Then
            Dim Folder As String = AppDomain.CurrentDomain.BaseDirectory
            Dim Register As New ZendeNo.Cls_RegisterIni With {.Registry_File_Path = Folder, .Get_Installation_Type = "Server",
                .Get_Till_Name = "Till1", .Get_Server_DataSource = "localhost," & If(Environment.GetEnvironmentVariable("SQLSERVER_PORT"), "14330"), .Get_Server_Password = "StandIn_sa1"}
            Assert.Equal("", Register.Write())
            IO.File.WriteAllText(IO.Path.Combine(Folder, "ConfigVar.ini"), "Touch_Pos=1" & vbCrLf)
            Tick = New Timer With {.Interval = 150}
            Tick.Start()
            ModStart_Touch.Start_Up()
            Started = True
        End If
    End Sub

    ''' <summary>Picks the steward and the table (by its Table_Id) on the table screen: the sales screen opens.</summary>
    Friend Function Open_Table(ByVal Host As FrmTouch_Host, ByVal Table_Id As String) As FrmSalesTouch
        Click(Buttons(Host.Tables.Controls.Find("Pan_Steward", True)(0)).First(Function(B) B.DView?.Count > 0))
        Click(Buttons(Host.Tables.Controls.Find("Btn_Table", True)(0)).First(Function(B) B.DView?.Count > 0 AndAlso B.DView(0)("Table_Id") & "" = Table_Id))
        Application.DoEvents()
        Assert.True(Host.Sales IsNot Nothing AndAlso Host.Sales.Visible, "No sales screen; dialogs: " & String.Join(" | ", Messages))
        Return Host.Sales
    End Function

    Private Sub Tick_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Tick.Tick
        For Each Frm As Form In Application.OpenForms.Cast(Of Form).ToList
            If TypeOf Frm Is FrmLoginTouch Then
                If Pin_Typed Or Not Frm.Visible Then Continue For
                Pin_Typed = True
                Dim Pin_Box As Control = Frm.Controls.Find("Txt_Pin", True)(0)
                Pin_Box.Text = Pin
                ' The PIN's Enter on its box takes it, behind the licence check (MyLic.Check_Validity).
                Frm.BeginInvoke(Sub() Run(Pin_Box, "OnKeyDown", New KeyEventArgs(Keys.Enter)))
            ElseIf Frm.Modal Then
                Messages.Add(Frm.Text & ": " & Frm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(Frm) & String.Join(" ", Frm.Controls.Cast(Of Control).SelectMany(Function(C) C.Controls.Cast(Of Control).Concat({C})).Select(Function(C) C.Text)))
                Frm.Close()
                ' A refused PIN: the user leaves the login (Escape), which closes the till's window.
                If Not Messages.Last.Contains("User not found") Then Continue For
                For Each Pin_Form As FrmLoginTouch In Application.OpenForms.OfType(Of FrmLoginTouch).Where(Function(L) Pin_Typed And L.Visible).ToList
                    Pin_Form.BeginInvoke(Sub() Run(Pin_Form.Controls.Find("Txt_Pin", True)(0), "OnKeyDown", New KeyEventArgs(Keys.Escape)))
                Next
            End If
        Next
    End Sub

    ''' <summary>Starts the day's session on FrmSessionTouch where none is open (the screen closes itself).</summary>
    Friend Sub Start_Session()
        Dim Sess As New FrmSessionTouch
        Sess.Show()
        Dim Start As Cls_Button = Field(Sess, "Btn_Start")
        If Start.Enabled Then Click(Start) Else Sess.Close()
        ' The start's own "Session started successfully" is no dialog of the job under test.
        Messages.Clear()
    End Sub

    ''' <summary>
    ''' The tables' Back to Menu, then the menu's button Name: the screen it opens over the menu (Nothing
    ''' when it opens none).
    ''' </summary>
    Friend Function Menu(ByVal Host As FrmTouch_Host, ByVal Name As String) As Form
        If Host.Tables.Visible Then Click(Host.Tables.Controls.Find("Btn_Back", True)(0))
        Click(Host.Controls.Find(Name, True)(0))
        Application.DoEvents()
        Return Host.Controls.OfType(Of Form).FirstOrDefault(Function(F) F IsNot Host.Tables AndAlso F.Visible)
    End Function

    ''' <summary>No open ticket on dine-in table Table_No (what an earlier run left there).</summary>
    Friend Sub Free_Table(ByVal Table_No As Integer)
        Start()
        For Each Tbl As String In {"Tran_Ticket_Dtl", "Tran_Ticket_Head_Note", "Tran_Ticket_Dtl_Note", "Tran_Ticket_Head"}
            Con.Execute_Params("Delete from " & Tbl & " where Bill_No in (Select Bill_No from Tran_Ticket_Head where Bill_Table_No = @P0)", Table_No)
        Next
    End Sub

    ''' <summary>Taps the item buttons of the sales screen by name, one after another.</summary>
    Friend Sub Sell(ByVal Sales As FrmSalesTouch, ParamArray Items() As String)
        Dim Prods = Buttons(Sales.Controls.Find("ProdPanel", True)(0)).Where(Function(B) B.DView?.Count > 0).ToList
        For Each Item As String In Items
            Click(Prods.First(Function(B) B.DView(0)("Item_Name") & "" = Item))
        Next
    End Sub

    ''' <summary>Types Text into the sales screen's tender box and presses Key there (F6 save, F8 cash, F9 card).</summary>
    Friend Sub Tender_Key(ByVal Sales As FrmSalesTouch, ByVal Text As String, ByVal Key As Keys)
        Dim Tender As Cls_Tender = Field(Sales, "Panel_Tender")
        Dim Box As Control = Field(Tender, "Txt_Search")
        Box.Text = Text
        Run(Box, "OnKeyDown", New KeyEventArgs(Key))
        Application.DoEvents()
    End Sub

    ''' <summary>The printouts the CUPS PDF printer has written so far.</summary>
    Friend Function Printouts() As Integer
        Dim Folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Return If(IO.Directory.Exists(Folder), IO.Directory.GetFiles(Folder, "*.pdf").Length, 0)
    End Function

    ''' <summary>Lets the screens work until Done holds (or Seconds pass).</summary>
    Friend Sub Wait(ByVal Done As Func(Of Boolean), Optional ByVal Seconds As Integer = 60)
        Dim Until As Date = Now.AddSeconds(Seconds)
        Do While Not Done() And Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Taps a touch button on its face (its item label, which covers it; the button itself without one).</summary>
    Friend Sub Click(ByVal Button As Cls_Button)
        Tap(If(Button.Controls.Find("Lbl_Item", False).FirstOrDefault, Button))
    End Sub

    ''' <summary>
    ''' A finger on a control: pressed, then let go, which clicks it before its MouseUp, as WinForms raises them (a
    ''' table's button reads its status at MouseUp).
    ''' </summary>
    Friend Sub Tap(ByVal Ctl As Control)
        Dim Finger As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
        Run(Ctl, "OnMouseDown", Finger)
        Run(Ctl, "OnClick", Finger)
        Run(Ctl, "OnMouseUp", Finger)
    End Sub

    ''' <summary>The touch buttons inside Parent.</summary>
    Friend Function Buttons(ByVal Parent As Control) As IEnumerable(Of Cls_Button)
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(C) If(TypeOf C Is Cls_Button, {DirectCast(C, Cls_Button)}, Buttons(C)))
    End Function

    ''' <summary>Runs a member of a screen or panel (its key handler, for one), as its key or button would.</summary>
    Friend Function Run(ByVal Obj As Object, ByVal Member As String, ParamArray Args() As Object) As Object
        Return Obj.GetType().GetMethod(Member, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(Obj, Args)
    End Function

    ''' <summary>A field of a screen or panel (one of its panels, for one).</summary>
    Friend Function Field(ByVal Obj As Object, ByVal Name As String) As Object
        Return Obj.GetType().GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(Obj)
    End Function

    ''' <summary>One value from the database.</summary>
    Friend Function Value(ByVal Sql As String, ParamArray Args() As Object) As Object
        Con.Remove_DataTable("Test_Value", False)
        Con.Fill_DataSet_Params(Sql, "Test_Value", Args)
        Dim Dt As DataTable = Con_DataSet.Tables("Test_Value")
        Return If(Dt.Rows.Count = 0, Nothing, Dt.Rows(0)(0))
    End Function
End Module
