Partial Public Class FrmMain

#Region "Start and exit"
    ''' <summary>
    ''' Sub Main shows the window after the login, so Login_Role is set: this loads the outlet
    ''' values, the role's rights (which Call_Menu checks), the status bar and the menu from
    ''' Mast_Menu.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Initialize_Variables()
            Set_Role_Rights()
            Set_Menu_Rights()
            Set_Role_Privilage()
            SetThemes(Me, True, True)
            If Instal_Type.ToUpper = "Server".ToUpper Then
                Show_Server_Name("Server : " & Server_DataSource)
            Else
                Show_Server_Name("Client : " & Server_DataSource)
            End If
            Show_Ctr_Name_Status(Till_Name)
            Show_Login_Name_Status(Login_Name)
            Show_Version(Exe_Version())
            CreateMenu()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmMain_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Menu id 9 (Mnu_Exit) and the toolbar's Exit: asks first unless Confirmed, then closes the
    ''' window, which ends the program.
    ''' </summary>
    Public Sub ExitScreen(Optional ByVal Confirmed As Boolean = False)
        If Confirmed = False Then
            If Bp_Confirm("Do you want to exit ?", "Exit", MessageBoxIcon.Question, Default_Exit_Screen, "Yes", "No") = MsgBoxResult.No Then Return
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Alt+key presses the open screen's own button first (reorder's "&amp;1. Load"), as on Windows: Mono's top-level
    ''' window tried the controls in tab order from the MDI client on, which is another open screen's first.
    ''' </summary>
    Protected Overrides Function ProcessMnemonic(charCode As Char) As Boolean
        If ActiveMdiChild IsNot Nothing AndAlso CBool(GetType(Control).GetMethod("ProcessMnemonic", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ActiveMdiChild, New Object() {charCode})) Then Return True
        Return MyBase.ProcessMnemonic(charCode)
    End Function
#End Region

End Class
