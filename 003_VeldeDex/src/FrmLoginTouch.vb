' Builds a touch-screen PIN login screen at run time: when the form's control is created, the logo
' panel, keypad, masked PIN box, hint label and Login button are made through the read-only
' properties and positioned relative to one another. Keypad presses are passed into the PIN box.
' The Login button and the Enter key both run the same key handler, which looks the PIN up in the
' in-memory User_Master table, records the login, and starts two helper executables when they
' exist and are not already running. Escape, from the keyboard or the keypad, closes the form and
' raises Exit_Selected. A successful login raises User_Selected with the user table's default
' view.
Partial Public Class FrmLoginTouch
    Inherits Form
    Dim MyTheme As New ZendeNo.Cls_ColorTheme

    Dim Pan_Logo As Panel
    Dim Pb_Logo As PictureBox
    Dim Pan_keyPad As Cls_KeyPad
    Dim Btn_Enter As Cls_Button
    Dim Txt_Pin As ZendeNo.Bp_TextBox
    Dim Lbl_Pin As System.Windows.Forms.Label

    ''' <summary>
    ''' Each of these properties builds a new control every time it is read and stores it in the
    ''' matching field, so reading one twice replaces the field with a fresh control that has not
    ''' been added to the form.
    ''' </summary>
    Private ReadOnly Property _Pan_Logo As Object
        Get
            Pan_Logo = New Panel
            With Pan_Logo
                .Name = "Pan_Logo"
                .Dock = DockStyle.Left
                ' The logo panel takes the left half of the client width, and the keypad is
                ' centred in the right half.
                .Width = (Me.ClientSize.Width * 0.5)
                .BackColor = Color.White
            End With
            Return Pan_Logo
        End Get
    End Property
    Private ReadOnly Property _Pb_Logo As Object
        Get
            Pb_Logo = New PictureBox
            With Pb_Logo
                .Name = "Pb_Logo"
                .Dock = DockStyle.Fill
                .BackgroundImageLayout = ImageLayout.Center
                .BackgroundImage = CType(My.Resources.Resources.ResourceManager.GetObject("BP_002"), Image)
            End With
            Return Pb_Logo
        End Get
    End Property
    Private ReadOnly Property _Pan_keyPad As Object
        Get
            Pan_keyPad = New Cls_KeyPad
            With Pan_keyPad
                .Name = "Pan_keyPad"
                ' With an 800x600 client area, the keypad is 330 high and 300 wide. Its top is
                ' (600-330)/2 = 135 and its left is 400+(400-300)/2 = 450.
                .Height = (Me.ClientSize.Height * 0.55)
                .Width = (Me.ClientSize.Height * 0.5)
                .Top = (Me.ClientSize.Height - .Height) / 2
                .Left = (Me.ClientSize.Width * 0.5) + (((Me.ClientSize.Width * 0.5) - .Width) / 2)
                .KeypadType = Cls_KeyPad.Enum_KeyPad_Type.Pin
                AddHandler .Keypad_Text, AddressOf Obj_Keypad_Text
            End With
            Return Pan_keyPad
        End Get
    End Property
    Private ReadOnly Property _Btn_Enter As Object
        Get
            Btn_Enter = New Cls_Button
            With Btn_Enter
                .Name = "Btn_Enter"
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                ' This reads Pan_keyPad, so _Pan_keyPad must be read first, as OnCreateControl
                ' does.
                .Top = Pan_keyPad.Top + Pan_keyPad.Height + 20
                .Height = Pan_keyPad.Key_Height
                .Width = Pan_keyPad.Key_Width
                .Left = Pan_keyPad.Left + ((Pan_keyPad.Width - .Width) / 2)
                .BackColour_1 = Color.Red : .BackColour_2 = Color.DarkRed
                .ForeColour = Color.White
                .IsGradient = True
                .Font = New Font("Verdana", 12, FontStyle.Regular)
                .Label_Text = "Login"
                AddHandler .Button_Selected, AddressOf Obj_Action_Button_Selected
            End With
            Return Btn_Enter
        End Get
    End Property
    Private ReadOnly Property _Txt_Pin As Object
        Get
            Txt_Pin = New ZendeNo.Bp_TextBox
            With Txt_Pin
                .Name = "Txt_Pin"
                .Font = New Font("Verdana", 20, FontStyle.Regular)
                .PasswordChar = "*"c
                ' The PIN box sits directly above the keypad, and the label sits above the box, so
                ' _Txt_Pin must be read before _Lbl_Pin.
                .Top = Pan_keyPad.Top - .Height
                .Left = Pan_keyPad.Left
                .Width = Pan_keyPad.Width - 5
                .Restrict_Background_Color = True
                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With
            Return Txt_Pin
        End Get
    End Property
    Private ReadOnly Property _Lbl_Pin As Object
        Get
            Lbl_Pin = New Label
            With Lbl_Pin
                .Name = "Lbl_Pin"
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .AutoSize = False
                .Height = 40
                .ForeColor = Color.Gray
                .Top = Txt_Pin.Top - .Height
                .Left = Txt_Pin.Left
                .Width = Txt_Pin.Width
                .Text = ""
                .TextAlign = ContentAlignment.MiddleCenter
                .Visible = False
            End With
            Return Lbl_Pin
        End Get
    End Property
    Public Event User_Selected(ByVal Dv As DataView)
    Public Event Exit_Selected()

    Public Sub New()
        InitializeComponent()
        Me.DoubleBuffered = True
    End Sub

    Protected Overrides Sub OnCreateControl()
        Me.KeyPreview = True
        MyBase.OnCreateControl()

        MyTheme.UserColourTheme = Def_MyColour

        Me.Controls.Add(_Pan_Logo)
        Pan_Logo.Controls.Add(_Pb_Logo)

        Me.Controls.Add(_Pan_keyPad)
        Pan_keyPad.On_CreateControl()

        Me.Controls.Add(_Txt_Pin)
        Me.Controls.Add(_Lbl_Pin)
        Me.Controls.Add(_Btn_Enter)
        Btn_Enter.On_CreateControl()

        ' This runs last because it writes to Lbl_Pin, which exists only after _Lbl_Pin has been
        ' read.
        Show_Def_Pin()
    End Sub

    Private Sub Show_Def_Pin()
        Try
            Lbl_Pin.Visible = False
            ' The hint is shown only when the count is exactly 1, meaning user 1 still has the
            ' default PIN. Appending "" makes a Nothing result evaluate to 0, and any error is
            ' swallowed, which leaves the hint hidden.
            Sql = "Select COUNT(*) from Mast_User where User_Code = 1 and User_Pin = 1234"
            If Val(Con.GetValue(Sql) & "") = 1 Then
                Sql = "Admin PIN : 1234" & vbLf & "Changing PIN will hide this hint"
                Lbl_Pin.Text = Sql
                Lbl_Pin.Visible = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    'Select User
    Private Sub Obj_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            ' Enter is the only key that attempts a login, and nothing else happens unless
            ' Validate_UserID returns True.
            If e.KeyCode = Keys.Enter Then
                If Validate_UserID() Then
                    MyLic.Check_Validity()
                    Dim SFP As Process
                    ' A relative file name is resolved against the current working directory, so
                    ' each helper is started only if its executable is found there.
                    If System.IO.File.Exists("Relax_Pos_Accessories.exe") Then
                        If Not Check_Application_Running("Relax_Pos_Accessories", "") Then
                            SFP = New Process
                            Process.Start("Relax_Pos_Accessories")
                        End If
                    End If

                    Dim BackupPrcs As Process
                    If System.IO.File.Exists("Relax_Backup.exe") Then
                        If Not Check_Application_Running("Relax_Backup", "") Then
                            BackupPrcs = New Process
                            Process.Start("Relax_Backup.exe")
                        End If
                    End If

                    ' The form is closed and disposed before User_Selected is raised, so handlers
                    ' receive the table view rather than anything from this form.
                    Me.DialogResult = DialogResult.OK : Me.Close() : Me.Dispose(False)
                    RaiseEvent User_Selected(Con.Con_DataSet.Tables("User_Master").DefaultView)
                End If

            ElseIf e.KeyCode = Keys.Escape Then
                ' Marking the key handled keeps Escape from reaching the PIN box.
                e.SuppressKeyPress = True
                e.Handled = True
                Me.Close() : Me.Dispose(False)
                Me.DialogResult = DialogResult.Cancel
                RaiseEvent Exit_Selected()
                Exit Sub
            End If

        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_KeyDown")
        End Try
    End Sub

    Private Sub Obj_Action_Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        ' Only the Login button is routed here. It sends a synthetic Enter key press so that it
        ' uses the same login path as the keyboard.
        If Sender.name = Btn_Enter.Name Then
            Obj_KeyDown(Me, New KeyEventArgs(Keys.Enter))
        End If
    End Sub

    Private Sub Obj_Keypad_Text(ByVal Name As String, ByVal Data As String)
        Try
            ' The keypad reports Escape by the key's enum name. Any other name is treated as
            ' character input.
            If Keys.Escape.ToString = Name Then
                Me.Close() : Me.Dispose(False)
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                RaiseEvent Exit_Selected()
                Exit Sub
            End If

            Txt_Pin.KeyPressed = New KeyPressEventArgs(CChar(Data))
            ' When the keypad sends empty data, the PIN box is cleared.
            If Data = "" Then
                Txt_Pin.Text = ""
            End If

        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Me.Name & " - Obj_Keypad_Text")
        End Try
    End Sub

    Private Function Validate_UserID() As Boolean
        Dim DvTmp As New DataView
        Try
            Validate_UserID = False
            Dim Idx As Integer
            ' Sorting the view on User_Pin makes Find search that column. Find returns the index
            ' of a matching row, or -1 when no row matches.
            DvTmp = New DataView(Con.Con_DataSet.Tables("User_Master"), "", "User_Pin", DataViewRowState.CurrentRows)

            Idx = DvTmp.Find(Txt_Pin.Text)

            ' When the PIN is not found, the user sees a message, focus returns to the PIN box,
            ' and the function returns False.
            If Idx < 0 Then
                MsgBox("User not found", MsgBoxStyle.Critical, "Login")
                With Txt_Pin
                    If .Enabled And .Visible Then .Focus()
                End With
                Exit Function
            End If

            ' The view and the matched row index are passed along with the date from GetSqlDate,
            ' formatted as day/month/year.
            Call Set_Login_Detais(DvTmp, Idx, Format(GetSqlDate, "dd/MM/yyyy"))

            Validate_UserID = True
        Catch ex As Exception
            ' Any exception is reported, and the function returns False because the result was set
            ' to False at the start.
            Call ShowErrorMsg(Me.Name, "Validate_UserID", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

End Class
