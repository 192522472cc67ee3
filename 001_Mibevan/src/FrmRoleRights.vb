' Builds a rights screen at load time whose header, selectors and panel layout all depend on a
' security type stored before the form loads. DesignForm creates the screen and group combos and
' the Load button in code, chains them left to right in the top panel, shows or hides each one by
' security type, and wires them to the shared ComboBox_KeyDown, ComboBox_SelectionChangeCommitted
' and Button_Click handlers. It then stacks three panels: the top panel under the header, a fixed
' bottom panel at the foot of the client area, and a fill panel between them. Configuration mode
' hides the role combo, moves the screen and group combos into its place and adds a search row.
Imports Bp_Panel
Imports ZendeNo.Bp_Fill_controls
Imports ZendeNo.ModuleForAccess
Imports ZendeNo
Partial Public Class FrmRoleRights
    Inherits System.Windows.Forms.Form

    Friend WithEvents Pan_Bot As New Bp_Panel.Bp_Panel
    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents Pan_Fill As New Bp_Panel.Bp_Panel
    Friend WithEvents Pan_Top As New Bp_Panel.Bp_Panel
    Friend WithEvents LblRole As New System.Windows.Forms.Label
    Friend WithEvents CmbRole As New System.Windows.Forms.ComboBox
    Private WithEvents Cmb_Screen As New System.Windows.Forms.ComboBox
    Private WithEvents Cmb_Screen_Group As New System.Windows.Forms.ComboBox
    Private WithEvents Btn_Load As New System.Windows.Forms.Button

#Region "Design-Form"
    ''' <summary>
    ''' Backing field for Security_Type, read throughout DesignForm; a value that matches no Case
    ''' leaves the header text unset while the rest of the layout still runs.
    ''' </summary>
    Dim Prop_Security_type As Role_Security_Type

    ''' <summary>
    ''' Lays out the header, selectors and panels for the current Prop_Security_type; any exception
    ''' is shown through ShowErrorMsg instead of being raised to the caller. Runs when the form loads.
    ''' </summary>
    Private Sub DesignForm() Handles Me.Load
        Try
            Select Case Prop_Security_type
                Case Role_Security_Type.Role_Based_Menu_Security
                    Set_FormHead_Label(Lblformhead, Me.Width, "Role wise Menu Rights")
                Case Role_Security_Type.Role_Based_FunctionKey_Security
                    Set_FormHead_Label(Lblformhead, Me.Width, "Role wise Function Keys Rights")
                Case Role_Security_Type.Role_Based_Privilage_Security
                    Set_FormHead_Label(Lblformhead, Me.Width, "Role wise Previlage Rights")
                Case Role_Security_Type.Configuration
                    Set_FormHead_Label(Lblformhead, Me.Width, "Configuration")
                Case Role_Security_Type.UserManager
                    Set_FormHead_Label(Lblformhead, Me.Width, "User Management")
                Case Role_Security_Type.SetPassword_4_Menu
                    Set_FormHead_Label(Lblformhead, Me.Width, "Set Password")
                Case Role_Security_Type.SetShortcutKeys_4_Menu
                    Set_FormHead_Label(Lblformhead, Me.Width, "Set Shortcut Keys")
            End Select
            ' Client size is captured once here, so the panel widths below all match it.
            Dim W_Me_Ht As Integer = Me.ClientSize.Height
            Dim W_Me_Wt As Integer = Me.ClientSize.Width
            With Pan_Top
                .Left = 0
                .Top = Lblformhead.Top + Lblformhead.Height
                .Width = W_Me_Wt
                ' Configuration adds 30 pixels to the top panel to make room for the search row
                ' placed under the role label further down.
                If Prop_Security_type = Role_Security_Type.Configuration Then
                    .Height = .Height + 30
                End If
            End With
            ' Placed 2 pixels right of CmbRole; for example, CmbRole at Left 100 and Width 150
            ' gives Left 252.
            With Cmb_Screen
                .Name = "Cmb_Screen"
                .Parent = Pan_Top
                .Top = CmbRole.Top
                .Left = CmbRole.Left + CmbRole.Width + 2
                .Width = 200
                .Height = CmbRole.Height
                .DropDownStyle = ComboBoxStyle.DropDownList
                .FlatStyle = FlatStyle.Flat
                .Font = LblRole.Font
                .Visible = False
                If Prop_Security_type = Role_Security_Type.Role_Based_FunctionKey_Security Or Prop_Security_type = Role_Security_Type.Role_Based_Privilage_Security _
                    Or Prop_Security_type = Role_Security_Type.Configuration Then
                    .Visible = True
                End If
                ' Items are filled before the handlers are attached, so loading the list does not
                ' reach ComboBox_SelectionChangeCommitted through them.
                Fill_Screen()
                .TabIndex = 1
                AddHandler .KeyDown, AddressOf ComboBox_KeyDown
                AddHandler .SelectionChangeCommitted, AddressOf ComboBox_SelectionChangeCommitted
                ' Only this combo also routes SelectedValueChanged to the handler, so programmatic
                ' value changes on it reach the handler as well.
                AddHandler .SelectedValueChanged, AddressOf ComboBox_SelectionChangeCommitted
            End With


            ' Chained 2 pixels right of Cmb_Screen and shown only in Configuration; it shares
            ' TabIndex 1 with Cmb_Screen.
            With Cmb_Screen_Group
                .Name = "Cmb_Screen_Group"
                .Parent = Cmb_Screen.Parent
                .Top = Cmb_Screen.Top
                .Left = Cmb_Screen.Left + Cmb_Screen.Width + 2
                .Width = 200
                .Height = Cmb_Screen.Height
                .DropDownStyle = ComboBoxStyle.DropDownList
                .FlatStyle = FlatStyle.Flat
                .Font = LblRole.Font
                .Visible = False
                If Prop_Security_type = Role_Security_Type.Configuration Then
                    .Visible = True
                End If
                Fill_Screen_Group()
                .TabIndex = 1
                AddHandler .KeyDown, AddressOf ComboBox_KeyDown
                AddHandler .SelectionChangeCommitted, AddressOf ComboBox_SelectionChangeCommitted
            End With

            With Btn_Load
                .Parent = Pan_Top
                .Name = "Btn_Load"
                .Text = "&Load"
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .BackColor = Color.White
                .Visible = False
                .Top = CmbRole.Top
                .Width = 100
                ' Default slot beside CmbRole, moved below for modes that show more combos.
                .Left = CmbRole.Left + CmbRole.Width + 2
                .Height = CmbRole.Height
                If Prop_Security_type = Role_Security_Type.Role_Based_FunctionKey_Security Or Prop_Security_type = Role_Security_Type.Role_Based_Privilage_Security Then
                    ' For example, Cmb_Screen at Left 252 and Width 200 puts the button at Left
                    ' 454.
                    .Left = Cmb_Screen.Left + Cmb_Screen.Width + 2
                ElseIf Prop_Security_type = Role_Security_Type.Configuration Then
                    .Left = Cmb_Screen_Group.Left + Cmb_Screen_Group.Width + 2
                End If
                .TabIndex = 2
                AddHandler .Click, AddressOf Button_Click
            End With

            ' This block sets no position or size, so CmbRole keeps the geometry it already has,
            ' which the controls above have already used for their own placement.
            With CmbRole
                .Name = "CmbRole"
                .Parent = Pan_Top
                .Name = "CmbRole"
                .Font = LblRole.Font
                .Visible = True
                Fill_Role(Nothing)
                .TabIndex = 0
                AddHandler .KeyDown, AddressOf ComboBox_KeyDown
                AddHandler .SelectionChangeCommitted, AddressOf ComboBox_SelectionChangeCommitted
            End With
            With Pan_Bot
                .Left = 0
                .Height = 60
                ' The bottom panel sits on the client bottom; a client height of 500 gives Top
                ' 440.
                .Top = Me.ClientSize.Height - .Height
                .Width = W_Me_Wt
            End With
            With Pan_Fill
                .Left = 0
                .Top = Pan_Top.Top + Pan_Top.Height
                ' The fill panel takes whatever lies between the top and bottom panels; a top
                ' panel ending at 120 with the bottom panel at 440 gives a height of 320.
                .Height = Pan_Bot.Top - .Top
                .Width = Me.ClientSize.Width
            End With
            ' Runs only after all three panels have their final geometry.
            Design_Bp_Menu()
            ' Configuration replaces the earlier layout: the screen combo takes the role combo's
            ' slot and width, and the group combo and button follow it with 2-pixel gaps.
            If Prop_Security_type = Role_Security_Type.Configuration Then
                CmbRole.Visible = False
                Cmb_Screen.Left = CmbRole.Left
                Cmb_Screen.Width = CmbRole.Width
                Cmb_Screen_Group.Left = Cmb_Screen.Left + Cmb_Screen.Width + 2
                Cmb_Screen_Group.Width = Cmb_Screen.Width
                Btn_Load.Left = Cmb_Screen_Group.Left + Cmb_Screen_Group.Width + 2
                LblRole.Text = "Screen"
            End If

            With Pan_Top
                ' The top panel uses one colour, while the fill and bottom panels use the same two
                ' colours in opposite order.
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourBackColor
                .BackColour2 = UserColourBackColor
            End With
            With Pan_Fill
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourBackColor
                .BackColour2 = UserColourTextBackColor
            End With
            With Pan_Bot
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourTextBackColor
                .BackColour2 = UserColourBackColor
            End With
            ' The search row exists only in Configuration: the label sits 5 pixels under LblRole,
            ' and the text box runs from Cmb_Screen.Left to Cmb_Screen_Group.Right, so Left 100
            ' and Right 402 give a width of 302.
            If Prop_Security_type = Role_Security_Type.Configuration Then
                With lbl_search
                    .Parent = Pan_Top
                    .Left = LblRole.Left
                    .Width = LblRole.Width
                    .Font = LblRole.Font
                    .TextAlign = LblRole.TextAlign
                    .Top = LblRole.Top + LblRole.Height + 5
                    .Text = "Search"
                End With
                With Txt_Search
                    .Parent = lbl_search.Parent
                    .Top = lbl_search.Top
                    .Left = Cmb_Screen.Left
                    .Width = Cmb_Screen_Group.Right - .Left
                    .Font = Cmb_Screen.Font
                    .Name = "Txt_Search"
                    AddHandler .TextChanged, AddressOf TextBox_Changed
                End With
            End If
            ' Called last, once every control and handler is in place.
            Fill_Role_Menu(0)
            Txt_Search.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DesignForm", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Created with every instance, but parented, placed and wired only in Configuration mode.
    ''' </summary>
    Private Txt_Search As New ZendeNo.Bp_TextBox
    Private lbl_search As New System.Windows.Forms.Label
#End Region


#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Public Property Security_Type As Role_Security_Type
        Get
            Return Prop_Security_type
        End Get
        Set(ByVal value As Role_Security_Type)
            ' Only stores the value and does not redo the layout, so a change made after Load
            ' leaves the screen as it was built.
            Prop_Security_type = value
        End Set
    End Property
#End Region
End Class
