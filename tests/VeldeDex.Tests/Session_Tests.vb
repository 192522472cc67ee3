Imports Xunit
Imports VeldeDex
Imports Mibevan

''' <summary>
''' The till's session from its menu (the tables' Back to Menu) on FrmSessionTouch: started, the day's
''' bills paid in it, its report printed (raw, to the printer's spool) and ended, then settled on
''' FrmSettlement; an open ticket keeps it from ending.
''' </summary>
Public Class Session_Tests

    ''' <summary>
    ''' Started from the menu, a cash bill with change and a card bill taken in it (the bill heads carry
    ''' their cash and card), its report printed, the session ended; the settlement screen prints its
    ''' settlement and settles it.
    ''' </summary>
    <Fact>
    Public Sub Session_From_The_Menu_Takes_Bills_Ends_And_Is_Settled()
        Messages.Clear()
        Start()
        ' The day begins with no open session and no open ticket.
        Con.Execute("Update Tran_Session_Head set Sess_Closing_Time = getdate() where year(Sess_Closing_Time) = 1900")
        For Each Tbl As String In {"Tran_Ticket_Dtl", "Tran_Ticket_Head_Note", "Tran_Ticket_Dtl_Note", "Tran_Ticket_Head"}
            Con.Execute("Delete from " & Tbl)
        Next
        Using Host As FrmTouch_Host = Login()
            Dim Sess As FrmSessionTouch = Menu(Host, "Btn_Session")
            Click(Field(Sess, "Btn_Start"))
            Assert.Contains(Messages, Function(M) M.Contains("Session started successfully"))
            Dim Code As Long = Val(Value("Select Sess_Code from Tran_Session_Head where Sess_Ctr_Code = 'Till1' and year(Sess_Closing_Time) = 1900") & "")
            Assert.NotEqual(0L, Code)

            Menu(Host, "Btn_Tables")
            Sell(Open_Table(Host, "T1"), "Tea")
            Tender_Key(Host.Sales, "50", Keys.F8)
            Dim Bill As Long = Val(Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Assert.Equal(Code, CLng(Value("Select Bill_Paym_Sess_Code from Tran_Paym_Dtl where Bill_Paym_Tran_No = @P0 and Bill_Paym_TenderType = 1", Bill)))
            Assert.Equal(10D, CDec(Value("Select Bill_Cash_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Sell(Open_Table(Host, "T2"), "Coffee")
            Tender_Key(Host.Sales, "", Keys.F9)
            Assert.Equal(15D, CDec(Value("Select Bill_Card_Amt from Tran_Sales_Head where Bill_No = @P0", Bill + 1)))

            Messages.Clear()
            Sess = Menu(Host, "Btn_Session")
            Dim Spool As String = IO.Path.Combine(IO.Path.GetTempPath(), "RawPrint")
            Dim Spooled As Integer = If(IO.Directory.Exists(Spool), IO.Directory.GetFiles(Spool).Length, 0)
            Click(Field(Sess, "Btn_Print"))
            Dim Printed As String() = IO.Directory.GetFiles(Spool).OrderBy(Function(F) IO.File.GetLastWriteTime(F)).ToArray
            Assert.Equal(Spooled + 1, Printed.Length)
            Assert.Matches("Total Sales +25\.00", IO.File.ReadAllText(Printed.Last))
            Assert.True(DirectCast(Field(Sess, "Btn_End"), Cls_Button).Enabled)
            Click(Field(Sess, "Btn_End"))
            Assert.Contains(Messages, Function(M) M.Contains("Session end successfully"))
            Assert.NotEqual(1900, CDate(Value("Select Sess_Closing_Time from Tran_Session_Head where Sess_Code = @P0", Code)).Year)

            ' The newest session stands first: Enter shows it, Print prints its settlement, Settlement settles it.
            Messages.Clear()
            Dim Settle As FrmSettlement = Menu(Host, "Btn_Settlement")
            Run(Settle.DgvNavigator, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.True(Settle.PanDtl.Visible, "No session shown; dialogs: " & String.Join(" | ", Messages))
            Settle.BtnPrint.PerformClick()
            Printed = IO.Directory.GetFiles(Spool).OrderBy(Function(F) IO.File.GetLastWriteTime(F)).ToArray
            Assert.Equal(Spooled + 2, Printed.Length)
            Assert.Matches("Total Sales : +25\.00(.|\n)*Cash +10\.00(.|\n)*Card +15\.00", IO.File.ReadAllText(Printed.Last))
            Settle.BtnSettlement.PerformClick()
            Assert.Equal(2, CInt(Value("Select Sess_Status from Tran_Session_Head where Sess_Code = @P0", Code)))
            Assert.Empty(Messages)
        End Using
    End Sub

    ''' <summary>A ticket still open on a table keeps the session from ending: both buttons off, and the screen says why.</summary>
    <Fact>
    Public Sub Open_Ticket_Keeps_The_Session_Open()
        Messages.Clear()
        Free_Table(4)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Sell(Open_Table(Host, "T4"), "Coffee")
            Tender_Key(Host.Sales, "", Keys.F6)
            Dim Sess As FrmSessionTouch = Menu(Host, "Btn_Session")
            Assert.False(DirectCast(Field(Sess, "Btn_End"), Cls_Button).Enabled)
            Assert.Contains("open ticket", DirectCast(Field(Sess, "Lbl_Pend"), Label).Text)
            Sess.Close()
        End Using
        Free_Table(4)
    End Sub

    ''' <summary>
    ''' A session started and not ended, then the settlement screen opened with the auto-close days (0/71) at
    ''' their default (unset): the session stays open, not settled, and Enter on it keeps its Settlement off.
    ''' </summary>
    <Fact>
    Public Sub Settlement_Screen_Leaves_An_Open_Session_Open()
        Messages.Clear()
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Dim Code As Long = Val(Value("Select Sess_Code from Tran_Session_Head where Sess_Ctr_Code = 'Till1' and year(Sess_Closing_Time) = 1900") & "")
            Assert.NotEqual(0L, Code)
            Assert.Equal(0, Val(Get_Config_Value(0, 71)))
            Dim Settle As FrmSettlement = Menu(Host, "Btn_Settlement")
            Assert.Equal(0, CInt(Value("Select Sess_Status from Tran_Session_Head where Sess_Code = @P0", Code)))
            Run(Settle.DgvNavigator, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.True(Settle.PanDtl.Visible, "No session shown; dialogs: " & String.Join(" | ", Messages))
            Assert.Equal("Open", Settle.LblStatus.Text)
            Assert.False(Settle.BtnSettlement.Enabled)
        End Using
    End Sub

    ''' <summary>A company address line wider than the slip's 40 columns: the settlement's slip still shows, the address on it.</summary>
    <Fact>
    Public Sub Settlement_Slip_Shows_A_Company_Address_Wider_Than_The_Slip()
        Messages.Clear()
        Dim Address As String = InstComp_Address_Print
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Try
                InstComp_Address_Print = "No. 12, First Main Road, Gandhi Nagar, Adyar, Chennai"
                ' Enter shows the newest session with its slip beside it.
                Dim Settle As FrmSettlement = Menu(Host, "Btn_Settlement")
                Run(Settle.DgvNavigator, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                Assert.Empty(Messages)
                Assert.Contains(InstComp_Address_Print, Settle.Rtb_Print.Text)
            Finally
                InstComp_Address_Print = Address
            End Try
        End Using
    End Sub
End Class
