Imports Xunit
Imports VeldeDex
Imports Mibevan

''' <summary>
''' The bill printed offline: the till that has gone offline keeps its bill in the Off_Tran_* tables, and
''' Cls_Print.Print_Restaurant prints it from there (not from the unreachable server's tables).
''' </summary>
Public Class Offline_Print_Tests

    ''' <summary>An Offline Tea paid in cash (F8) on a till gone offline: the bill is printed, with no printing error.</summary>
    <Fact>
    Public Sub Offline_Bill_Is_Printed_From_The_Offline_Tables()
        Messages.Clear()
        Free_Table(17)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Dim Download As New OfflineDownload.SyncOffline With {.Download_Path = MyLocalDataPath,
                .ServerConnection = "Data Source=" & Con.Connection_DataSource & ";Initial Catalog=BPartner;User ID=sa;Password=" & Con.Connection_Password}
            Download.Sync_with_Server()
            Dim Prints As Integer = Printouts()
            ' Offline_Tests' own steps: the closed port takes the till offline, the next start brings it back (and syncs the bill).
            Dim Offline As New Offline_Tests
            Run(Offline, "Go_Offline")
            Try
                Assert.True(ChkOffline())
                Dim Sales As FrmSalesTouch = Open_Table(Host, "T17")
                Sell(Sales, "Offline Tea")
                Tender_Key(Sales, "", Keys.F8)
                Wait(Function() Printouts() > Prints, 20)
                Assert.DoesNotContain(Messages, Function(M) M.Contains("Print_Restaurant"))
                Assert.True(Printouts() > Prints, "No offline bill printout; dialogs: " & String.Join(" | ", Messages))
                ' What the bill's page read: the offline bill's head and its one line.
                Dim Printed As Cls_Print = Field(Sales, "Bill_PrintCls")
                Assert.Equal(12D, CDec(DirectCast(Field(Printed, "Dv_Head"), DataView)(0)("Bill_Net_Amt")))
                Assert.Equal(1701L, CLng(DirectCast(Field(Printed, "Dv_Dtl"), DataView).Cast(Of DataRowView).Single()("Bill_Item_Code")))
            Finally
                Run(Offline, "Restart")
            End Try
        End Using
    End Sub
End Class
