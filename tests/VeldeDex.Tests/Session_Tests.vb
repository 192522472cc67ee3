Imports Xunit
Imports VeldeDex
Imports Mibevan

''' <summary>
''' The till's session on FrmSessionTouch: started, the day's bills paid in it, its settlement printed
''' (raw, to the printer's spool) and ended; an open ticket keeps it from ending.
''' </summary>
Public Class Session_Tests

    <Fact>
    Public Sub Session_Starts_Takes_Bills_And_Ends_With_Its_Settlement()
        Messages.Clear()
        Start()
        ' The day begins with no open session and no open ticket.
        Con.Execute("Update Tran_Session_Head set Sess_Closing_Time = getdate() where year(Sess_Closing_Time) = 1900")
        For Each Tbl As String In {"Tran_Ticket_Dtl", "Tran_Ticket_Head_Note", "Tran_Ticket_Dtl_Note", "Tran_Ticket_Head"}
            Con.Execute("Delete from " & Tbl)
        Next
        Using Host As FrmTouch_Host = Login()
            Dim Sess As New FrmSessionTouch
            Sess.Show()
            Run(Sess, "Obj_Button_Selected", Field(Sess, "Btn_Start"), New DataView)
            Assert.Contains(Messages, Function(M) M.Contains("Session started successfully"))
            Dim Code As Long = Val(Value("Select Sess_Code from Tran_Session_Head where Sess_Ctr_Code = 'Till1' and year(Sess_Closing_Time) = 1900") & "")
            Assert.NotEqual(0L, Code)

            Sell(Open_Table(Host, "T1"), "Tea")
            Tender_Key(Host.Sales, "", Keys.F8)
            Dim Bill As Long = Val(Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Assert.Equal(Code, CLng(Value("Select Bill_Paym_Sess_Code from Tran_Paym_Dtl where Bill_Paym_Tran_No = @P0 and Bill_Paym_TenderType = 1", Bill)))

            Messages.Clear()
            Sess = New FrmSessionTouch
            Sess.Show()
            Dim Spool As String = IO.Path.Combine(IO.Path.GetTempPath(), "RawPrint")
            Dim Spooled As Integer = If(IO.Directory.Exists(Spool), IO.Directory.GetFiles(Spool).Length, 0)
            Run(Sess, "Obj_Button_Selected", Field(Sess, "Btn_Print"), New DataView)
            Dim Printed As String() = IO.Directory.GetFiles(Spool).OrderBy(Function(F) IO.File.GetLastWriteTime(F)).ToArray
            Assert.Equal(Spooled + 1, Printed.Length)
            Assert.Matches("Total Sales +10\.00", IO.File.ReadAllText(Printed.Last))
            Assert.True(DirectCast(Field(Sess, "Btn_End"), Cls_Button).Enabled)
            Run(Sess, "Obj_Button_Selected", Field(Sess, "Btn_End"), New DataView)
            Assert.Contains(Messages, Function(M) M.Contains("Session end successfully"))
            Assert.NotEqual(1900, CDate(Value("Select Sess_Closing_Time from Tran_Session_Head where Sess_Code = @P0", Code)).Year)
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
            Dim Sess As New FrmSessionTouch
            Sess.Show()
            Assert.False(DirectCast(Field(Sess, "Btn_End"), Cls_Button).Enabled)
            Assert.Contains("open ticket", DirectCast(Field(Sess, "Lbl_Pend"), Label).Text)
            Sess.Close()
        End Using
        Free_Table(4)
    End Sub
End Class
