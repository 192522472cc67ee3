Imports Xunit
Imports Mibevan

''' <summary>
''' Back-office jobs that call the outside services, run against their stand-ins (stubs/CloudApi on
''' 18080, stubs/SmsGateway on 18081) at the addresses of 001's App.config and Api_Config_Head rows:
''' the IFSC lookup of a distributor's bank account, a card payment at the tender screen, the download
''' of an update package, and a loyalty programme's push and the loyalty upload to the central CRM.
''' </summary>
Public Class Cloud_Tests

    Private Const Cloud As String = "http://127.0.0.1:18080/"
    Private Const Terminals As String = "http://127.0.0.1:18081/"

    Shared Sub New()
        Back_Office.Main_Form()
    End Sub

    ''' <summary>A private control or field of a screen.</summary>
    Private Shared Function Field(Of T)(ByVal Frm As Object, ByVal Name As String) As T
        Return CType(Frm.GetType().GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(Frm), T)
    End Function

    ''' <summary>Sends Body to a stand-in page with Method and returns its answer.</summary>
    Private Shared Function Call_Url(ByVal Url As String, ByVal Method As String, ByVal Body As String) As String
        Using Client As New Net.WebClient
            Return If(Method = "GET", Client.DownloadString(Url), Client.UploadString(Url, Method, Body))
        End Using
    End Function

    <Fact>
    Public Sub Ifsc_Lookup_Fills_The_Bank_Of_A_Distributors_Account()
        Dim Dist_Code As Long = 9130000 + (Now.Ticks Mod 10000)
        Dim Frm As FrmDistItem = Nothing
        Call_Url(Cloud & "ifsc/TSTB0001301", "PUT", "{""BANK"":""Test Bank"",""BRANCH"":""Kochi Main"",""CITY"":""Kochi""}")
        Try
            Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Name, Dist_Status) values (@P0, @P1, 1)", Dist_Code, "Ifsc supplier " & Dist_Code)
            Frm = CType(Back_Office.Open_Menu(1075), FrmDistItem)
            ' The supplier's name typed in its box and Enter opens the list; Enter on its row picks it.
            Field(Of Control)(Frm, "Txt_DistName").Select()
            Back_Office.Type_Key(Field(Of Control)(Frm, "Txt_DistName"), "Ifsc supplier " & Dist_Code)
            Back_Office.Type_Key(Field(Of ZendeNo.Bp_Lov)(Frm, "Lov_Dist").TxtSearch, "Ifsc supplier " & Dist_Code)
            Using Closer As New Modal_Closer
                Field(Of Button)(Frm, "ButNew").PerformClick()
                Field(Of Control)(Frm, "Txt_AccNo").Text = "000123456789"
                ' A code of the wrong length is the mistake the screen checks before asking the service.
                Field(Of Control)(Frm, "Txt_Ifsc").Text = "TSTB00013"
                Field(Of Button)(Frm, "ButDone").PerformClick()
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Incorrect Ifsc Code"))
                ' A code the service does not know leaves the bank to the user.
                Field(Of Control)(Frm, "Txt_Ifsc").Text = "TSTB0009999"
                Field(Of Button)(Frm, "ButDone").PerformClick()
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Please check manually"))
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Bank Name Can't be empty"))
                Field(Of Control)(Frm, "Txt_Ifsc").Text = "tstb0001301"
                Field(Of Button)(Frm, "ButDone").PerformClick()
            End Using
            Assert.Equal("Test Bank|Kochi Main|TSTB0001301", Con.GetValue_Params("Select Acc_Bank_Name + '|' + Acc_Branch + '|' + Acc_Ifsc_Code from Mast_Dist_Acc_Dtl where Acc_Dist_Code = @P0", Dist_Code) & "")
            Assert.Equal(1, Field(Of DataGridView)(Frm, "Dgv_Item").RowCount)
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Mast_Dist_Acc_Dtl where Acc_Dist_Code = @P0", Dist_Code)
            Con.Execute_Params("Delete from Mast_Distributor where Dist_Code = @P0", Dist_Code)
        End Try
    End Sub

    ''' <summary>
    ''' Tenders Amount by card at FrmTender with terminal Terminal_Option (Mast_Config 15/16: 3 RazorPay,
    ''' 5 Pine Labs), while the device's user (the test) answers the payment with Action (pay or cancel)
    ''' and the card's Fields on the terminal. Returns the tender result the screen hands back (Paym_Result).
    ''' </summary>
    Private Shared Function Pay_By_Card(ByVal Terminal_Option As Integer, ByVal Amount As Double, ByVal Action As String, ByVal Fields As String) As String
        Dim Terminal As String = Terminals & If(Terminal_Option = 5, "pinelabs/", "razorpay/")
        Dim Device As New Threading.Thread(Sub()
                                               For Try_No As Integer = 1 To 60
                                                   Threading.Thread.Sleep(500)
                                                   Try
                                                       Call_Url(Terminal & "admin/" & Action, "POST", Fields)
                                                       Exit For
                                                   Catch ex As Net.WebException
                                                   End Try
                                               Next
                                           End Sub) With {.IsBackground = True}
        Con.Execute_Params("Insert into Mast_Config (Cfg_Screen_Code, Cfg_KeyValue, Cfg_value) values (@P0, @P1, @P2)", 15, 16, CStr(Terminal_Option))
        Try
            Get_Config_data()
            Config_Var_Card_AppKey_Value = "key1301" : Config_Var_Card_Username_Value = "till1301" : Config_Var_Card_Device_Value = "dev1301"
            PaymTotalAmt = Amount
            Dim Frm As New FrmTender With {.Tender_Hide_Tender_List = "3,7,8,9,10", .Tender_Customer_Code = 0}
            Frm.Show()
            ' Down from the cash row (display order 1) to the card row (2): the cash row is kept and the card frame shown.
            Back_Office.Type_Key(Frm, Nothing, Keys.Down)
            Frm.TxtCardAmount.Text = CStr(Amount)
            Device.Start()
            Frm.CmdYes_04.PerformClick()
            Device.Join()
            If Not Frm.IsDisposed Then Frm.Dispose()
            Return Paym_Result
        Finally
            Con.Execute_Params("Delete from Mast_Config where Cfg_Screen_Code = @P0 and Cfg_KeyValue = @P1", 15, 16)
            Get_Config_data()
        End Try
    End Function

    <Fact>
    Public Sub Card_Payment_Waits_For_The_Terminal_And_Takes_Its_Approval()
        Using Closer As New Modal_Closer
            Dim Result As String = Pay_By_Card(3, 250, "pay", "{""authCode"":""AU1301"",""cardLastFourDigit"":""4242"",""customerName"":""Test Holder""}")
            Assert.Contains("AU1301", Result)
            Assert.Contains("4242", Result)
            ' A payment canceled on the device is refused and the tender stays open.
            Assert.Equal("", Pay_By_Card(3, 120, "cancel", "{}"))
            Assert.Contains(Closer.Texts, Function(T) T.Contains("Request canceled from device"))
            ' Pine Labs answers in tags; the card's last four digits are kept.
            Result = Pay_By_Card(5, 80, "pay", "{""ApprovalCode"":""AP1301"",""BatchNumber"":""7"",""Card Holder Name"":""Test Holder"",""Card Number"":""************1301""}")
            Assert.Contains("AP1301", Result)
            Assert.Contains("1301", Result.Replace("AP1301", ""))
        End Using
        Dim Sent As String = Call_Url(Terminals & "razorpay/messages", "GET", Nothing)
        Assert.Contains("""appKey"":""key1301""", Sent)
        Assert.Contains("dev1301|ezetap_android", Sent)
        Assert.Contains("""Amount"":8000", Call_Url(Terminals & "pinelabs/messages", "GET", Nothing))
    End Sub

    <Fact>
    Public Sub Card_Payment_Approved_Without_A_Card_Number_Is_Taken()
        Using Closer As New Modal_Closer
            ' Pine Labs approves a payment whose answer carries no card number: the approval is kept, not reported as failed.
            Assert.Contains("AP1302", Pay_By_Card(5, 60, "pay", "{""ApprovalCode"":""AP1302"",""BatchNumber"":""8"",""Card Holder Name"":""Test Holder""}"))
        End Using
    End Sub

    <Fact>
    Public Sub Update_Package_Is_Downloaded_From_The_Update_Server()
        Dim Main As FrmMain = Back_Office.Main_Form()
        Dim Package As String = "Mibevan_Update_1301.exe"
        Con.Fill_DataSet_Params("Select Ver_New, Ver_Updates_Path, Ver_RelNotes_Path from Info_Version", "Cloud_Info_Version")
        Dim Kept_Version As DataRow = Con.Con_DataSet.Tables("Cloud_Info_Version").Rows(0)
        Call_Url(Cloud & "updates/" & Package & "?version=99.0.13.1", "PUT", "package 1301")
        Dim Downloaded As String = Nothing
        Dim Updates As ToolStripSplitButton = Field(Of ToolStripSplitButton)(Main, "Mnu_Updates")
        Try
            ' The version check asks the update server (getversion.php) and notes the release in Info_Version;
            ' the start reads it, and FrmMain's Updates button carries its version and path.
            Call New ZendeNo.Cls_VersionUpdate().Chk_NewUpdates(Con)
            Con.Remove_DataTable("Info_Version_Master", False)
            Set_Db_Version()
            Assert.Equal(Cloud & "updates/" & Package, New_Updates_Path)
            Updates.Text = New_Version : Updates.Tag = New_Updates_Path : Updates.Visible = True
            For Each Frm In Application.OpenForms.Cast(Of Form).Where(Function(F) F IsNot Main).ToList
                Frm.Close()
            Next
            Using Closer As New Modal_Closer
                ' Updates run on the server only.
                Instal_Type = "Client"
                Updates.PerformButtonClick()
                Instal_Type = "Server"
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Updates cannot be done in client machine"))
            End Using
            ' Yes to the download; at "Successfully downloaded!" the package is read (and taken away, so the
            ' test runner is not ended by running it).
            Dim Answer As New Timer With {.Interval = 200}
            AddHandler Answer.Tick, Sub()
                                        For Each Dlg In Application.OpenForms.Cast(Of Form).Where(Function(F) F.Modal).ToList
                                            Dim Box As Type = Dlg.GetType()
                                            Do Until Box Is Nothing OrElse Box.GetField("Button_1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) IsNot Nothing
                                                Box = Box.BaseType
                                            Loop
                                            Dim Yes As Button = If(Box Is Nothing, Nothing, CType(Box.GetField("Button_1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Dlg), Button))
                                            If Yes IsNot Nothing AndAlso Yes.Text <> "&Yes" Then Yes = Nothing
                                            Dim File_Path As String = IO.Path.Combine(MyappPath, Package)
                                            If Yes IsNot Nothing Then
                                                Yes.PerformClick()
                                            Else
                                                If IO.File.Exists(File_Path) Then Downloaded = IO.File.ReadAllText(File_Path)
                                                IO.File.Delete(File_Path)
                                                Dlg.Close()
                                            End If
                                        Next
                                    End Sub
            Answer.Start()
            Updates.PerformButtonClick()
            Dim Until As Date = Now.AddSeconds(20)
            Do While Downloaded Is Nothing And Now < Until
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Answer.Dispose()
            ' Mono's finalizer of a painted ToolStripControlHost fails once the display is gone (at the runner's end).
            GC.SuppressFinalize(Field(Of ToolStripProgressBar)(Main, "Mnu_DownPBar"))
            Assert.Equal("package 1301", Downloaded)
        Finally
            Con.Execute_Params("Update Info_Version set Ver_New = @P0, Ver_Updates_Path = @P1, Ver_RelNotes_Path = @P2", Kept_Version(0) & "", Kept_Version(1) & "", Kept_Version(2) & "")
            Call_Url(Cloud & "updates/" & Package & "?version=0.0.0.0", "PUT", "package 1301")
            Con.Remove_DataTable("Info_Version_Master", False)
            Set_Db_Version()
        End Try
    End Sub

    <Fact>
    Public Sub Loyalty_Programme_Save_Waits_For_The_Central_Crm()
        Dim Loy_Id As String = "LY" & (Now.Ticks Mod 100000)
        Back_Office.Main_Form().Call_Menu(7001)
        Dim Frm As FrmLoyaltyMast = Back_Office.Main_Form().MdiChildren.OfType(Of FrmLoyaltyMast).Last
        Try
            Using Closer As New Modal_Closer
                Field(Of Control)(Frm, "Txt_Id").Text = Loy_Id
                Field(Of Control)(Frm, "Txt_Name").Text = "Loyalty " & Loy_Id
                Field(Of Control)(Frm, "Txt_Recur_Period").Text = "12"
                For Each Grid In {"Dgv_Loyalty|FlexLoy_Every|FlexLoy_RewardPoint", "Dgv_Redeem|FlexRedeem_Every|FlexRedeem_RewardAmt"}
                    Dim Part() As String = Grid.Split("|"c)
                    Back_Office.Type_Cell(Field(Of DataGridView)(Frm, Part(0)), Field(Of Object)(Frm, Part(1)), 0, "100")
                    Back_Office.Type_Cell(Field(Of DataGridView)(Frm, Part(0)), Field(Of Object)(Frm, Part(2)), 0, "1")
                Next
                ' With centralized loyalty the CRM must take the programme first; this demo installation
                ' has no licensed customer id (its shop in the cloud), so the CRM refuses it and nothing is kept.
                Cfg_Centralized_Loyalty = True
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Contains(Closer.Texts, Function(T) T.StartsWith("FrmLoyaltyMast - Updatedata"))
                Assert.Equal(0, CInt(Con.GetValue_Params("Select count(*) from Mast_LoyaltyPrg where LoyPrg_ID = @P0", Loy_Id)))
                Cfg_Centralized_Loyalty = False
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.Equal(1, CInt(Con.GetValue_Params("Select count(*) from Mast_LoyaltyPrg where LoyPrg_ID = @P0", Loy_Id)))
            End Using
        Finally
            Cfg_Centralized_Loyalty = False
            Frm.Dispose()
            Con.Execute_Params("Delete from Mast_LoyaltyPrg_Dtl where LoyPrg_Code in (Select LoyPrg_Code from Mast_LoyaltyPrg where LoyPrg_ID = @P0)", Loy_Id)
            Con.Execute_Params("Delete from Mast_LoyaltyPrg where LoyPrg_ID = @P0", Loy_Id)
        End Try
    End Sub

    <Fact>
    Public Sub Loyalty_Download_And_Upload_The_Crm_Refuses_Keep_Their_Sync_Points()
        Dim Main As FrmMain = Back_Office.Main_Form()
        Dim Seen As New List(Of String)
        Con.Execute_Params("Insert into Sync_Master (Sync_Table_Parent_Name, Sync_is_Hq, Sync_OrderBy, Sync_Table_Ts, Sync_Table_Name, Sync_Api_Name, Sync_Table_Pk_List, Sync_Table_Response_FieldList, Sync_Table_DispName) values ('', 2, '1', @P0, 'Mast_LoyaltyPrg', 'upload_loyalty_1301', 'LoyPrg_Code', 'LoyPrg_Code', 'Loyalty 1301')", New Date(2000, 1, 1))
        Con.Execute_Params("Insert into Sync_Master (Sync_Table_Parent_Name, Sync_is_Hq, Sync_OrderBy, Sync_Table_Ts, Sync_Table_Name, Sync_Api_Name, Sync_Table_Query, Sync_Table_Pk_List, Sync_Table_DispName) values ('', 1, '1', @P0, 'Mast_LoyaltyPrg', 'download_loyalty_1301', @P1, 'LoyPrg_Code', 'Loyalty 1301')", New Date(2000, 1, 1), "select * from Mast_LoyaltyPrg where ts > '<<table_ts>>'")
        Con.Execute_Params("Insert into Mast_LoyaltyPrg (LoyPrg_Code, LoyPrg_ID, LoyPrg_Name, TS) values (@P0, @P1, @P1, getdate())", 913001, "LU1301")
        ' The sync screen is a dialog: Start is pressed in it, what it shows is kept, then it is closed.
        Dim Driver As New Timer With {.Interval = 200}
        AddHandler Driver.Tick, Sub()
                                    For Each Dlg In Application.OpenForms.Cast(Of Form).Where(Function(F) F.Modal).ToList
                                        Dim Sync As FrmOutletSync = TryCast(Dlg, FrmOutletSync)
                                        If Sync Is Nothing Then
                                            Dim Msg = Dlg.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                            Seen.Add(Dlg.Text & ": " & If(Msg Is Nothing, String.Join(" ", Dlg.Controls.Cast(Of Control).Select(Function(C) C.Text)), Msg.GetValue(Dlg)))
                                            Dlg.BeginInvoke(New Action(AddressOf Dlg.Close))
                                        ElseIf Seen.Count = 0 OrElse Seen(0) <> "Started" Then
                                            Seen.Insert(0, "Started")
                                            Sync.BeginInvoke(Sub()
                                                                 Try
                                                                     Sync.Btn_Sync.PerformClick()
                                                                     Seen.Add(String.Join("|", Enumerable.Range(0, Sync.Dgv_Status.RowCount).Select(Function(R) Sync.Dgv_Status.Item("Disp_Name", R).Value & ":" & Sync.Dgv_Status.Item("Status", R).Value)))
                                                                 Finally
                                                                     Sync.Close()
                                                                 End Try
                                                             End Sub)
                                        End If
                                    Next
                                End Sub
        Try
            Driver.Start()
            ' Without centralized loyalty the menu refuses the upload.
            Main.Call_Menu(7006)
            Assert.Contains(Seen, Function(T) T.Contains("Centralized loyalty is diabled"))
            Cfg_Centralized_Loyalty = True
            Main.Call_Menu(7006)
            ' This demo installation has no licensed customer id (its shop in the cloud), so the CRM refuses
            ' the rows; the upload is undone and the table keeps its sync point for the next run.
            Assert.Contains(Seen, Function(T) T.StartsWith("Loyalty 1301:") And Not T.Contains("Success"))
            Assert.Contains(Seen, Function(T) T.Contains("Upload_2_HQ"))
            Seen.Clear()
            Main.Call_Menu(7005)
            Assert.Contains(Seen, Function(T) T.StartsWith("Loyalty 1301:") And Not T.Contains("Success"))
            Assert.Contains(Seen, Function(T) T.Contains("Outlet_Sync_Master") And T.Contains("No shopid"))
            Assert.Equal(2, CInt(Con.GetValue_Params("Select count(*) from Sync_Master where Sync_Api_Name like @P0 and Sync_Table_Ts = @P1", "%_loyalty_1301", New Date(2000, 1, 1))))
        Finally
            Driver.Dispose()
            Cfg_Centralized_Loyalty = False
            Con.Execute_Params("Delete from Sync_Master where Sync_Api_Name like @P0", "%_loyalty_1301")
            Con.Execute_Params("Delete from Mast_LoyaltyPrg where LoyPrg_Code = @P0", 913001)
        End Try
    End Sub

End Class
