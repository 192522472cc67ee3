' Shows a custom message or input dialog. The class itself becomes a maximized, borderless,
' 85%-opaque backdrop, and a second borderless form, MsgBox_Form, holds a gradient header, an
' icon, the message (or a caption with a text box) and up to three buttons. A Show_Msg, User_Input
' or Show_Flash_Msg call stores its arguments in fields and shows the backdrop. The backdrop's
' OnShown then sizes and lays out the inner form from those fields and opens it. A button, Escape
' or the auto-close countdown sets Prop_result and closes both forms through Exit_Screen, which
' lets the Show call return. Message text may carry simple tags that Format_Message turns into
' rich-text formatting.
Imports Microsoft.VisualBasic
Imports System.Threading

''' <summary>
''' The Show methods reset no fields except those they assign, so settings from one call carry into
''' the next call on the same instance: button captions, input mode, masking and icon.
''' </summary>
Public Class Bp_Message_Box : Inherits Windows.Forms.Form

#Region "Definitions"
    ''' <summary>
    ''' The dialog the user actually sees; it is configured once in OnCreateControl, while this
    ''' class's own window only serves as the backdrop behind it.
    ''' </summary>
    Private MsgBox_Form As New Form
    Private Pan_Top As New Bp_Panel.Bp_Panel
    Private Pan_Fill As New Bp_Panel.Bp_Panel
    Private Pan_Bot As New Bp_Panel.Bp_Panel
    Private PicBox As New PictureBox
    Private Rtb As New RichTextBox
    Private LblBox As New Label
    ''' <summary>
    ''' Shown only in input mode; its Text is what User_Input returns.
    ''' </summary>
    Private TxtBox As New Relax_Textbox.Bp_TextBox

    ''' <summary>
    ''' Button_1 maps to MsgBoxResult.Yes, Button_2 to No and Button_3 to Cancel, whatever their
    ''' captions; OnShown shows a button only if its caption is non-empty at layout time.
    ''' </summary>
    Private Button_1 As New Button
    Private Button_2 As New Button
    Private Button_3 As New Button

    ''' <summary>
    ''' Switches OnShown to the caption-plus-text-box layout and makes Form_Shown focus the text
    ''' box; every User_Input overload sets it and nothing clears it.
    ''' </summary>
    Private Request_User_Input As Boolean = False
    ''' <summary>
    ''' Set by Show_Flash_Msg: the inner form is then shown non-modally and Button_Click ignores
    ''' clicks.
    ''' </summary>
    Private Flash_Display As Boolean = False

    Private ThreadTimerCallBack As System.Threading.TimerCallback
    ''' <summary>
    ''' Drives the auto-close countdown; it is created in OnShown, and Exit_Screen needs it to
    ''' exist.
    ''' </summary>
    Private ThreadTimer As System.Threading.Timer

    Private Prop_Title As String = String.Empty
    Private Prop_Ico As MessageBoxIcon = MessageBoxIcon.None
    ''' <summary>
    ''' Line count of the message, or of the caption in input mode; it sets the dialog height and is
    ''' capped at 10 in OnShown.
    ''' </summary>
    Private Prop_Message_Line As Integer = 1
    ''' <summary>
    ''' Seconds left before auto-close; 0 or less means no countdown. Show_CountDown decrements it
    ''' once per tick.
    ''' </summary>
    Private Prop_Auto_Close As Integer = 0
    ''' <summary>
    ''' Which button (1 to 3) gets focus and whose result the countdown returns; other values change
    ''' neither.
    ''' </summary>
    Private Prop_Default_Button As Integer = 1
    ''' <summary>
    ''' Given to Button_1 when it has no caption, so Button_1 is always shown.
    ''' </summary>
    Private Prop_Button1_Text As String = "&Ok"
    ''' <summary>
    ''' Returned as an Integer by every Show_Msg; it keeps its previous value, 0 before any choice,
    ''' unless a button, Escape or the countdown sets it.
    ''' </summary>
    Private Prop_result As Microsoft.VisualBasic.MsgBoxResult
    ''' <summary>
    ''' These colour defaults apply unless ColorTheme is assigned; they are read only in
    ''' OnCreateControl, so a theme must be set before the control is created to take effect.
    ''' </summary>
    Private Prop_BackColor As Color = Color.White
    Private Prop_TopColor As Color = Color.DarkBlue
    Private Prop_BottomColor As Color = Color.White
    Private Prop_ColorTheme As New Cls_ColorTheme
    Private Prop_AppName As String = ""
#End Region

#Region "Properties"
    ''' <summary>
    ''' Setting a theme copies three of its colours into the back, header and bottom colour fields;
    ''' the getter returns only the theme value, not those fields.
    ''' </summary>
    Public Overloads Property ColorTheme() As Cls_ColorTheme.Color_Theme
        Get
            Return Prop_ColorTheme.UserColourTheme
        End Get
        Set(ByVal value As Cls_ColorTheme.Color_Theme)
            Prop_ColorTheme.UserColourTheme = value
            Prop_BackColor = Prop_ColorTheme.UserColourBackColor
            Prop_TopColor = Prop_ColorTheme.UserColourGridBackSelectColor
            Prop_BottomColor = Prop_ColorTheme.UserColourTextBackColor
        End Set
    End Property

    ''' <summary>
    ''' The one-argument Show_Msg and the two-argument User_Input use this as the title, so it must
    ''' be set before those calls.
    ''' </summary>
    Public Overloads Property AppName() As String
        Get
            Return Prop_AppName
        End Get
        Set(ByVal value As String)
            Prop_AppName = value
        End Set
    End Property
#End Region


#Region "Instance"
    ''' <summary>
    ''' Builds the backdrop and the inner form once the control is created. The backdrop is made
    ''' transparent, borderless and maximized, then every child control is parented, styled and
    ''' wired to its handlers, and the backdrop's opacity is raised to 0.85 at the end. Sizes and
    ''' positions are left to OnShown, which runs after a Show call has stored the message.
    ''' </summary>
    Protected Overloads Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()

        With Me
            .Opacity = 0
            .ControlBox = False
            .WindowState = FormWindowState.Maximized
            .FormBorderStyle = FormBorderStyle.None
        End With

        With MsgBox_Form
            .ControlBox = False
            .WindowState = FormWindowState.Normal
            .StartPosition = FormStartPosition.CenterScreen
            .FormBorderStyle = FormBorderStyle.None
            ' KeyPreview lets Form_KeyDown see Escape even when a button or the text box has
            ' focus.
            .KeyPreview = True
            .Text = ""
            .BackColor = Prop_BackColor
            ' Form_Shown runs once the inner form is visible, so the focus calls there take
            ' effect.
            AddHandler .Shown, AddressOf Form_Shown
            AddHandler .KeyDown, AddressOf Form_KeyDown
        End With

        With Pan_Top
            .Parent = MsgBox_Form
            .BorderStyle = BorderStyle.None
            .BackColor = Prop_TopColor
            .BackColour1 = Prop_TopColor
            .BackColour2 = Prop_BackColor
            .GradientMode = Drawing2D.LinearGradientMode.Horizontal
            ' The title is painted rather than placed in a label; Paint_Header reads Prop_Title on
            ' each repaint.
            AddHandler .Paint, AddressOf Paint_Header
        End With

        With Pan_Bot
            .Parent = MsgBox_Form
            .BackColor = Prop_BottomColor
            .BackColour1 = Prop_BottomColor
            .BackColour2 = Prop_BackColor
            .GradientMode = Drawing2D.LinearGradientMode.Vertical
        End With

        With Pan_Fill
            .Parent = MsgBox_Form
            .BackColor = Prop_BottomColor
            .BackColour1 = Prop_BottomColor
            .BackColour2 = Prop_BottomColor
            .GradientMode = Drawing2D.LinearGradientMode.Vertical
        End With

        With PicBox
            .Parent = Pan_Fill
            .BackgroundImageLayout = ImageLayout.None
        End With

        With Rtb
            .Parent = Pan_Fill
            .BorderStyle = BorderStyle.None
            .ScrollBars = RichTextBoxScrollBars.None
            ' Format_Message replaces this font with Verdana 8 regular when it finds any tag in
            ' the message.
            .Font = New Font("Verdana", 10, FontStyle.Bold)
            .Visible = True
            .TabStop = False
        End With

        With LblBox
            .Parent = Pan_Fill
            .Text = ""
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleLeft
            .Height = 48
            .Visible = False
        End With
        With TxtBox
            .Parent = Pan_Fill
            .Text = String.Empty
            .Restrict_Background_Color = True
            .ScrollBars = Windows.Forms.ScrollBars.None
            .Font = New Font("Verdana", 8, FontStyle.Regular)
            ' This 48 feeds the dialog height in input mode on the first show, because OnShown
            ' reads TxtBox.Height before it resizes the box.
            .Height = 48
            .Visible = False
            .TabStop = True
        End With

        With Button_1
            .Parent = Pan_Bot
            .Name = "Button_1"
            ' Buttons sit 13 pixels into the 40-high bottom panel, leaving 4 pixels below the
            ' 23-high button.
            .Top = 13
            .Height = 23
            .Width = 100
            Button_1.Visible = False
            .TabIndex = 0
            AddHandler .Click, AddressOf Button_Click
        End With
        With Button_2
            ' Button_2 and Button_3 copy Button_1's parent and geometry, so changing Button_1's
            ' size here resizes all three and shifts the right-to-left layout in OnShown.
            .Parent = Button_1.Parent
            .Name = "Button_2"
            .Top = Button_1.Top
            .Height = Button_1.Height
            .Width = Button_1.Width
            .Visible = False
            .TabIndex = 1
            AddHandler .Click, AddressOf Button_Click
        End With
        With Button_3
            .Parent = Button_1.Parent
            .Name = "Button_3"
            .Top = Button_1.Top
            .Height = Button_1.Height
            .Width = Button_1.Width
            .Visible = False
            .TabIndex = 2
            AddHandler .Click, AddressOf Button_Click
        End With

        Me.Opacity = 0.85
    End Sub
#End Region

#Region "Show"
    ''' <summary>
    ''' The caption goes to the label and the text box starts empty. The backdrop's ShowDialog then
    ''' blocks until Exit_Screen closes it. The text box contents are returned whichever button
    ''' closed the dialog.
    ''' </summary>
    Public Function User_Input(ByVal Caption As String, ByVal Icon As MessageBoxIcon) As String
        Request_User_Input = True
        Prop_Title = Prop_AppName
        Prop_Ico = Icon
        LblBox.Text = Caption
        TxtBox.Text = ""
        MyBase.ShowDialog()
        Return TxtBox.Text
    End Function
    ''' <summary>
    ''' Uses the given title instead of AppName.
    ''' </summary>
    Public Function User_Input(ByVal Caption As String, ByVal Icon As MessageBoxIcon, ByVal Title As String) As String
        Request_User_Input = True
        Prop_Title = Title
        Prop_Ico = Icon
        LblBox.Text = Caption
        TxtBox.Text = ""
        MyBase.ShowDialog()
        Return TxtBox.Text
    End Function
    ''' <summary>
    ''' Masks the typed characters; the masking stays on the text box for later calls on the same
    ''' instance.
    ''' </summary>
    Public Function User_Input(ByVal Caption As String, ByVal Icon As MessageBoxIcon, ByVal Title As String, ByVal IsPassword As Boolean) As String
        Request_User_Input = True
        Prop_Title = Title
        Prop_Ico = Icon
        LblBox.Text = Caption
        TxtBox.Text = ""
        TxtBox.PasswordChar = "*"
        TxtBox.UseSystemPasswordChar = True
        MyBase.ShowDialog()
        Return TxtBox.Text
    End Function
    ''' <summary>
    ''' Pre-fills the text box with Default_Value, which comes back unchanged if the user only
    ''' accepts it.
    ''' </summary>
    Public Function User_Input(ByVal Caption As String, ByVal Icon As MessageBoxIcon, ByVal Title As String, ByVal Default_Value As String) As String
        Request_User_Input = True
        Prop_Title = Title
        Prop_Ico = Icon
        LblBox.Text = Caption
        TxtBox.Text = Default_Value
        MyBase.ShowDialog()
        Return TxtBox.Text
    End Function
    ''' <summary>
    ''' Also passes Text_Format to the text box's Format before showing.
    ''' </summary>
    Public Function User_Input(ByVal Caption As String, ByVal Icon As MessageBoxIcon, ByVal Title As String, ByVal Default_Value As String, ByVal Text_Format As Integer) As String
        Request_User_Input = True
        Prop_Title = Title
        Prop_Ico = Icon
        LblBox.Text = Caption
        TxtBox.Text = Default_Value
        TxtBox.Format = Text_Format
        MyBase.ShowDialog()
        Return TxtBox.Text
    End Function

    ''' <summary>
    ''' The line count comes from the RichTextBox's Lines after the text is stored. Three lines
    ''' joined by line breaks give 3, and an empty message gives 0, which yields the minimum height
    ''' of 132. The returned value is Prop_result as set by a button, Escape or the countdown.
    ''' </summary>
    Public Function Show_Msg(ByVal Message As String) As Integer
        Rtb.Text = Message
        Prop_Message_Line = Rtb.Lines.Count

        Prop_Title = Prop_AppName
        Prop_Message_Line = Rtb.Lines.Count
        MyBase.ShowDialog()
        Return Prop_result
    End Function
    ''' <summary>
    ''' Uses the given title instead of AppName.
    ''' </summary>
    Public Function Show_Msg(ByVal Message As String, ByVal Title As String) As Integer
        Rtb.Text = Message
        Prop_Title = Title
        Prop_Message_Line = Rtb.Lines.Count
        MyBase.ShowDialog()
        Return Prop_result
    End Function
    Public Function Show_Msg(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon) As Integer
        Rtb.Text = Message
        Prop_Message_Line = Rtb.Lines.Count
        Prop_Title = Title
        Prop_Ico = Icon
        MyBase.ShowDialog()
        Return Prop_result
    End Function
    ''' <summary>
    ''' A blank caption leaves that button's existing caption. Button_2 and Button_3 stay hidden
    ''' here unless an earlier call gave them captions.
    ''' </summary>
    Public Function Show_Msg(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String) As Integer
        Rtb.Text = Message
        Prop_Message_Line = Rtb.Lines.Count
        Prop_Title = Title
        Prop_Ico = Icon
        Prop_Default_Button = DefaultButton
        If Button1_Text <> "" Then Button_1.Text = Button1_Text
        MyBase.ShowDialog()
        Return Prop_result
    End Function
    ''' <summary>
    ''' An Auto_Close above 0 starts a countdown of that many seconds on the default button, which
    ''' then closes the dialog with that button's result.
    ''' </summary>
    Public Function Show_Msg(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Auto_Close As Integer) As Integer
        Rtb.Text = Message
        Prop_Message_Line = Rtb.Lines.Count
        Prop_Title = Title
        Prop_Ico = Icon
        Prop_Default_Button = DefaultButton
        If Button1_Text <> "" Then Button_1.Text = Button1_Text
        Prop_Auto_Close = Auto_Close
        MyBase.ShowDialog()
        Return Prop_result
    End Function
    ''' <summary>
    ''' A non-empty Button2_Text makes a second button appear left of the right edge.
    ''' </summary>
    Public Function Show_Msg(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String) As Integer
        Rtb.Text = Message
        Prop_Message_Line = Rtb.Lines.Count
        Prop_Title = Title
        Prop_Ico = Icon
        Prop_Default_Button = DefaultButton
        If Button1_Text <> "" Then Button_1.Text = Button1_Text
        If Button2_Text <> "" Then Button_2.Text = Button2_Text
        MyBase.ShowDialog()
        Return Prop_result
    End Function
    Public Function Show_Msg(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Auto_Close As Integer) As Integer
        Rtb.Text = Message
        Prop_Message_Line = Rtb.Lines.Count
        Prop_Title = Title
        Prop_Ico = Icon
        Prop_Default_Button = DefaultButton
        If Button1_Text <> "" Then Button_1.Text = Button1_Text
        If Button2_Text <> "" Then Button_2.Text = Button2_Text
        Prop_Auto_Close = Auto_Close
        MyBase.ShowDialog()
        Return Prop_result
    End Function
    ''' <summary>
    ''' With all three captions set, the dialog can return Yes, No or Cancel.
    ''' </summary>
    Public Function Show_Msg(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Button3_Text As String) As Integer
        Rtb.Text = Message
        Prop_Message_Line = Rtb.Lines.Count
        Prop_Title = Title
        Prop_Ico = Icon
        Prop_Default_Button = DefaultButton
        If Button1_Text <> "" Then Button_1.Text = Button1_Text
        If Button2_Text <> "" Then Button_2.Text = Button2_Text
        If Button3_Text <> "" Then Button_3.Text = Button3_Text
        MyBase.ShowDialog()
        Return Prop_result
    End Function
    Public Function Show_Msg(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Button3_Text As String, ByVal Auto_Close As Integer) As Integer
        Rtb.Text = Message
        Prop_Message_Line = Rtb.Lines.Count
        Prop_Title = Title
        Prop_Ico = Icon
        Prop_Default_Button = DefaultButton
        If Button1_Text <> "" Then Button_1.Text = Button1_Text
        If Button2_Text <> "" Then Button_2.Text = Button2_Text
        If Button3_Text <> "" Then Button_3.Text = Button3_Text
        Prop_Auto_Close = Auto_Close
        MyBase.ShowDialog()
        Return Prop_result
    End Function
    ''' <summary>
    ''' Shows the message without blocking: Me.Show returns at once, and DoEvents lets OnShown run
    ''' and paint before control goes back to the caller. Clicks and Escape do nothing in this mode.
    ''' Closing is therefore left to the public Exit_Screen, where True also disposes the inner
    ''' form, or to an auto-close count left from an earlier call.
    ''' </summary>
    Public Sub Show_Flash_Msg(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon)
        Rtb.Text = Message
        Prop_Message_Line = Rtb.Lines.Count
        Prop_Title = Title
        Prop_Ico = Icon
        Flash_Display = True
        Me.Show()
        Application.DoEvents()
    End Sub
#End Region

#Region "Form Shutdown"

    ''' <summary>
    ''' Used both to marshal countdown ticks with Invoke and to post Show_Modal with BeginInvoke.
    ''' </summary>
    Private Delegate Sub MyDelegate()

    ''' <summary>
    ''' Timer callback that runs on a thread-pool thread. It hands the work to the UI thread with
    ''' Invoke, which waits until Show_CountDown has finished touching the controls.
    ''' </summary>
    Private Sub CountDown()
        MyBase.Invoke(New MyDelegate(AddressOf Show_CountDown))
    End Sub
    ''' <summary>
    ''' Each tick writes the remaining count beside the default button's caption, sets Prop_result
    ''' to that button's result, then decrements. With Prop_Auto_Close = 3, the ticks at 0, 1, 2 and
    ''' 3 seconds show (3), (2), (1) and (0). The last tick leaves -1, so both forms close about
    ''' three seconds after showing.
    ''' </summary>
    Private Sub Show_CountDown()

        If Prop_Default_Button = 1 Then
            ' The original caption is stored in Tag on the first tick, so each tick rebuilds the
            ' label from it instead of appending to the previous count; an unset Tag compares
            ' equal to an empty string here.
            If Button_1.Tag = "" Then Button_1.Tag = Button_1.Text
            Button_1.Text = Button_1.Tag & " (" & Prop_Auto_Close & ")"
            Prop_result = MsgBoxResult.Yes
        ElseIf Prop_Default_Button = 2 Then
            If Button_2.Tag = "" Then Button_2.Tag = Button_2.Text
            Button_2.Text = Button_2.Tag & " (" & Prop_Auto_Close & ")"
            Prop_result = MsgBoxResult.No
        ElseIf Prop_Default_Button = 3 Then
            If Button_3.Tag = "" Then Button_3.Tag = Button_3.Text
            Button_3.Text = Button_3.Tag & " (" & Prop_Auto_Close & ")"
            Prop_result = MsgBoxResult.Cancel
        End If
        Prop_Auto_Close -= 1
        ' Closing the inner form ends its ShowDialog in Show_Modal, and Exit_Screen stops the
        ' timer and closes the backdrop.
        If Prop_Auto_Close < 0 Then
            MsgBox_Form.Close()
            Exit_Screen(False)

        End If
    End Sub

    ''' <summary>
    ''' Shared shutdown path. Change(-1, 0) disables the timer so no further tick fires; the method
    ''' then optionally disposes the inner form and closes the backdrop, ending its ShowDialog in
    ''' the modal case. OnShown must have run first, since that is where ThreadTimer is created. In
    ''' the modal path it runs twice: once from the closing handler and again after Show_Modal's
    ''' ShowDialog returns.
    ''' </summary>
    Public Sub Exit_Screen(ByVal Close_Child_Form As Boolean)
        ThreadTimer.Change(-1, 0)
        If Close_Child_Form = True Then MsgBox_Form.Dispose()
        MyBase.Close()
    End Sub

    ''' <summary>
    ''' Identifies the button by Name through late binding on Sender, so Form_KeyDown can route
    ''' Escape through here. The result is set before closing, so Show_Msg reads it after ShowDialog
    ''' returns.
    ''' </summary>
    Private Sub Button_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
        ' A flash message must not close on a click; closing it is left to Exit_Screen.
        If Flash_Display = True Then Exit Sub

        With Sender
            If .name = Button_1.Name Then
                Prop_result = MsgBoxResult.Yes
            ElseIf .name = Button_2.Name Then
                Prop_result = MsgBoxResult.No
            ElseIf .name = Button_3.Name Then
                Prop_result = MsgBoxResult.Cancel
            End If
            MsgBox_Form.Close()
            Exit_Screen(False)
        End With
    End Sub
    ''' <summary>
    ''' Escape acts as the rightmost visible button: Button_3 if shown, else Button_2, else
    ''' Button_1, matching the right-to-left layout. A lone Ok therefore returns Yes, and a
    ''' three-button dialog returns Cancel. The text box is cleared first, so User_Input returns an
    ''' empty string on Escape.
    ''' </summary>
    Private Sub Form_KeyDown(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            TxtBox.Text = ""
            If Button_3.Visible Then
                Button_Click(Button_3, New System.EventArgs)
            ElseIf Button_2.Visible Then
                Button_Click(Button_2, New System.EventArgs)
            Else
                Button_Click(Button_1, New System.EventArgs)
            End If
        End If
    End Sub

#End Region

#Region "Display"
    ''' <summary>
    ''' Focuses the default button on the inner form; in input mode the text box then takes focus
    ''' instead, so typing goes to it.
    ''' </summary>
    Private Sub Form_Shown(ByVal Sender As Object, ByVal e As System.EventArgs)
        If Prop_Default_Button = 1 Then
            Button_1.Focus()
        ElseIf Prop_Default_Button = 2 Then
            Button_2.Focus()
        ElseIf Prop_Default_Button = 3 Then
            Button_3.Focus()
        End If
        If Request_User_Input Then TxtBox.Focus()
    End Sub

    ''' <summary>
    ''' Runs when the backdrop first appears and does all sizing, because only now are the Show
    ''' call's fields set. The order matters: dialog size first, then the panels that depend on it,
    ''' then the icon, message, input controls and buttons, and last the display of the inner form.
    ''' </summary>
    Protected Overloads Overrides Sub OnShown(ByVal e As System.EventArgs)
        ThreadTimerCallBack = New TimerCallback(AddressOf CountDown)
        ' A timer that never fires is created first, so ThreadTimer exists for Exit_Screen even
        ' without auto-close.
        ThreadTimer = New Threading.Timer(ThreadTimerCallBack, Nothing, Threading.Timeout.Infinite, 0) 'fire and stop

        If Prop_Auto_Close > 0 Then
            ' A due time of 0 gives the first tick at once, so the count appears before the first
            ' second passes.
            ThreadTimer = New Threading.Timer(ThreadTimerCallBack, Nothing, 0, 1000) 'fire and then every second
        End If

        With MsgBox_Form
            ' Height is two 66-pixel bands plus 20 per message line, capped at 10 lines. Three
            ' lines give 132 + 60 = 192, and anything from 10 lines up gives 332.
            If Prop_Message_Line > 10 Then Prop_Message_Line = 10
            .Width = 550
            .Height = 66 * 2 + (Prop_Message_Line * 20)
            ' In input mode, the caption's lines, counted by line-feed characters, replace the
            ' message count; this is taken after the cap, so it is not limited to 10. The height
            ' then uses 16 per line plus the text box: a one-line caption with the 48-high box
            ' gives 132 + 16 + 10 + 48 = 206.
            If Request_User_Input Then Prop_Message_Line = LblBox.Text.Split(Chr(10)).Count
            If Request_User_Input Then .Height = 66 * 2 + (Prop_Message_Line * 16) + 10 + TxtBox.Height
        End With

        With Pan_Top
            .Width = MsgBox_Form.Width - 1
            .Height = 50
            .Top = 0
            .Left = 0
        End With

        With Pan_Bot
            .Width = Pan_Top.Width
            .Height = 40
            .Top = MsgBox_Form.Height - .Height
            .Left = 0
        End With

        With Pan_Fill
            .Width = Pan_Top.Width
            ' The header (50) and bottom bar (40) are fixed heights. The fill panel takes the gap
            ' between them plus 2 and starts 1 pixel up, so it overlaps each by one pixel. For a
            ' 192-high dialog, the bottom bar starts at 152 and the fill spans 49 to 153.
            .Height = Pan_Bot.Top - (Pan_Top.Top + Pan_Top.Height) + 2
            .Top = Pan_Top.Top + Pan_Top.Height - 1
            .Left = 0
        End With

        With PicBox
            .Left = 20
            .Top = 20
            .Width = 35
            .Height = .Width
            ' The first matching branch wins. Information shows the Asterisk icon, Error the Error
            ' icon, Warning the Exclamation icon, Question the Question icon, and None clears the
            ' image. Enum aliases such as Hand and Stop share Error's value, so they also show the
            ' Error icon.
            If Prop_Ico = MessageBoxIcon.Information Then
                .BackgroundImage = SystemIcons.Asterisk.ToBitmap
            ElseIf Prop_Ico = MessageBoxIcon.Error Then
                .BackgroundImage = SystemIcons.Error.ToBitmap
            ElseIf Prop_Ico = MessageBoxIcon.Warning Then
                .BackgroundImage = SystemIcons.Exclamation.ToBitmap
            ElseIf Prop_Ico = MessageBoxIcon.Error Then
                .BackgroundImage = SystemIcons.Hand.ToBitmap
            ElseIf Prop_Ico = MessageBoxIcon.Information Then
                .BackgroundImage = SystemIcons.Information.ToBitmap
            ElseIf Prop_Ico = MessageBoxIcon.None Then
                .BackgroundImage = Nothing
            ElseIf Prop_Ico = MessageBoxIcon.Question Then
                .BackgroundImage = SystemIcons.Question.ToBitmap
            ElseIf Prop_Ico = MessageBoxIcon.Error Then
                .BackgroundImage = SystemIcons.Shield.ToBitmap
            ElseIf Prop_Ico = MessageBoxIcon.Warning Then
                .BackgroundImage = SystemIcons.Warning.ToBitmap
            End If

        End With
        With Rtb
            ' The message starts right of the 35-pixel icon at 20 + 35 + 10 = 65, and
            ' Format_Message then turns any tags in the stored text into formatting on each show.
            .Left = PicBox.Left + PicBox.Width + 10 'Keep clear of the icon
            .Top = PicBox.Top + 7
            .Height = Pan_Fill.ClientSize.Height - 20
            .Width = Pan_Fill.ClientSize.Width - .Left - 10 'Width of Image+various
            Format_Message(Rtb)
        End With

        ' Input mode swaps the message box for the caption label and text box; both layouts are
        ' computed below either way.
        If Request_User_Input Then
            Rtb.Visible = False
            LblBox.Visible = True
            TxtBox.Visible = True
        End If

        'again for the label control
        With LblBox
            .Left = PicBox.Left + PicBox.Width + 10
            .Top = PicBox.Top + 7
            .Width = Pan_Fill.ClientSize.Width - .Left - 10
            ' Uses 16 pixels per caption line, matching the height sum above.
            .Height = Prop_Message_Line * 16
        End With

        With TxtBox
            .Left = PicBox.Left + PicBox.Width + 10
            ' The text box sits 10 pixels below the caption label.
            .Top = LblBox.Top + LblBox.Height + 10
            .Height = Pan_Fill.ClientSize.Height - 20
            .Width = Pan_Fill.ClientSize.Width - TxtBox.Left - 10
        End With

        'Buttons Now, placed from the right
        Dim ButtonSpot As Long = Pan_Bot.ClientSize.Width - 5
        ' Button_1 gets the default caption if it has none, so it appears on every call.
        If Button_1.Text = "" Then Button_1.Text = Prop_Button1_Text
        ' Buttons are placed from the right edge leftward with a 2-pixel gap, Button_3 first. A
        ' caption without '&' gets one prepended, so Alt plus its first letter presses it. If the
        ' bottom bar's client width is 549, three 100-wide buttons go at 444, 342 and 240.
        If Button_3.Text <> "" Then
            With Button_3
                If InStr(1, .Text, "&") = 0 Then .Text = "&" & .Text
                .Left = ButtonSpot - .Width
                .Visible = True
                ButtonSpot = .Left - 2
            End With
        End If
        If Button_2.Text <> "" Then
            With Button_2
                If InStr(1, .Text, "&") = 0 Then .Text = "&" & .Text
                .Left = ButtonSpot - .Width
                .Visible = True
                ButtonSpot = .Left - 2
            End With
        End If
        If Button_1.Text <> "" Then
            With Button_1
                ' ButtonSpot still at its start value means no other button was placed, so
                ' Button_1 is centred: (549 - 100) / 2 = 224.5, which VB rounds to 224 when
                ' storing it in Left.
                If ButtonSpot = Pan_Bot.ClientSize.Width - 5 Then 'only button: center it
                    .Left = (Pan_Bot.ClientSize.Width - .Width) / 2
                Else
                    .Left = ButtonSpot - .Width
                End If
                If InStr(1, .Text, "&") = 0 Then .Text = "&" & .Text
                .Visible = True
                ButtonSpot = .Left - 2
            End With
        End If

        ' The inner form is centred by hand on the backdrop's client area and shown non-modally,
        ' with DoEvents letting it paint at once.
        If Flash_Display = True Then 'Do not show modalDialog since this would hold up the main thread
            With MsgBox_Form
                .Left = (Me.ClientSize.Width - .Width) / 2
                .Top = (Me.ClientSize.Height - .Height) / 2
                .Show()
                Me.BringToFront()
                .BringToFront()
                Application.DoEvents()
            End With
        Else 'Wait for Form to loadModal from parent main thread
            ' Posted, so it runs once OnShown has returned: Mono marks a form as shown only after
            ' OnShown, and a close inside it would leave the next Show_Msg without a Shown.
            MyBase.BeginInvoke(New MyDelegate(AddressOf Show_Modal))
        End If
        MyBase.OnShown(e)
    End Sub

    ''' <summary>
    ''' Runs the inner form's own modal loop on top of the backdrop's. When it ends, by a button,
    ''' Escape or the countdown, Exit_Screen closes the backdrop so the outer ShowDialog in Show_Msg
    ''' or User_Input returns.
    ''' </summary>
    Private Sub Show_Modal()
        With MsgBox_Form
            .ShowDialog()
        End With
        Exit_Screen(False)
    End Sub

    ''' <summary>
    ''' Draws the title in upper case, vertically centred in the header. It is drawn once in black
    ''' at x 10 and once in white one pixel left and up, so the black copy shows as a shadow.
    ''' </summary>
    Public Sub Paint_Header(ByVal sender As Object, ByVal e As PaintEventArgs)
        Using drawFormat As New StringFormat
            drawFormat.Alignment = StringAlignment.Near
            drawFormat.LineAlignment = StringAlignment.Near

            ' Draw string to screen.
            Dim DrawTitle As String = Prop_Title.ToUpper
            Using TitleFont As New Font("Times New Roman", 16, FontStyle.Bold, GraphicsUnit.Point, 0)
                e.Graphics.DrawString(DrawTitle, TitleFont, Brushes.Black, 10, Convert.ToInt32((Pan_Top.ClientRectangle.Height - TitleFont.Height) / 2), drawFormat)  'shadow
                e.Graphics.DrawString(DrawTitle, TitleFont, Brushes.White, 9, Convert.ToInt32((Pan_Top.ClientRectangle.Height - TitleFont.Height) / 2) - 1, drawFormat)
            End Using
        End Using
    End Sub
#End Region

    ''' <summary>
    ''' Loads a sample string that uses every tag kind Format_Message handles and formats it in
    ''' place, replacing the current message.
    ''' </summary>
    Public Sub set_text()
        Rtb.Text = "<B><FONT=Verdana><SIZE=12>This is an example of my Fully Customizable, Multi-Line Message Box!</SIZE></FONT></B>" & vbCrLf & vbCrLf &
        "<B><FONT=Verdana><COLOR=Red>Using my FormatRTF Function, It provides the following Features</B></FONT></COLOR>" & vbCrLf & vbCrLf &
        "<ALIGN=Center><SIZE=12>Sizes</SIZE>, <FONT=Verdana>Font Names</FONT>, <B>Bold</B>, <U>Underline</U>, <I>Italics</I>, <STRIKE>Strikethru</STRIKE>, <COLOR=Blue>Colors</COLOR>" & vbCrLf & "<BULLET>Bullets</BULLET> And Alignment</ALIGN>" & vbCrLf & vbCrLf & "<ALIGN=Left><B>It also supports Help Buttons, Default Buttons, Sounds</B></ALIGN>" & vbCrLf & "<B>And is Backwards compatible with the standard MessageBox!" & vbCrLf & vbCrLf & "<COLOR=Blue>Just Referece the DLL and issue a Find/Replace Msgbox With MsgBoxEx, and there you go!</COLOR></B>" & vbCrLf & vbCrLf

        Format_Message(Rtb)
    End Sub

    ''' <summary>
    ''' Turns a small tag markup in a RichTextBox's text into real formatting, editing the box in
    ''' place. Tag kinds are handled in a fixed order: FONT, SIZE, COLOR, ALIGN, then B, U, I,
    ''' STRIKE and BULLET. For each kind it repeatedly takes the first opening tag, pairs it with
    ''' the first matching closing tag after it, removes both and formats the text between. InStr
    ''' positions are 1-based, so 1 is subtracted to get selection offsets.
    ''' </summary>
    Public Shared Sub Format_Message(ByVal Rtb As System.Windows.Forms.RichTextBox)
        Dim strTag As String
        Dim lngLastStartPosition As Long
        Dim lngLastEndPosition As Long
        Dim lngStartTagLength As Long
        Dim lngEndTagLength As Long
        Dim lngParamaterLength As Long
        Dim lngLength As Long
        Dim strParameter As String
        Dim lngCurrentTag As Long
        Dim strUpperCase As String
        Dim lngMaxMinorTags As Long
        Dim HasTxt As Boolean = False
        Dim cRTB As RichTextBox
        Dim tColor As Color

        ' cRTB refers to the same control that was passed in, so every edit below changes the
        ' caller's box.
        cRTB = Rtb
        ' Lines end in vbLf alone: Mono's RichTextBox fails to lay out a formatted text whose lines end in a bare vbCr.
        cRTB.Text = cRTB.Text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
        'check to see if we have any of our tags, if we do set the bit
        If InStr(1, cRTB.Text, "<FONT=") > 0 Then HasTxt = True
        If InStr(1, cRTB.Text, "<SIZE=") > 0 Then HasTxt = True
        If InStr(1, cRTB.Text, "<COLOR=") > 0 Then HasTxt = True
        If InStr(1, cRTB.Text, "<ALIGN=") > 0 Then HasTxt = True
        If InStr(1, cRTB.Text, "<B>") > 0 Then HasTxt = True
        If InStr(1, cRTB.Text, "<U>") > 0 Then HasTxt = True
        If InStr(1, cRTB.Text, "<I>") > 0 Then HasTxt = True
        If InStr(1, cRTB.Text, "<STRIKE>") > 0 Then HasTxt = True
        If InStr(1, cRTB.Text, "<BULLET>") > 0 Then HasTxt = True
        ' Any recognised tag switches the whole box to Verdana 8 regular before formatting, so
        ' tagged text starts from that base; untagged messages keep the font set in
        ' OnCreateControl.
        If HasTxt Then
            cRTB.Font = New Font("Verdana", 8, FontStyle.Regular)
        End If

        'Starting with the fonts
        '**************************************************
        strTag = "<FONT="
        lngLastStartPosition = InStr(1, cRTB.Text, strTag)
        lngMaxMinorTags = 0
        ' Each pass searches again from position 1, because removing a tag pair shifts everything
        ' after it.
        Do While lngLastStartPosition > 0
            lngStartTagLength = Len(strTag)
            lngEndTagLength = Len("</FONT>")
            'find our start and end tags
            lngLastStartPosition = InStr(1, cRTB.Text, strTag)
            If lngLastStartPosition = 0 Then
                Exit Do
            End If
            lngLastEndPosition = InStr(CInt(lngLastStartPosition), cRTB.Text, "</FONT>")
            ' The parameter runs from just after '=' to the next '>'. For 'x<FONT=Arial>y</FONT>',
            ' the tag starts at 2, the parameter at 8 and the '>' at 13, giving 'Arial'.
            strParameter = Mid(cRTB.Text, lngLastStartPosition + lngStartTagLength, InStr(CInt(lngLastStartPosition + lngStartTagLength), cRTB.Text, ">") - (lngLastStartPosition + lngStartTagLength))
            lngParamaterLength = Len(strTag & strParameter & ">")
            ' Enclosed length is the closing position minus the full opening-tag length minus the
            ' opening position: 15 - 12 - 2 = 1, the single 'y'.
            lngLength = lngLastEndPosition - lngParamaterLength - lngLastStartPosition
            'remove our close tag
            cRTB.SelectionStart = lngLastEndPosition - 1
            cRTB.SelectionLength = lngEndTagLength
            cRTB.SelectedText = ""
            'remove open tag
            cRTB.SelectionStart = lngLastStartPosition - 1
            cRTB.SelectionLength = lngParamaterLength
            cRTB.SelectedText = ""
            'set the font attributes
            cRTB.SelectionStart = lngLastStartPosition - 1
            cRTB.SelectionLength = lngLength
            ' Only the family changes; size and style are kept from the selection's current font.
            cRTB.SelectionFont = New Font(strParameter, cRTB.SelectionFont.Size, cRTB.SelectionFont.Style)
            'max of 100 attributes
            lngMaxMinorTags = lngMaxMinorTags + 1
            ' The counter caps each tag kind at 101 pairs, which bounds the loop.
            If lngMaxMinorTags > 100 Then
                Exit Do
            End If
        Loop

        'Now for the sizes
        '**************************************************
        strTag = "<SIZE="
        lngLastStartPosition = InStr(1, cRTB.Text, strTag)
        lngMaxMinorTags = 0
        Do While lngLastStartPosition > 0
            lngStartTagLength = Len(strTag)
            lngEndTagLength = Len("</SIZE>")
            'find our start and end tags
            lngLastStartPosition = InStr(1, cRTB.Text, strTag)
            If lngLastStartPosition = 0 Then
                Exit Do
            End If
            lngLastEndPosition = InStr(CInt(lngLastStartPosition), cRTB.Text, "</SIZE>")
            strParameter = Mid(cRTB.Text, lngLastStartPosition + lngStartTagLength, InStr(CInt(lngLastStartPosition + lngStartTagLength), cRTB.Text, ">") - (lngLastStartPosition + lngStartTagLength))
            lngParamaterLength = Len(strTag & strParameter & ">")
            ' For 'ab<SIZE=12>cd</SIZE>', the tag starts at 3 and the closing tag at 14, the
            ' parameter is '12', and the opening tag is 9 long, so the enclosed length is 14 - 9 -
            ' 3 = 2, covering 'cd'.
            lngLength = lngLastEndPosition - lngParamaterLength - lngLastStartPosition
            'remove our close tag
            cRTB.SelectionStart = lngLastEndPosition - 1
            cRTB.SelectionLength = lngEndTagLength
            cRTB.SelectedText = ""
            'remove our open tag
            cRTB.SelectionStart = lngLastStartPosition - 1
            cRTB.SelectionLength = lngParamaterLength
            cRTB.SelectedText = ""
            'change our textformatting
            cRTB.SelectedRtf = Replace(cRTB.SelectedRtf, strTag & strParameter & ">", "", 1, 1)
            cRTB.SelectedRtf = Replace(cRTB.SelectedRtf, "</SIZE>", "", 1, 1)
            'change postion to our selection
            cRTB.SelectionStart = lngLastStartPosition - 1
            cRTB.SelectionLength = lngLength
            ' The size must be numeric text because CInt converts it; the family and style are
            ' kept from the selection.
            cRTB.SelectionFont = New Font(cRTB.SelectionFont.Name, CInt(strParameter), cRTB.SelectionFont.Style)
            'max of 100 attributes
            lngMaxMinorTags = lngMaxMinorTags + 1
            If lngMaxMinorTags > 100 Then
                Exit Do
            End If
        Loop

        'Now the colors
        '**************************************************
        strTag = "<COLOR="
        lngLastStartPosition = InStr(1, cRTB.Text, strTag)
        lngMaxMinorTags = 0
        Do While lngLastStartPosition > 0
            lngStartTagLength = Len(strTag)
            lngEndTagLength = Len("</COLOR>")
            'find our start and end tags
            lngLastStartPosition = InStr(1, cRTB.Text, strTag)
            If lngLastStartPosition = 0 Then
                Exit Do
            End If
            lngLastEndPosition = InStr(CInt(lngLastStartPosition), cRTB.Text, "</COLOR>")
            strParameter = Mid(cRTB.Text, lngLastStartPosition + lngStartTagLength, InStr(CInt(lngLastStartPosition + lngStartTagLength), cRTB.Text, ">") - (lngLastStartPosition + lngStartTagLength))
            ' The colour is resolved from its name, such as Red or Blue, before the tags are
            ' removed from the text.
            tColor = Color.FromName(strParameter)
            lngParamaterLength = Len(strTag & strParameter & ">")
            lngLength = lngLastEndPosition - lngParamaterLength - lngLastStartPosition
            'remove our close tag
            cRTB.SelectionStart = lngLastEndPosition - 1
            cRTB.SelectionLength = lngEndTagLength
            cRTB.SelectedText = ""
            'remove our open tag
            cRTB.SelectionStart = lngLastStartPosition - 1
            cRTB.SelectionLength = lngParamaterLength
            cRTB.SelectedText = ""
            'change the formatting
            cRTB.SelectedRtf = Replace(cRTB.SelectedRtf, strTag & strParameter & ">", "", 1, 1)
            cRTB.SelectedRtf = Replace(cRTB.SelectedRtf, "</COLOR>", "", 1, 1)
            'select it
            cRTB.SelectionStart = lngLastStartPosition - 1
            cRTB.SelectionLength = lngLength
            cRTB.SelectionColor = tColor
            'max of 100 attributes
            lngMaxMinorTags = lngMaxMinorTags + 1
            If lngMaxMinorTags > 100 Then
                Exit Do
            End If
        Loop

        'and the alignments
        '**************************************************
        strTag = "<ALIGN="
        lngLastStartPosition = InStr(1, cRTB.Text, strTag)
        lngMaxMinorTags = 0
        Do While lngLastStartPosition > 0
            lngStartTagLength = Len(strTag)
            lngEndTagLength = Len("</ALIGN>")
            'find our start and end tags
            lngLastStartPosition = InStr(1, cRTB.Text, strTag)
            If lngLastStartPosition = 0 Then
                Exit Do
            End If
            lngLastEndPosition = InStr(CInt(lngLastStartPosition), cRTB.Text, "</ALIGN>")
            strParameter = Mid(cRTB.Text, lngLastStartPosition + lngStartTagLength, InStr(CInt(lngLastStartPosition + lngStartTagLength), cRTB.Text, ">") - (lngLastStartPosition + lngStartTagLength))
            lngParamaterLength = Len(strTag & strParameter & ">")
            lngLength = lngLastEndPosition - lngParamaterLength - lngLastStartPosition
            'remove our close tag
            cRTB.SelectionStart = lngLastEndPosition - 1
            cRTB.SelectionLength = lngEndTagLength
            cRTB.SelectedText = ""
            'remove open tag
            cRTB.SelectionStart = lngLastStartPosition - 1
            cRTB.SelectionLength = lngParamaterLength
            cRTB.SelectedText = ""
            'change the highlighting
            cRTB.SelectedRtf = Replace(cRTB.SelectedRtf, strTag & strParameter & ">", "", 1, 1)
            cRTB.SelectedRtf = Replace(cRTB.SelectedRtf, "</ALIGN>", "", 1, 1)
            'select out tagged text
            cRTB.SelectionStart = lngLastStartPosition - 1
            cRTB.SelectionLength = lngLength
            ' Upper-casing makes Left, left and LEFT equivalent. Any other value still removes the
            ' tags but leaves the alignment as it was. Alignment applies to whole paragraphs
            ' touched by the selection.
            strUpperCase = UCase(strParameter)
            'align it
            Select Case strUpperCase
                Case "LEFT"
                    cRTB.SelectionAlignment = HorizontalAlignment.Left
                Case "RIGHT"
                    cRTB.SelectionAlignment = HorizontalAlignment.Right
                Case "CENTER"
                    cRTB.SelectionAlignment = HorizontalAlignment.Center
            End Select
            'max of 100 attributes
            lngMaxMinorTags = lngMaxMinorTags + 1
            If lngMaxMinorTags > 100 Then
                Exit Do
            End If
        Loop

        'and last but not least, Bold, underline, italic, strike and bullet
        '**************************************************
        Dim Tags(4) As Object
        ' Index order matters: the Select Case below maps 0 to Bold, 1 to Underline, 2 to Italic,
        ' 3 to Strikeout and 4 to bullets, so reordering this array changes which format each tag
        ' gets.
        Tags(0) = "B"
        Tags(1) = "U"
        Tags(2) = "I"
        Tags(3) = "STRIKE"
        Tags(4) = "BULLET"
        For lngCurrentTag = LBound(Tags) To UBound(Tags)
            strTag = "<" & Tags(lngCurrentTag) & ">"
            ' strParameter is reused here to hold the closing tag.
            strParameter = "</" & Tags(lngCurrentTag) & ">"
            lngLastStartPosition = InStr(1, cRTB.Text, strTag)
            lngMaxMinorTags = 0
            Do While lngLastStartPosition > 0
                lngStartTagLength = Len(strTag)
                lngEndTagLength = Len(strParameter)
                lngLastStartPosition = InStr(1, cRTB.Text, strTag)
                If lngLastStartPosition = 0 Then
                    Exit Do
                End If
                lngLastEndPosition = InStr(CInt(lngLastStartPosition), cRTB.Text, strParameter)
                ' These tags have no parameter, so the opening tag's own length is removed and
                ' subtracted. For 'a<B>bc</B>', start 2 and end 7 give 7 - 3 - 2 = 2 enclosed
                ' characters.
                lngParamaterLength = Len(strTag)
                lngLength = lngLastEndPosition - lngParamaterLength - lngLastStartPosition
                'remove our close tag
                cRTB.SelectionStart = lngLastEndPosition - 1
                cRTB.SelectionLength = lngEndTagLength
                cRTB.SelectedText = ""
                'remove open tag
                cRTB.SelectionStart = lngLastStartPosition - 1
                cRTB.SelectionLength = lngParamaterLength
                cRTB.SelectedText = ""
                'change the highlighting
                cRTB.SelectedRtf = Replace(cRTB.SelectedRtf, strTag, "", 1, 1)
                cRTB.SelectedRtf = Replace(cRTB.SelectedRtf, strParameter, "", 1, 1)
                'select out tagged text
                cRTB.SelectionStart = lngLastStartPosition - 1
                cRTB.SelectionLength = lngLength
                'format it
                Select Case lngCurrentTag
                    Case 0
                        ' Each case sets the font's style to exactly one style instead of adding
                        ' to it. Later tag kinds therefore replace earlier ones on the same text,
                        ' so text inside both <B> and <I> comes out italic only.
                        cRTB.SelectionFont = New Font(cRTB.SelectionFont.Name, cRTB.SelectionFont.Size, FontStyle.Bold)
                    Case 1
                        cRTB.SelectionFont = New Font(cRTB.SelectionFont.Name, cRTB.SelectionFont.Size, FontStyle.Underline)
                    Case 2
                        cRTB.SelectionFont = New Font(cRTB.SelectionFont.Name, cRTB.SelectionFont.Size, FontStyle.Italic)
                    Case 3
                        cRTB.SelectionFont = New Font(cRTB.SelectionFont.Name, cRTB.SelectionFont.Size, FontStyle.Strikeout)
                    Case 4
                        ' Bullets are a paragraph property, so every paragraph the enclosed text
                        ' touches gets a bullet.
                        cRTB.SelectionBullet = True
                End Select
                'keep for the next tagged section
                lngMaxMinorTags = lngMaxMinorTags + 1
                If lngMaxMinorTags > 100 Then
                    Exit Do
                End If
            Loop
        Next

        'clear selection
        '**************************************************
        cRTB.SelectionStart = 0
    End Sub
End Class
