Imports System.Globalization
Imports Bp_Panel
Imports ZendeNo

Public Class FrmLogin

    Dim No_of_Days_Expire As Integer = 365
    Dim Ct As Date = System.IO.File.GetCreationTime(MyappPath & "\Register.ini")
    Private Sub Check_Regional_Date_Format()
        Dim Separator As String = ""
        If InStr(DateTimeFormatInfo.CurrentInfo.ShortDatePattern, "/") <> 0 Then
            Separator = "/"
        ElseIf InStr(DateTimeFormatInfo.CurrentInfo.ShortDatePattern, "-") <> 0 Then
            Separator = "-"
        ElseIf InStr(DateTimeFormatInfo.CurrentInfo.ShortDatePattern, ".") <> 0 Then
            Separator = "."
        ElseIf InStr(DateTimeFormatInfo.CurrentInfo.ShortDatePattern, " ") <> 0 Then
            Separator = " "
        End If
        If Mid(DateTimeFormatInfo.CurrentInfo.ShortDatePattern.Split(Separator)(0), 1, 1).ToUpper <> "M" Or _
           Mid(DateTimeFormatInfo.CurrentInfo.ShortDatePattern.Split(Separator)(1), 1, 1).ToUpper <> "D" Or _
           Mid(DateTimeFormatInfo.CurrentInfo.ShortDatePattern.Split(Separator)(2), 1, 1).ToUpper <> "Y" Then
            ' The accepted pattern must begin with a month part, then a day part, then a year
            ' part. For "dd/MM/yyyy", the parts are "dd", "MM" and "yyyy", so the first letter D
            ' fails the M test and the prompt appears. "M/d/yyyy" passes. After the prompt, the
            ' application ends whatever the answer, so a changed format only applies on the next
            ' start.
            If Bp_Confirm("Regional Date format should be <B>MM/dd/yyyy</B>" & vbNewLine & vbNewLine & _
                           "Current format is <B>" & DateTimeFormatInfo.CurrentInfo.ShortDatePattern & "</B>" & _
                           vbNewLine & vbNewLine & _
                           "Do you want to update Regional Date format as <B>MM/dd/yyyy</B>", _
                           "Data Format", MessageBoxIcon.Question, 2, _
                           "&Yes", "&No") = MsgBoxResult.Yes Then
                SystemDateTimeFormatChange.ChangeDateFormatString("MM/dd/yyyy")
            End If
            End
        End If
    End Sub


    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Validate_UserID fills the Login_* globals only on success. The username and typed date
        ' are then saved so FrmLogin_Load can prefill them next time.
        If Me.Validate_UserID Then
            MyLic.Check_Validity()
            My.Settings.Username = Username
            My.Settings.TodayDate = Login_Date
            My.Settings.Save()
            ' The dialog is closed and disposed before the helper programs are started, so the
            ' caller's ShowDialog returns OK while they launch.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            Me.Dispose(False)
            ' These relative names resolve against the current working directory. Each helper is
            ' started only when Check_Application_Running reports it is not already running.
            If IO.File.Exists("Relax_Pos_Accessories.exe") Then
                If Not Check_Application_Running("Relax_Pos_Accessories", "") Then
                    Dim Helpfile_Proc As New Process()
                    Process.Start("Relax_Pos_Accessories")
                End If
            End If

            If IO.File.Exists("Relax_Backup.exe") Then
                If Not Check_Application_Running("Relax_Backup", "") Then
                    Dim Backup_Proc As New Process()
                    Process.Start("Relax_Backup.exe")
                End If
            Else
                ' A missing backup program is reported to the user, while a missing accessories
                ' program is silently skipped.
                ShowMsg("", "", "Relax_Backup.exe not found", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
            End If
        End If
    End Sub
    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel.Click
        ' The login globals are cleared so code after the dialog sees no logged-in user.
        Login_Code = 0
        Login_Id = ""
        Login_Name = ""
        Login_Date = ""
        Me.Close()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub FrmLogin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            e.Handled = True
            ' Escape is consumed here and only cancels the login after the user confirms the exit
            ' prompt.
            If Bp_Confirm("Do you want to exit ?", "Exit", MessageBoxIcon.Question, Default_Exit_Screen, "Yes", "No") = MsgBoxResult.No Then Exit Sub
            Cancel_Click(Nothing, New System.EventArgs())
        End If
    End Sub

    Private Sub FrmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SetThemes(Me, True, False)
        OK.BackColor = UserColourTextBackColor
        Cancel.BackColor = UserColourTextBackColor
        Me.Text = "Login"
        Me.Icon = My.Resources.ResourceManager.GetObject("Relax")
        Me.BackgroundImage = My.Resources.ResourceManager.GetObject(UserColourTheme)
        Me.PictureBox1.BackgroundImage = My.Resources.ResourceManager.GetObject("BP_" & Channel_Partner_Id)
        Me.PictureBox1.BackgroundImageLayout = ImageLayout.Stretch
        With Pan_Top
            .BorderStyle = BorderStyle.None
            .BackColor = UserColourGridBackSelectColor
            .BackColour1 = UserColourGridBackSelectColor
            .BackColour2 = UserColourBackColor
            .GradientMode = Drawing2D.LinearGradientMode.Horizontal
        End With
        With Pan_Bot
            .BackColor = UserColourTextBackColor
            .BackColour1 = UserColourTextBackColor
            .BackColour2 = UserColourBackColor
            .GradientMode = Drawing2D.LinearGradientMode.Vertical
        End With

        With Pan_fill
            .BackColor = UserColourTextBackColor
            .BackColour1 = UserColourTextBackColor
            .BackColour2 = UserColourTextBackColor
            .GradientMode = Drawing2D.LinearGradientMode.Vertical
        End With
        ' The last username is always restored. The saved date is reused only when it equals
        ' today's date written as dd/MM/yyyy, so a date saved on an earlier day leaves the date
        ' box at its empty mask.
        TxtUsername.Text = My.Settings.Username
        If Not My.Settings.TodayDate = String.Empty Then
            If My.Settings.TodayDate = Date.Today.ToString("dd/MM/yyyy") Then
                TxtLoginDate.Text = My.Settings.TodayDate
            End If
        End If

    End Sub


    Private Sub FrmLogin_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The license object needs its connection assigned before Check_Validity runs. OK_Click
        ' later checks validity again using this same connection.
        MyLic.License_Connection = con
        MyLic.Check_Validity()
        ' The regional format check runs after the license check and may end the application
        ' before the user can type anything.
        Check_Regional_Date_Format()
        With TxtUsername
            If Not .Text = String.Empty Then
                TxtPassword.Focus()
                ' "__/__/____" is the date box's empty mask. When a date was restored, the box is
                ' taken out of the tab order so Tab moves past it.
                If TxtLoginDate.Text <> "__/__/____" Then TxtLoginDate.TabStop = False
            End If
        End With
    End Sub


    Public ReadOnly Property Username()
        Get
            Return TxtUsername.Text
        End Get
    End Property

    Private Function Validate_UserID() As Boolean
        Dim idx As Integer
        Try
            Validate_UserID = False
            ' The view is sorted on User_ID so that Find searches that column. Find returns a
            ' negative index when no row matches the typed name.
            Con_DataView = New DataView(con.Con_DataSet.Tables("User_Master"), "", "User_ID", DataViewRowState.CurrentRows)
            idx = Con_DataView.Find(TxtUsername.Text)
            With TxtUsername
                ' Empty username, password and date are checked in that order. The first empty
                ' field gets focus, and the function returns False without a message.
                If Trim(.Text) = String.Empty Then
                    If .Enabled And .Visible Then .Focus()
                    Exit Function
                End If
            End With
            With TxtPassword
                If Trim(.Text) = String.Empty Then
                    If .Enabled And .Visible Then .Focus()
                    Exit Function
                End If
            End With
            With TxtLoginDate
                If TxtLoginDate.Text = "__/__/____" Then
                    If .Enabled And .Visible Then .Focus()
                    Exit Function
                End If
            End With

            If idx < 0 Then
                MsgBox("User Name not found", MsgBoxStyle.Critical, "Login")
                With TxtUsername
                    If .Enabled And .Visible Then .Focus()
                End With
                Exit Function
            End If
            ' The stored password is compared to the typed text as an exact, case-sensitive
            ' string.
            If Not Con_DataView(idx).Item("User_Password").ToString = TxtPassword.Text Then
                MsgBox("In-Correct password", MsgBoxStyle.Critical, "Login")
                With TxtPassword
                    If .Enabled And .Visible Then .Focus()
                End With
                Exit Function
            End If
            With TxtLoginDate
                ' The typed date, parsed by DatePharse, must equal the date from GetSqlDate.
                ' Otherwise the login is refused and the expected date is shown.
                If Not DatePharse(.Text, True) = GetSqlDate() Then
                    ShowMsg(Me.Name, "Date Mismatch", "System Date not matched with Today's Date" & vbNewLine & vbNewLine & _
                            "System Date : " & Format(GetSqlDate(), "dd/MM/yyyy"), MsgBoxStyle.Critical)
                    If .Enabled And .Visible Then .Focus()
                    Exit Function
                End If
            End With

            ' Only a fully validated login reaches here, where the user's row is copied into the
            ' shared Login_* values used after the dialog closes.
            Login_Code = Con_DataView(idx).Item("User_Code").ToString
            Login_Id = Con_DataView(idx).Item("User_Id").ToString
            Login_Name = Con_DataView(idx).Item("User_Name").ToString
            Login_Date = TxtLoginDate.Text
            ' Any nonzero numeric User_Admin gives admin rights. For example, "1" gives True,
            ' while "0" or an empty value (Val returns 0) gives False.
            Login_AdminRights = Val(Con_DataView(idx).Item("User_Admin").ToString) <> 0
            Login_Role = Val(Con_DataView(idx).Item("User_Role_Code").ToString)
            Show_Login_Name_Status(Login_Name)
            Show_Ctr_Name_Status(Till_Name)
            Return True
        Catch ex As Exception
            ' After an exception, the function still returns the False set at its start, so the
            ' login is refused.
            ShowErrorMsg(Name, "Validate_UserID", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

    Private Sub Pan_Top_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pan_Top.Paint
        Using sf As StringFormat = New StringFormat()
            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Near
            Dim Str As String = "LOGIN"
            ' Spaces are put between the letters, turning "LOGIN" into "L O G I N".
            Str = String.Join(" ", Array.ConvertAll(Of Char, String)(Str.ToCharArray(), Function(c As Char) c.ToString))
            'Shadow
            Using TitleFont As New Font("Garamond", 16, FontStyle.Bold, GraphicsUnit.Point, 0)
                ' The black copy is drawn one pixel right of and below the white copy, which gives
                ' a shadow. The text is centred vertically: a 40-pixel panel with a 25-pixel font
                ' gives (40-25)/2 = 7.5, and Convert.ToInt32 rounds this to 8.
                e.Graphics.DrawString(Str, TitleFont, Brushes.Black, 10, Convert.ToInt32((Pan_Top.ClientRectangle.Height - TitleFont.Height) / 2), sf)
                'Text
                e.Graphics.DrawString(Str, TitleFont, Brushes.White, 9, Convert.ToInt32((Pan_Top.ClientRectangle.Height - TitleFont.Height) / 2) - 1, sf)
            End Using

        End Using
    End Sub
End Class
