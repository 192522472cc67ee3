''' <summary>
''' The start of the back office: registration and connection (Get_App_Details, which ends with
''' Get_License_Details), the start-up loads of ModConnect.main, the configuration and print
''' profiles, the version check, the login (FrmLogin, which runs MyLic.Check_Validity), then the
''' main window FrmMain.
''' </summary>
Module ModStart

    <STAThread()> _
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Try
            Start_Up()
            If Not Login() Then End

            Application.Run(FrmMain)
        Catch ex As Exception
            ShowErrorMsg("ModStart", "Main", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Registration and connection, the start-up loads, the configuration and print profiles,
    ''' then the version check, which ends the program on a mismatch.
    ''' </summary>
    Friend Sub Start_Up()
        Get_App_Details()
        ' ConfigVar.ini first: main() builds the touch-till tables when it says Touch_Pos.
        Get_Config_Variable_Details()
        ModConnect.main()
        Get_Config_data()
        Get_Global_config_values()
        Check_Is_Centralized_Loyalty()
        Get_Print_Configs()

        ' As FrmMain_Load of the HQ program: an exe older than the database stops; a newer
        ' one runs the updates and stops.
        If Version_Convert("") > Version_Convert(Db_Version) Then
            ShowMsg("Relax", "", "Database version " & Db_Version & " is less than" & vbCrLf & vbCrLf & "Exe version " & Exe_Version() & vbCrLf & vbCrLf & "Please apply Relax Updates " & Exe_Version() & " in server to proceed....", MsgBoxStyle.Information)
            End
        End If
        If Version_Convert("") < Version_Convert(Db_Version) Then
            ShowMsg("Relax", "", "Database version " & Db_Version & " is greater than" & vbCrLf & vbCrLf & "Exe version " & Exe_Version() & vbCrLf & vbCrLf & "Upgrading Relax features ...", MsgBoxStyle.Information)
            AutoRelaxUpdate()
            End
        End If
    End Sub

    ''' <summary>
    ''' The login (FrmLogin, which runs MyLic.Check_Validity): True once a user is logged in.
    ''' </summary>
    Friend Function Login() As Boolean
        FrmLogin.Text = ""
        FrmLogin.FormBorderStyle = FormBorderStyle.None
        Return FrmLogin.ShowDialog() = DialogResult.OK
    End Function

    ''' <summary>
    ''' Reads every print profile from its *.Ini file beside the program.
    ''' </summary>
    Private Sub Get_Print_Configs()
        Get_Sales_Print_Config()
        Get_TaxInvoice_Print_Config()
        Get_KOT_Print_Config()
        Get_SalesDn_Print_Config()
        Get_SalesRet_Print_Config()
        Get_ScrapRet_Print_Config()
        Get_SalesOrd_Print_Config()
        Get_SalesEst_Print_Config()
        Get_Sto_Print_Config()
        Get_Session_Print_Config()
        Get_Receipt_Print_Config()
        Get_PickList_Print_Config()
        Get_Purchase_Print_Config()
        Get_PurchaseAck_Print_Config()
        Get_Lr_Entry_Print_Config()
        Get_Schedule_Print_Config()
        Get_PurchaseRet_Print_Config()
        Get_DamageStock_Print_Config()
        Get_PurchaseOrd_Print_Config()
        Get_PriceLabel_Print_Config()
        Get_PaymConfirmation_Print_Config()
        Get_RepackSch_Print_Config()
        Get_IndentReq_Print_Config()
        Get_Bar_Print_Config()
        Get_JobCard_Print_Config()
    End Sub

End Module
