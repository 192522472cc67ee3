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
    ''' With the offline data downloaded (006, as RelaxOffline does), the till goes offline, sells an Offline Tea and a
    ''' Coffee for cash on a table (kept in the Off_Tran_* tables), and its next start with the server back posts the
    ''' bill, its lines, its payment and the stock of the tea's batch.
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
            Dim Last As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Dim Stock As Decimal = CDec(Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = 1701"))
            Go_Offline()
            Try
                Assert.True(ChkOffline())
                Dim Sales As FrmSalesTouch = Open_Table(Host, "T17")
                Sell(Sales, "Offline Tea", "Coffee")
                Tender_Key(Sales, "", Keys.F8)
                Assert.True(Con_DataSet.Tables("Off_Tran_Sales_Head").Rows.Count > 0, "Not kept offline; dialogs: " & String.Join(" | ", Messages))
            Finally
                Restart()
            End Try
            Dim Bill As Long = Val(Value("Select isnull(max(Bill_No), 0) from Tran_Sales_Head where Ctr_Code = 'Till1'") & "")
            Assert.True(Bill > Last, "Not synced; dialogs: " & String.Join(" | ", Messages))
            Assert.Equal(27D, CDec(Value("Select Bill_Net_Amt from Tran_Sales_Head where Bill_No = @P0 and Bill_Offline_Status = 1", Bill)))
            Assert.Equal(2, CInt(Value("Select count(*) from Tran_Sales_Dtl where Bill_No = @P0", Bill)))
            Assert.Equal(27D, CDec(Value("Select sum(Bill_Paym_Amount) from Tran_Paym_Dtl where Bill_Paym_Tran_No = @P0 and Bill_Paym_TenderType = 1", Bill)))
            Assert.Equal(Stock - 1, CDec(Value("Select Batch_Cur_Stock from Mast_Item_Batch where Batch_Code = 1701")))
            Assert.Empty(Con_DataSet.Tables("Off_Tran_Sales_Head").Rows)
        End Using
    End Sub

    ''' <summary>
    ''' An offer image row kept without its picture (Off_Img_Image NULL): the download (006, as RelaxOffline does) leaves
    ''' it out of the offer images and ends without an error box.
    ''' </summary>
    <Fact>
    Public Sub Download_Passes_Over_An_Offer_Image_Without_Its_Picture()
        Messages.Clear()
        Start()
        Con.Execute_Params("Insert into Mast_Offer_Image (Off_Img_Offer_Code, Off_Img_Sno, Off_Img_FileName) values (@P0, 1, 'No_Picture.jpg')", 99001)
        Try
            Dim Download As New OfflineDownload.SyncOffline With {.Download_Path = MyLocalDataPath,
                .ServerConnection = "Data Source=" & Con.Connection_DataSource & ";Initial Catalog=BPartner;User ID=sa;Password=" & Con.Connection_Password}
            Download.Sync_with_Server()
        Finally
            Con.Execute_Params("Delete from Mast_Offer_Image where Off_Img_Offer_Code = @P0", 99001)
        End Try
        Assert.Empty(Messages)
    End Sub

    ''' <summary>
    ''' A bill of an item withdrawn from the server's items (1702, its batch still there) cannot post: the whole sync rolls back, nothing is
    ''' posted and the offline tables keep the bill for the next try.
    ''' </summary>
    <Fact>
    Public Sub Bill_That_Cannot_Post_Is_Kept_Offline()
        Messages.Clear()
        Using Host As FrmTouch_Host = Login()
            Dim Last As Object = Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'TillOff'")
            Go_Offline()
            Try
                Keep_Offline_Bill(1702, 1702, 1, 5)
            Finally
                Restart()
            End Try
            Assert.Contains(Messages, Function(M) M.Contains("Offline_Sync") And M.Contains("Index -1"))
            Assert.Equal(Last, Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'TillOff'"))
            Con.Check_Offline_Table()
            Assert.Single(Con_DataSet.Tables("Off_Tran_Sales_Head").Rows)
            ' Emptied again, so that the next start has nothing to post.
            For Each Name As String In {"Off_Tran_Sales_Head", "Off_Tran_Sales_Dtl", "Off_Tran_Paym_Dtl"}
                Check_N_Delete_Offline_Table(Con_DataSet.Tables(Name), Name)
            Next
        End Using
    End Sub

    ''' <summary>A cash bill kept offline with an agent: its agent outstanding posts under the agent's own next sequence number.</summary>
    <Fact>
    Public Sub Agent_Outstanding_Takes_The_Agents_Sequence_Number()
        Messages.Clear()
        Using Host As FrmTouch_Host = Login()
            Dim Seq As Long = Val(Value("Select Ref_Number from Ref_Number where Ref_Type = 'Agent_Seq_Transaction'") & "") + 1
            Go_Offline()
            Try
                Keep_Offline_Bill(1701, 1701, 1, 12)
                Con.Insert_Offline_Row("Tran_Sales_Head_Agent", Split("Bill_No Bill_Agent_Code Bill_Comm_Amt"), {Con_DataSet.Tables("Off_Tran_Sales_Head").Rows.Count, 1, 2})
            Finally
                Restart()
            End Try
            Dim Bill As Long = Val(Value("Select max(Bill_No) from Tran_Sales_Head where Ctr_Code = 'TillOff'") & "")
            Try
                Assert.Equal(Seq, CLng(Value("Select Out_Seq_No from Out_Agent where Out_Tran_Type = 3 and Out_No = @P0", Bill)))
            Finally
                ' The bill's bare rows (no tax columns, agent 1 without a ledger) would stop the later accounts postings.
                For Each Sql As String In {"Delete from Out_Agent where Out_No = @P0", "Delete from Tran_Sales_Head_Agent where Bill_No = @P0", "Delete from Tran_Paym_Dtl where Bill_Paym_Tran_No = @P0 and Bill_Paym_Tran_Type = 15",
                                           "Delete from Tran_Sales_Dtl where Bill_No = @P0", "Delete from Tran_Sales_Head where Bill_No = @P0"}
                    Con.Execute_Params(Sql, Bill)
                Next
            End Try
        End Using
    End Sub

    ''' <summary>A new download connection (006) asked for a value before any Open opens itself, as it does once closed.</summary>
    <Fact>
    Public Sub Download_Connection_Opens_Itself_On_Its_First_Query()
        Start()
        Dim Download As New OfflineDownload.SyncOffline With {.ServerConnection = "Data Source=" & Con.Connection_DataSource & ";Initial Catalog=BPartner;User ID=sa;Password=" & Con.Connection_Password}
        Assert.Equal(1, CInt(New OfflineDownload.ClsConnection().GetValue("Select 1")))
    End Sub

    ''' <summary>
    ''' The till starts with the server unreachable (a closed port): its first open fails and the user goes offline,
    ''' which loads the offline data downloaded beside the program (ModConnect.Set_User_DataSet's path).
    ''' </summary>
    Private Sub Go_Offline()
        Con = New ZendeNo.ClsConnection With {.Isit_POS = True, .Data_Local_Path = MyLocalDataPath, .Offline_XML_Path = Offline_XML_Path}
        Con_DataSet = Con.Con_DataSet
        Con.Build_Connection_String("localhost,14339", "BPartner", "StandIn_sa1")
        Con.Open()
        Con.Check_Isit_POS()
    End Sub

    ''' <summary>
    ''' One cash bill of Qty of Item_Code (batch Batch) at Rate in the Off_Tran_* tables and their files, as the offline
    ''' till keeps its sale (its bill numbers continue from the last offline bill).
    ''' </summary>
    Private Sub Keep_Offline_Bill(ByVal Item_Code As Long, ByVal Batch As Long, ByVal Qty As Double, ByVal Rate As Double)
        Dim Bill_No As Long = Con_DataSet.Tables("Off_Tran_Sales_Head").Rows.Count + 1
        Con.Insert_Offline_Row("Tran_Sales_Head", Split("Bill_No Bill_Ref_No Bill_Prefix Bill_Order_Type Bill_Table_No Bill_Steward_Code Bill_Book_Type Bill_Invoice_Type Bill_Type Bill_Date Bill_Time Bill_Cust_Code Bill_Net_Amt Bill_Status Bill_Paym_Type Bill_Comp Bill_Loca User_Id Ctr_Code"),
                               {Bill_No, Bill_No, 1, 1, 0, 0, 1, 1, 1, Today, Now, 0, Qty * Rate, 1, 1, 1, 1, "Admin", "TillOff"})
        Con.Insert_Offline_Row("Tran_Sales_Dtl", Split("Bill_No Bill_Sno Bill_Item_Code Bill_Batch_Code Bill_Qty Bill_Selling Bill_Mast_Selling Bill_Net_Amt Bill_Comp Bill_Loca"),
                               {Bill_No, 1, Item_Code, Batch, Qty, Rate, Rate, Qty * Rate, 1, 1})
        Con.Insert_Offline_Row("Tran_Paym_Dtl", Split("Bill_Paym_Tran_Type Bill_Paym_Tran_No Bill_Paym_No Ctr_Code Bill_Paym_TenderType Bill_Paym_Amount"),
                               {15, Bill_No, Bill_No, "TillOff", 1, Qty * Rate})
    End Sub

    ''' <summary>The till starts again with the server back: a new connection and the start-up loads.</summary>
    Private Sub Restart()
        Con = New ZendeNo.ClsConnection
        ModStart_Touch.Start_Up()
    End Sub
End Class
