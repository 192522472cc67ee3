Imports Xunit
Imports VeldeDex
Imports Mibevan

''' <summary>
''' Offline selling and its sync: the till switched offline keeps its bills in the Off_Tran_* tables (and
''' their files in Runtime\Local_Data); when it starts again with the server back, Mod_Offline.Offline_Sync
''' posts them into Tran_Sales_Head/Dtl, the batch and payment rows and empties the offline tables, or,
''' when a bill cannot post, rolls back and keeps them.
''' </summary>
Public Class Offline_Tests

    ''' <summary>
    ''' With the offline data downloaded (006, as RelaxOffline does), the till goes offline, sells a Tea and a Coffee
    ''' for cash on a table (kept in the Off_Tran_* tables), and its next start with the server back posts the bill.
    ''' </summary>
    <Fact>
    Public Sub Offline_Sale_Is_Synced_When_The_Server_Is_Back()
        Messages.Clear()
        Free_Table(17)
        Using Host As FrmTouch_Host = Login()
            Start_Session()
            For Each F As String In IO.Directory.GetFiles(MyLocalDataPath, "Tmp_Data*.XML")
                IO.File.Delete(F)
            Next
            Dim Download As New OfflineDownload.SyncOffline With {.Download_Path = MyLocalDataPath,
                .ServerConnection = "Data Source=" & Con.Connection_DataSource & ";Initial Catalog=BPartner;User ID=sa;Password=" & Con.Connection_Password}
            Download.Sync_with_Server()
            Go_Offline()
            Assert.True(ChkOffline())
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T17")
            Sell(Sales, "Tea", "Coffee")
            Tender_Key(Sales, "", Keys.F8)
            Assert.True(Con_DataSet.Tables("Off_Tran_Sales_Head").Rows.Count > 0, "Not kept offline; dialogs: " & String.Join(" | ", Messages))
            Dim Last As Long = Val(Value_Online("Select isnull(max(Bill_No), 0) from Tran_Sales_Head") & "")

            Restart()
            Dim Bill As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Assert.True(Bill > Last, "Not synced; dialogs: " & String.Join(" | ", Messages))
            Assert.Equal(25D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = @P0", Bill)))
            Assert.Equal(2, CInt(Value("Select count(*) from Tran_Sales_Dtl where Bill_No = @P0", Bill)))
            Assert.Equal(25D, CDec(Value("Select sum(Bill_Paym_Amount) from Tran_Paym_Dtl where Bill_Paym_Tran_No = @P0 and Bill_Paym_TenderType = 1", Bill)))
            Assert.Empty(Con_DataSet.Tables("Off_Tran_Sales_Head").Rows)
        End Using
    End Sub

    ''' <summary>
    ''' A bill of an item withdrawn from the server's items (1702, its batch still there) cannot post: the whole sync rolls back, nothing is
    ''' posted and the offline tables keep the bill for the next try.
    ''' </summary>
    <Fact>
    Public Sub Bill_That_Cannot_Post_Is_Kept_Offline()
        Messages.Clear()
        Using Host As FrmTouch_Host = Login()
            Go_Offline()
            Keep_Offline_Bill(1702, 1702, 1, 5)
            Dim Last As Object = Value_Online("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'TillOff'")

            Restart()
            Assert.Contains(Messages, Function(M) M.Contains("Offline_Sync") And M.Contains("Index -1"))
            Assert.Equal(Last, Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'TillOff'"))
            Con.Check_Offline_Table()
            Assert.Single(Con_DataSet.Tables("Off_Tran_Sales_Head").Rows)
            For Each Name As String In {"Off_Tran_Sales_Head", "Off_Tran_Sales_Dtl", "Off_Tran_Paym_Dtl"}
                Check_N_Delete_Offline_Table(Con_DataSet.Tables(Name), Name)
            Next
        End Using
    End Sub

    ''' <summary>The server is unreachable (a closed port): the connection fails to open and goes offline (its "Go Offline").</summary>
    Private Sub Go_Offline()
        Con.Build_Connection_String("localhost,14339", "BPartner", "StandIn_sa1")
        Con.Open()
        Con.Check_Isit_POS()
    End Sub

    ''' <summary>
    ''' One cash bill of Qty of Item_Code (batch Batch) at Rate in the Off_Tran_* tables and their files, as
    ''' the offline till keeps its sale (bill numbers continue from the last offline bill).
    ''' </summary>
    Private Sub Keep_Offline_Bill(ByVal Item_Code As Long, ByVal Batch As Long, ByVal Qty As Double, ByVal Rate As Double)
        Dim Head As DataTable = Con_DataSet.Tables("Off_Tran_Sales_Head")
        Dim Bill_No As Long = Head.Rows.Count + 1
        Add_Row("Off_Tran_Sales_Head", "Bill_No", Bill_No, "Bill_Ref_No", Bill_No, "Bill_Prefix", 1, "Bill_Order_Type", 1, "Bill_Table_No", 0,
                "Bill_Steward_Code", 0, "Bill_Book_Type", 1, "Bill_Invoice_Type", 1, "Bill_Type", 1, "Bill_Date", Today, "Bill_Time", Now,
                "Bill_Cust_Code", 0, "Bill_Net_Amt", Qty * Rate, "Bill_Basic_Amt", Qty * Rate, "Bill_Total_Qty", Qty, "Bill_Status", 1,
                "Bill_Paym_Type", 1, "Bill_Offline_Status", 1, "Bill_Comp", 1, "Bill_Loca", 1, "User_Id", "Admin", "Ctr_Code", "TillOff")
        Add_Row("Off_Tran_Sales_Dtl", "Bill_No", Bill_No, "Bill_Sno", 1, "Bill_Item_Code", Item_Code, "Bill_Item_Name", "Offline item",
                "Bill_Batch_Code", Batch, "Bill_Qty", Qty, "Bill_Selling", Rate, "Bill_Mast_Selling", Rate, "Bill_Net_Amt", Qty * Rate,
                "Bill_Comp", 1, "Bill_Loca", 1)
        Add_Row("Off_Tran_Paym_Dtl", "Bill_Paym_Tran_Type", 15, "Bill_Paym_Tran_No", Bill_No, "Bill_Paym_No", Bill_No, "Ctr_Code", "TillOff",
                "Bill_Paym_TenderType", 1, "Bill_Paym_Amount", Qty * Rate, "Bill_Paym_Tender", Qty * Rate, "User_Id", "Admin")
    End Sub

    ''' <summary>A row of Name/value pairs into an offline table and its file.</summary>
    Private Sub Add_Row(ByVal Table As String, ParamArray Values() As Object)
        Dim Dt As DataTable = Con_DataSet.Tables(Table)
        Dim Row As DataRow = Dt.NewRow
        For i As Integer = 0 To Values.Length - 1 Step 2
            Row(CStr(Values(i))) = Values(i + 1)
        Next
        Dt.Rows.Add(Row)
        Dt.WriteXml(IO.Path.Combine(Offline_XML_Path, Table & ".XML"), XmlWriteMode.WriteSchema, False)
    End Sub

    ''' <summary>A value read while the till is offline (a connection of the test's own).</summary>
    Private Function Value_Online(ByVal Sql As String) As Object
        Using Cn As New SqlClient.SqlConnection("Data Source=localhost,14330;Initial Catalog=BPartner;User ID=sa;Password=StandIn_sa1")
            Cn.Open()
            Return New SqlClient.SqlCommand(Sql, Cn).ExecuteScalar()
        End Using
    End Function

    ''' <summary>The till starts again with the server back: a new connection and the start-up loads.</summary>
    Private Sub Restart()
        Con = New ZendeNo.ClsConnection
        ModStart_Touch.Start_Up()
    End Sub
End Class
