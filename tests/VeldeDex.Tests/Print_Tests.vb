Imports Xunit
Imports VeldeDex
Imports Mibevan

''' <summary>
''' The till's printouts as the CUPS PDF printer writes them (~/PDF), read back with pdftotext: the bill
''' paid in cash carries its items, quantities and total.
''' </summary>
Public Class Print_Tests

    ''' <summary>Tea, Coffee and Tea paid in cash (F8): the bill's PDF shows its lines (item, rate, quantity, amount) and the 35.00 total.</summary>
    <Fact>
    Public Sub Cash_Bill_Prints_Its_Items_And_Total()
        Messages.Clear()
        Free_Table(4)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            Dim Since As Date = Now
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T4")
            Sell(Sales, "Tea", "Coffee", "Tea")
            Tender_Key(Sales, "", Keys.F8)
            Dim Text As String = ""
            Wait(Function()
                     Text = Printed_Since(Since)
                     Return Text.Contains("35.00")
                 End Function, 30)
            Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
            Assert.Contains("TEA", Text)
            Assert.Contains("COFFEE", Text)
            Assert.Matches("TEA\s+10\.00\s+1\s+10\.00", Text)
            Assert.Contains("35.00", Text)
        End Using
    End Sub

    ''' <summary>The text (pdftotext -layout) of the PDF printouts written since Since.</summary>
    Private Function Printed_Since(ByVal Since As Date) As String
        Dim Folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        If Not IO.Directory.Exists(Folder) Then Return ""
        Dim Text As New Text.StringBuilder
        For Each Pdf As String In IO.Directory.GetFiles(Folder, "*.pdf").Where(Function(F) IO.File.GetLastWriteTime(F) >= Since.AddSeconds(-1))
            Using Proc As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & Pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Text.AppendLine(Proc.StandardOutput.ReadToEnd())
                Proc.WaitForExit()
            End Using
        Next
        Return Text.ToString
    End Function
End Class
