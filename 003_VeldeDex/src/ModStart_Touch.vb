''' <summary>
''' The start of the touch POS: registration and connection (Get_App_Details, which ends with
''' Get_License_Details), ConfigVar.ini (Touch_Pos), the start-up loads of ModConnect.main (with the
''' touch-till tables), the configuration and the till's print profiles, then the host window, which
''' opens the PIN login (FrmLoginTouch, which runs MyLic.Check_Validity).
''' </summary>
Module ModStart_Touch

    <STAThread()>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Try
            Start_Up()
            Application.Run(New FrmTouch_Host)
        Catch ex As Exception
            ShowErrorMsg("ModStart_Touch", "Main", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Everything the till loads before its window opens.</summary>
    Public Sub Start_Up()
        Get_App_Details()
        Get_Config_Variable_Details()
        ' A touch till is a POS: its connection may go offline (the Off_Tran_* tables) when the server is unreachable.
        Isit_Pos = Is_TouchPOS
        ModConnect.main()
        ' With the server reached again, the bills the till sold offline are posted first.
        If Not ChkOffline() Then
            Con.Check_Offline_Table()
            If Con_DataSet.Tables("Off_Tran_Sales_Head").Rows.Count > 0 Then Offline_Sync()
        End If
        Get_Config_data()
        Get_Global_config_values()
        Get_Sales_Print_Config()
        Get_KOT_Print_Config()
        Get_Session_Print_Config()
    End Sub

End Module

''' <summary>
''' The till's window: it opens the PIN login, then holds the table screen (FrmTable) and, for the
''' table, delivery or take-away chosen there, the sales screen (FrmSalesTouch), and goes back to
''' the tables when the sale is left. The tables' Back to Menu opens the till's menu: the tables,
''' the session (FrmSessionTouch: start, end, its report), the settlement (FrmSettlement) and the
''' next user's login.
''' </summary>
Public Class FrmTouch_Host
    Inherits Form

    Private WithEvents Login_Form As FrmLoginTouch
    Private WithEvents Table_Form As FrmTable
    Private WithEvents Sales_Form As FrmSalesTouch
    Private WithEvents Cust_Form As FrmLov
    Private Menu_Panel As FlowLayoutPanel

    Public Sub New()
        Text = "Touch POS - " & Till_Name
        WindowState = FormWindowState.Maximized
    End Sub

    ''' <summary>The table screen, once a user has logged in; Nothing before.</summary>
    Public ReadOnly Property Tables As FrmTable
        Get
            Return Table_Form
        End Get
    End Property

    ''' <summary>The sales screen while a sale is open; Nothing otherwise.</summary>
    Public ReadOnly Property Sales As FrmSalesTouch
        Get
            Return Sales_Form
        End Get
    End Property

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        Show_Login()
    End Sub

#Region "Login"
    Private Sub Show_Login()
        Try
            Login_Form = New FrmLoginTouch
            If Login_Form.ShowDialog(Me) <> DialogResult.OK Then Close()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Login", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Login_Form_User_Selected(ByVal Dv As DataView) Handles Login_Form.User_Selected
        Try
            ' The user's rights, which the screens' actions ask Get_Role_Admin_Approval about.
            Set_Role_Rights()
            Table_Form = New FrmTable
            Show_Child(Table_Form)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Login_Form_User_Selected", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Login_Form_Exit_Selected() Handles Login_Form.Exit_Selected
        Close()
    End Sub
#End Region

#Region "Tables"
    Private Sub Table_Form_Table_Selected(ByVal Dv As DataView, ByVal Stew_Dv As DataView, ByVal Order_Type_Code As Integer) Handles Table_Form.Table_Selected
        If Sales_Form IsNot Nothing Then
            ' Change Table: the sale waiting behind the tables moves its ticket to this table and opens there.
            Sales_Form.Table_Dv = Dv
            Table_Form.Hide()
            Sales_Form.Show()
            Exit Sub
        End If
        CreateCusTable(Val(Dv(0)("Bill_Cust_Code") & ""), "")
        Open_Sales(Dv, Stew_Dv, Con_DataSet.Tables("Dinein_Bills_Cust").DefaultView, Enum_Order_Type.OT_Dinein, Order_Type_Code)
    End Sub

    Private Sub Table_Form_Delivery_Selected(ByVal Dv As DataView, ByVal Order_Type_Code As Integer) Handles Table_Form.Delivery_Selected
        Open_Sales(Dv, New DataView(New DataTable), Dv, Enum_Order_Type.OT_Delivery, Order_Type_Code)
    End Sub

    Private Sub Table_Form_TakeAway_Selected(ByVal Dv As DataView, ByVal Order_Type_Code As Integer) Handles Table_Form.TakeAway_Selected
        Open_Sales(Dv, New DataView(New DataTable), Dv, Enum_Order_Type.OT_Takeaway, Order_Type_Code)
    End Sub

    ''' <summary>Back to the menu: the tables stay behind it; a sale waiting for its new table is left.</summary>
    Private Sub Table_Form_Table_BacktoMenu() Handles Table_Form.Table_BacktoMenu
        Drop_Waiting_Sale()
        Table_Form.Hide()
        Show_Menu()
    End Sub
#End Region

#Region "Menu"
    ''' <summary>The menu's buttons, each opening its screen over it; a screen that closes shows the menu again.</summary>
    Private Sub Show_Menu()
        Try
            If Menu_Panel Is Nothing Then
                Menu_Panel = New FlowLayoutPanel With {.Name = "Pan_Menu", .Dock = DockStyle.Fill, .Padding = New Padding(20)}
                Controls.Add(Menu_Panel)
                For Each Item As String In {"Tables", "Session", "Settlement", "Logout"}
                    Dim Btn As New Cls_Button With {.Name = "Btn_" & Item, .Width = 250, .Height = 120, .Margin = New Padding(10),
                        .Button_Type = Enum_ButtonType.Normal, .Item_Position = Enum_Item_Position.Middle, .Label_Text = Item,
                        .Font = New Font("Arial", 16, FontStyle.Regular), .IsGradient = True,
                        .BackColour_1 = Color.DarkGoldenrod, .BackColour_2 = Color.White, .ForeColour = Color.Black}
                    AddHandler Btn.Button_Selected, AddressOf Menu_Button_Selected
                    Menu_Panel.Controls.Add(Btn)
                    Btn.On_CreateControl()
                Next
            End If
            Menu_Panel.Show()
            Menu_Panel.BringToFront()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Menu", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Menu_Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        Try
            Select Case Sender.Name
                Case "Btn_Tables"
                    Menu_Panel.Hide()
                    Table_Form.Show()
                    Table_Form.RefreshOrderType()
                Case "Btn_Session"
                    Show_Child(New FrmSessionTouch)
                Case "Btn_Settlement"
                    Show_Child(New FrmSettlement)
                Case "Btn_Logout"
                    Menu_Panel.Hide()
                    Table_Form.Close()
                    Table_Form = Nothing
                    Show_Login()
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Menu_Button_Selected", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Sales"
    Private Sub Open_Sales(ByVal Table_Dv As DataView, ByVal Steward_Dv As DataView, ByVal Cust_Dv As DataView,
                           ByVal Order_Type As Integer, ByVal Order_Type_Code As Integer)
        Try
            Drop_Waiting_Sale()
            Sales_Form = New FrmSalesTouch
            With Sales_Form
                .Table_Dv = Table_Dv
                .Steward_Dv = Steward_Dv
                .Cust_Dv = Cust_Dv
                .Order_Type = Order_Type
                .Order_Type_Code = Order_Type_Code
                .Load_Prev_Bill = True
            End With
            Table_Form.Hide()
            Show_Child(Sales_Form)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Open_Sales", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>The sale is left (done): back to the tables, refreshed.</summary>
    Private Sub Close_Sales() Handles Sales_Form.Sales_Exit
        Sales_Form.Close()
        Sales_Form = Nothing
        Table_Form.Show()
        Table_Form.RefreshOrderType()
    End Sub

    ''' <summary>Change Table: the sale waits behind the tables, refreshed, for the table its ticket moves to.</summary>
    Private Sub Sales_Form_Sales_ChangeTable() Handles Sales_Form.Sales_ChangeTable
        Sales_Form.Hide()
        Table_Form.Show()
        Table_Form.RefreshOrderType()
    End Sub

    ''' <summary>A sale waiting for its new table is left, as Exit leaves it, when the tables are left another way.</summary>
    Private Sub Drop_Waiting_Sale()
        If Sales_Form Is Nothing Then Exit Sub
        Sales_Form.Close()
        Sales_Form = Nothing
    End Sub

    ''' <summary>Change Customer: the customer is picked on FrmLov, as the tables pick one for a delivery.</summary>
    Private Sub Sales_Form_Sales_ChangeCustomer() Handles Sales_Form.Sales_ChangeCustomer
        Cust_Form = New FrmLov With {.Lov_Screen_Type = FrmLov.Lov_Type.Customer_Select, .WindowState = FormWindowState.Maximized}
        Cust_Form.Show()
    End Sub

    ''' <summary>The open ticket takes the customer picked (its Mast_Customer row, as a table's own customer), keeping its lines.</summary>
    Private Sub Cust_Form_Customer_Selected(ByVal Dv As DataView) Handles Cust_Form.Customer_Selected
        Try
            Cust_Form.Close()
            CreateCusTable(Val(Dv(0)("Cust_Code") & ""), Dv(0)("Cust_Name") & "")
            Sales_Form.Cust_Dv = Con_DataSet.Tables("Dinein_Bills_Cust").DefaultView
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Cust_Form_Customer_Selected", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Cust_Form_Customer_Exit(ByVal Is_Exit As Boolean) Handles Cust_Form.Customer_Exit
        Cust_Form.Close()
    End Sub
#End Region

    ''' <summary>Shows a screen inside this window, filling it.</summary>
    Private Sub Show_Child(ByVal Child As Form)
        Child.TopLevel = False
        Child.FormBorderStyle = FormBorderStyle.None
        ' The screens lay themselves out from their size as they load, which comes before Mono docks them.
        Child.Size = ClientSize
        Child.Dock = DockStyle.Fill
        Controls.Add(Child)
        Child.Show()
        Child.BringToFront()
    End Sub

End Class
