' Builds an on-screen keyboard panel. An alpha keypad and a close button are docked at the bottom,
' and a text box, an optional kitchen-notes button grid and a title are docked at the top. Keypad
' presses feed the inner text box. Every text change is copied into an outside text box that was
' registered with Set_Control, and the Close button raises KeyBoard_Result with the current text.
' Title, KeyPad_Height, Multiline, Show_Close_Button and Show_KitchenNotes must be set before
' On_CreateControl. Their values are copied into the child controls only when those controls are
' first built, and the setters do not touch existing controls.
Imports ZendeNo

Partial Public Class Cls_Pan_KeyBoard
    Inherits Panel

    Enum Enum_KeyBoard_Position
        Top = 1
        bottom = 2
    End Enum

    Public Event KeyBoard_Result(ByVal Data As String)

    Dim MyTheme As New ZendeNo.Cls_ColorTheme
    ''' <summary>
    ''' Target box that receives a copy of every text change. When it is Nothing, nothing is copied.
    ''' </summary>
    Private Prop_MyControl As ZendeNo.Bp_TextBox = Nothing
    Private Prop_Title As String = String.Empty
    Private Prop_KeyPad_Height As Integer
    Private Prop_Show_Close_Button As Boolean = True
    Private Prop_Multiline As Boolean = True
    Private Prop_Show_KitchenNotes As Boolean = False

    Public Sub Set_Control(ByRef _TextBox As ZendeNo.Bp_TextBox)
        Prop_MyControl = _TextBox
    End Sub

    Private ReadOnly Property _Txt_Search() As ZendeNo.Bp_TextBox
        Get
            ' Lazy getter. The box is built once, and later calls return the same instance.
            If Txt_Search Is Nothing Then
                Txt_Search = New ZendeNo.Bp_TextBox
                With Txt_Search
                    .Name = "Txt_Search"
                    .Dock = DockStyle.Top
                    .Font = New Font("Verdana", 12, FontStyle.Regular)
                    ' The height is read from the keypad's Top, so _Key_Alpha must be built before
                    ' this getter runs. Otherwise Key_Alpha is Nothing and this line throws.
                    .Height = Key_Alpha.Top - .Top
                    .Multiline = Prop_Multiline
                    .Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Address
                    .EnterKey_Move_NextControl = False
                    .Restrict_Background_Color = True
                    AddHandler .TextChanged, AddressOf Obj_TextChanged
                End With
            End If
            Return Txt_Search
        End Get
    End Property


    Private ReadOnly Property _Pan_KitchenNotes() As Cls_BtnPanel
        Get
            If Pan_KitchenNotes Is Nothing Then
                Pan_KitchenNotes = New Cls_BtnPanel
                With Pan_KitchenNotes
                    .Name = "Pan_KitchenNotes"
                    ' Mast_Kitchen_Notes must already be loaded into Con.Con_DataSet. A missing
                    ' table makes Tables() return Nothing, and DefaultView then throws.
                    .DView = Con.Con_DataSet.Tables("Mast_Kitchen_Notes").DefaultView
                    .Dock = DockStyle.Top
                    ' The grid takes 40% of the panel's client height as measured when the grid is
                    ' built. For example, 500 pixels gives 200.
                    .Height = Me.ClientSize.Height * 0.4
                    .Panel_Type = Enum_ButtonType.Kitchen_Notes
                    .Columns_Count = 3
                    .Rows_Count = 3
                    AddHandler .Button_Selected, AddressOf Obj_KitchenNotes_Selected
                End With
            End If
            Return Pan_KitchenNotes
        End Get
    End Property


    Private ReadOnly Property _Key_Alpha() As Cls_KeyPad
        Get
            If Key_Alpha Is Nothing Then
                Key_Alpha = New Cls_KeyPad
                With Key_Alpha
                    .Name = "Key_Alpha"
                    .Dock = DockStyle.Bottom
                    .Key_MarginSpace = 1
                    .KeypadType = Cls_KeyPad.Enum_KeyPad_Type.Alpha
                    .Width = Me.ClientSize.Width
                    ' KeyPad_Height has no default here, so it stays 0 unless set before creation.
                    .Height = Prop_KeyPad_Height
                    AddHandler .Keypad_Text, AddressOf Obj_Keypad_Text
                End With
            End If
            Return Key_Alpha
        End Get
    End Property

    Private ReadOnly Property _Lbl_Title() As Label
        Get
            If Lbl_Title Is Nothing Then
                Lbl_Title = New Label
                With Lbl_Title
                    .Name = "Lbl_Title"
                    .AutoSize = False
                    .Dock = DockStyle.Top
                    .Height = 36
                    .Font = New Font("Verdana", 16, FontStyle.Regular)
                    .Text = Prop_Title
                    .TextAlign = ContentAlignment.MiddleLeft
                    .BackColor = MyTheme.UserColourGridBackFixedColor
                    .ForeColor = MyTheme.UserColourGridForeFixedColor
                End With
            End If
            Return Lbl_Title
        End Get
    End Property


    Private ReadOnly Property _BtnClose() As Cls_Button
        Get
            If BtnClose Is Nothing Then
                BtnClose = New Cls_Button
                With BtnClose
                    .Name = "BtnClose"
                    .Dock = DockStyle.Bottom
                    .Width = Me.ClientSize.Width
                    .Height = 60
                    .Button_Type = Enum_ButtonType.Normal
                    .Item_Position = Enum_Item_Position.Middle
                    .Label_Text = "Close"
                    .BackColour_1 = Color.Red
                    .BackColour_2 = Color.DarkRed
                    .ForeColour = MyTheme.UserColourTextBackColor
                    .IsGradient = True
                    .IsAutoShrink = True
                    ' Visibility is fixed from Show_Close_Button when the button is built.
                    .Visible = Prop_Show_Close_Button
                    AddHandler .Button_Selected, AddressOf Obj_Button_Selected
                End With
            End If
            Return BtnClose
        End Get
    End Property

    Public Property Title() As String
        Get
            Return Prop_Title
        End Get
        Set(value As String)
            Prop_Title = value
        End Set
    End Property

    Public Property KeyPad_Height() As Integer
        Get
            Return Prop_KeyPad_Height
        End Get
        Set(value As Integer)
            Prop_KeyPad_Height = value
        End Set
    End Property

    Public Property Multiline() As Boolean
        Get
            Return Prop_Multiline
        End Get
        Set(value As Boolean)
            Prop_Multiline = value
        End Set
    End Property


    Public Property Show_Close_Button() As Boolean
        Get
            Return Prop_Show_Close_Button
        End Get
        Set(value As Boolean)
            Prop_Show_Close_Button = value
        End Set
    End Property


    ''' <summary>
    ''' Reads and writes Txt_Search directly, so it works only after On_CreateControl has built the
    ''' text box. Setting it also fires TextChanged, which copies the text to the registered box.
    ''' </summary>
    Public Property Set_Text() As String
        Get
            Return Txt_Search.Text
        End Get
        Set(value As String)
            Txt_Search.Text = value
        End Set
    End Property
    Public Property Show_KitchenNotes() As Boolean
        Get
            Return Prop_Show_KitchenNotes
        End Get
        Set(value As Boolean)
            Prop_Show_KitchenNotes = value
        End Set
    End Property

    Public Sub On_CreateControl()
        MyBase.OnCreateControl()
        ' The theme is assigned before any child is built, because Lbl_Title takes its colours
        ' from MyTheme when it is created.
        MyTheme.UserColourTheme = Def_MyColour

        ' The order of the Add calls matters, because docked controls are laid out by their
        ' position in the Controls collection. The keypad must also exist before _Txt_Search sizes
        ' itself from it.
        Me.Controls.Add(_Key_Alpha)
        Key_Alpha.On_CreateControl()

        Me.Controls.Add(_BtnClose)
        BtnClose.On_CreateControl()

        Me.Controls.Add(_Txt_Search)
        ' The kitchen-notes grid is built and added only when Show_KitchenNotes was True at
        ' creation time.
        If Prop_Show_KitchenNotes Then
            Me.Controls.Add(_Pan_KitchenNotes)
            Pan_KitchenNotes.On_CreateControl()
        End If
        Me.Controls.Add(_Lbl_Title)
    End Sub

    Private Sub Obj_TextChanged(sender As Object, e As EventArgs)
        If Prop_MyControl IsNot Nothing Then
            Prop_MyControl.Text = Txt_Search.Text
        End If
    End Sub

    Public Sub Show_KeyBoard(_Position As Enum_KeyBoard_Position)
        ' Focus moves to the inner text box whatever position is passed.
        Txt_Search.Focus()
    End Sub


    Private Sub Obj_Keypad_Text(Name As String, Data As String)
        Try
            ' Each keypad press is handed to the text box as a key press.
            Txt_Search.KeyPressed = New KeyPressEventArgs(Data)
            ' An empty Data from the keypad clears all of the text.
            If Data = "" Then
                Txt_Search.Text = ""
            End If
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Keypad_Text")
        End Try
    End Sub

    Private Sub Obj_Button_Selected(Sender As Object, Dv As DataView)
        Try
            ' Set_Text holds the inner box's current text, so listeners receive exactly what was
            ' typed.
            RaiseEvent KeyBoard_Result(Set_Text)
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Button_Selected")
        End Try
    End Sub

    Private Sub Obj_KitchenNotes_Selected(Sender As Object, Dv As DataView)
        Try
            ' Existing text is trimmed and ", " is appended, so notes build up as a comma list.
            ' For example, "No onion " becomes "No onion, Extra cheese " when "Extra cheese" is
            ' picked.
            If Txt_Search.Text <> "" Then
                Txt_Search.Text = Txt_Search.Text.Trim
                Txt_Search.Text &= ", "
            End If

            ' The note name comes from the first row of the DataView passed by the button grid.
            Txt_Search.Text &= Dv(0)("Kn_Name") & " "
            ' Moves the caret to the end so that further typing continues after the note.
            Txt_Search.SelectionStart = Txt_Search.Text.Length + 1
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_KitchenNotes_Selected")
        End Try
    End Sub



End Class
