Imports ZendeNo

''' <summary>
''' Every helper here ends in either MsgBox or ZendeNo.Bp_Message_Box. Only ShowErrorMsg and
''' ShowMsg check the unattended flags; the rest always make the dialog call.
''' </summary>
Module Mod_Message

    ''' <summary>Shows Error Message</summary>
    ''' <param name="Message">Message for display.</param>
    ''' <param name="Title">Title string for the Window.</param>
    ''' <remarks>This message display is purly user friendly.</remarks>
    Public Sub ShowErrorMsg(ByVal Message As String, ByVal Title As String)
        ' When running as a web service call or with monitor logging on, the text is written to
        ' the monitor log as "Title, Message" instead of a dialog, so nothing waits for a click.
        If (is_WebService_Call = True) Or (is_Monitor_Log = True) Then
            MonitorLog_Write(Title & ", " & Message)
        Else
            ' The button result is discarded; this overload only informs.
            Bp_Confirm(Message, Title, System.Windows.Forms.MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>Shows Error Message</summary>
    ''' <param name="Form_Name">Form Name for display in the dialog's Window.</param>
    ''' <param name="Sub_Name">Sub Name for display in the dialog's Window.</param>
    ''' <param name="Ex_err">Exception being caught.</param>
    ''' <param name="Error_Description">Custom error description.</param>
    ''' <param name="MYButtons">The message box icons and buttons</param>
    Public Sub ShowErrorMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Ex_err As Exception, Optional ByVal Error_Description As String = "", Optional ByVal MYButtons As MsgBoxStyle = MsgBoxStyle.Critical)
        ' Ex_err must not be Nothing, because its Message is read in both branches.
        Dim Title As String

        ' The names are joined with " - " only when both are present. ("Billing", "Save") gives
        ' "Billing - Save", ("", "Save") gives "Save", and two empty names fall back to the
        ' product name.
        Title = Form_Name
        If Sub_Name <> String.Empty Then
            If Title <> String.Empty Then
                Title = Title & " - "
            End If
            Title = Title & Sub_Name
        End If
        If Title = String.Empty Then Title = Application.ProductName

        Dim Err_Text As String = Ex_err.Message
        If Error_Description <> String.Empty Then Err_Text = Error_Description & ": " & Ex_err.Message

        ' This follows the same unattended rule as above, and only the custom description (when
        ' given) and the exception's Message are logged, not its stack trace.
        If (is_WebService_Call = True) Or (is_Monitor_Log = True) Then
            MonitorLog_Write(Title & ", " & Err_Text)
        Else
            MsgBox(Err_Text, MYButtons, Title)
        End If
    End Sub

    ''' <summary>Shows User Defined Message</summary>
    ''' <param name="Form_Name">Form Name for display in the dialog's Window.</param>
    ''' <param name="Sub_Name">Sub Name for display in the dialog's Window.</param>
    ''' <param name="Msg">String to be presented in the message box.</param>
    ''' <param name="MYButtons"> 
    ''' The message box icons and buttons.
    ''' <list type="table">
    ''' <listheader>
    ''' <term>Enumeration Constant</term>
    ''' <description>Description</description>
    ''' </listheader>
    ''' <item><term>MsgBoxStyle.Information</term>
    ''' <description>Information Message Box.</description></item>
    ''' 
    ''' <item><term>MsgBoxStyle.Critical</term>
    ''' <description>Critical Message Box.</description></item>
    ''' </list>
    ''' </param>
    ''' <remarks>This meggage box type is not for display error message.</remarks>
    Public Sub ShowMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Msg As String, Optional ByVal MYButtons As MsgBoxStyle = MsgBoxStyle.Critical)
        ' The title is built by the same rule as in ShowErrorMsg. The default style is Critical,
        ' so pass MsgBoxStyle.Information for ordinary notices.
        Dim Title As String

        Title = Form_Name
        If Sub_Name <> String.Empty Then
            If Title <> String.Empty Then
                Title = Title & " - "
            End If
            Title = Title & Sub_Name
        End If
        If Title = String.Empty Then Title = Application.ProductName

        If (is_WebService_Call = True) Or (is_Monitor_Log = True) Then
            MonitorLog_Write(Title & ", " & Msg)
        Else
            MsgBox(Msg, MYButtons, Title)
        End If
    End Sub

    ''' <summary>Shows User Defined Message with Yes|No</summary>
    ''' <param name="Form_Name">Form Name for display in the dialog's Window.</param>
    ''' <param name="Sub_Name">Sub Name for display in the dialog's Window.</param>
    ''' <param name="Msg">String to be presented in the message box.</param>
    ''' <returns>Value of the selected button.</returns>
    ''' <remarks>This message box can use as Conformation purpose.</remarks>
    Public Function ConfirmMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Msg As String, ByVal ConfirmStyle As MsgBoxStyle) As String
        ' There is no unattended check here, so a dialog is always shown. The " - " separator is
        ' added even when one of the names is empty.
        Dim Msg_Result As String = String.Empty
        ' Assigning the MsgBoxResult to a String gives its numeric text, e.g. "6" for Yes and "7"
        ' for No, so callers compare against those digits.
        Msg_Result = MsgBox(Msg, ConfirmStyle, Form_Name & " - " & Sub_Name)
        Return Msg_Result
    End Function

    ''' <summary>Shows User Defined Message with Yes|No</summary>
    ''' <param name="Msg">String to be presented in the message box.</param>
    ''' <returns>True if user select Yes otherwise False.</returns>
    ''' <remarks>This message box can use as Conformation purpose.</remarks>
    Public Function ConfirmExit(ByVal Msg As String, ByVal ConfirmStyle As MsgBoxStyle, ByVal Title As String) As Boolean
        Dim Msg_Result As String = String.Empty

        ' Returns True only when the answer is Yes ("6"); No, Cancel or any other button gives
        ' False.
        Msg_Result = MsgBox(Msg, ConfirmStyle, Title)
        If Msg_Result = "6" Then Return True
        Return False
    End Function

    ''' <summary>Shows User Defined Message with User Input</summary>
    ''' <param name="Caption">Caption for display in the dialog's client area.</param>
    ''' <param name="Icon">"Information" Icon Type.</param>
    ''' <returns>String to be presented in the message box.</returns>
    ''' <remarks>This message box can use as Confirmation purpose.</remarks>
	Public Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon) As String
		' Each overload creates a new Bp_Message_Box for one call and returns its User_Input
		' result unchanged.
		Dim Msg As New ZendeNo.Bp_Message_Box
		Dim User_Input As String = Msg.User_Input(Caption, Icon)
		Return User_Input
	End Function

    ''' <summary>Shows User Defined Message with User Input</summary>
    ''' <param name="Caption">Caption for display in the dialog's client area.</param>
    ''' <param name="Icon">"Information" Icon Type.</param>
    ''' <param name="Title">Title string for the message box window.</param>
    ''' <returns>String to be presented in the message box.</returns>
    ''' <remarks>This message box can use as Confirmation purpose.</remarks>
	Public Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal Title As String) As String
		Dim Msg As New ZendeNo.Bp_Message_Box
		Dim User_Input As String = Msg.User_Input(Caption, Icon, Title)
		Return User_Input
	End Function

    ''' <summary>Shows User Defined Message with User Input</summary>
    ''' <param name="Caption">Caption for display in the dialog's client area.</param>
    ''' <param name="Icon">"Information" Icon Type.</param>
    ''' <param name="Title">Title string for the message box window.</param>
    ''' <param name="IsPassword">(Boolean) Mask input text</param>
    ''' <returns>String to be presented in the message box.</returns>
    ''' <remarks>This message box can use as Confirmation purpose.</remarks>
    Public Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal Title As String, ByVal IsPassword As Boolean) As String
		' The type of the fourth argument picks the overload: a Boolean masks the input, while a
		' String prefills it as Default_Value.
		Dim Msg As New ZendeNo.Bp_Message_Box
		Dim User_Input As String = Msg.User_Input(Caption, Icon, Title, IsPassword)
		Return User_Input
	End Function
    ''' <summary>Shows User Defined Message with User Input</summary>
    ''' <param name="Caption">Caption for display in the dialog's client area.</param>
    ''' <param name="Icon">"Information" Icon Type.</param>
    ''' <param name="Title">Title string for the message box window.</param>
    ''' <param name="Default_Value">Default value for text have to shown in user input box</param>
    ''' <returns>String to be presented in the message box.</returns>
    ''' <remarks>This message box can use as Confirmation purpose.</remarks>
	Public Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal Title As String, ByVal Default_Value As String) As String
		Dim Msg As New ZendeNo.Bp_Message_Box
		Dim User_Input As String = Msg.User_Input(Caption, Icon, Title, Default_Value)
		Return User_Input
	End Function
    ''' <summary>Shows User Defined Message with User Input</summary>
    ''' <param name="Caption">Caption for display in the dialog's client area.</param>
    ''' <param name="Icon">"Information" Icon Type.</param>
    ''' <param name="Title">Title string for the message box window.</param>
    ''' <param name="Default_Value">Default value for text have to shown in user input box</param>
    ''' <param name="Text_Format">String Format (enum NumDt_Format => Use Relax.ModCommon)</param>
    ''' <returns>String to be presented in the message box.</returns>
    ''' <remarks>This message box can use as Confirmation purpose.</remarks>     
	Public Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal Title As String, ByVal Default_Value As String, ByVal Text_Format As Integer) As String
		Dim Msg As New ZendeNo.Bp_Message_Box
		Dim User_Input As String = Msg.User_Input(Caption, Icon, Title, Default_Value, Text_Format)
		Return User_Input
	End Function
    ''' <summary>Shows User Defined Message with Yes|No</summary>
    ''' <param name="Message">String to be presented in the message box.</param>
    ''' <param name="Title">Title string for the message box.</param>
    ''' <param name="Icon">"Information" Icon Type.</param>
    ''' <returns>Value of the selected button.</returns>
    ''' <remarks>This message box can use as Conformation purpose.</remarks> 
	Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon) As MsgBoxResult
		' ShowErrorMsg uses this for interactive errors, and the Show_Msg result is passed back
		' unchanged.
		Dim Msg As New ZendeNo.Bp_Message_Box
		Dim Return_Result As MsgBoxResult = Msg.Show_Msg(Message, Title, Icon)
		Return Return_Result
	End Function
    ''' <summary>Shows User Defined Message with Ok|No</summary>
    ''' <param name="Message">String to be presented in the message box.</param>
    ''' <param name="Title">Title string for the message box.</param>
    ''' <param name="Icon">"Information" Icon Type.</param>
    ''' <returns>Value of the selected button.</returns>
    ''' <remarks>This message box can use as Conformation purpose.</remarks> 
	Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String) As MsgBoxResult
		Dim Msg As New ZendeNo.Bp_Message_Box
		Dim Return_Result As MsgBoxResult = Msg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text)
		Return Return_Result
	End Function
    ''' <summary>Shows User Defined Message with Ok|No and Auto Close</summary>
    ''' <param name="Message">String to be presented in the message box.</param>
    ''' <param name="Title">Title string for the message box.</param>
    ''' <param name="Icon">"Information" Icon Type.</param>
    ''' <param name="Auto_Close">Message Box will auto close (value by seconds)</param>
    ''' <returns>Value of the selected button.</returns>
    ''' <remarks>This message box can use as Conformation purpose.</remarks>
	Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
		' The type of the sixth argument picks the overload: an Integer is Auto_Close in seconds,
		' while a String is the second button's text.
		Dim Msg As New ZendeNo.Bp_Message_Box
		Dim Return_Result As MsgBoxResult = Msg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Auto_Close)
		Return Return_Result
	End Function
    ''' <summary>Shows User Defined Message with Yes|No</summary>
    ''' <param name="Message">String to be presented in the message box.</param>
    ''' <param name="Title">Title string for the message box.</param>
    ''' <param name="Icon">"Information" Icon Type.</param>
    ''' <returns>Value of the selected button.</returns>
    ''' <remarks>This message box can use as Conformation purpose.</remarks> 
	Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String) As MsgBoxResult
		Dim Msg As New ZendeNo.Bp_Message_Box
		Dim Return_Result As MsgBoxResult = Msg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text)
		Return Return_Result
	End Function
    ''' <summary>Shows User Defined Message with Yes|No and Auto Close</summary>
    ''' <param name="Message">String to be presented in the message box.</param>
    ''' <param name="Title">Title string for the message box.</param>
    ''' <param name="Icon">"Information" Icon Type.</param>
    ''' <param name="Auto_Close">Message Box will auto close (value by seconds)</param>
    ''' <returns>Value of the selected button.</returns>
    ''' <remarks>This message box can use as Conformation purpose.</remarks>
	Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
		' With seven arguments, an Integer last means Auto_Close and a String last means the third
		' button's text.
		Dim Msg As New ZendeNo.Bp_Message_Box
		Dim Return_Result As MsgBoxResult = Msg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, Auto_Close)
		Return Return_Result
	End Function
    ''' <summary>Shows User Defined Message with Yes|No|Cancel</summary>
    ''' <param name="Message">String to be presented in the message box.</param>
    ''' <param name="Title">Title string for the message box.</param>
    ''' <param name="Icon">"Information" Icon Type.</param>
    ''' <returns>Value of the selected button.</returns>
    ''' <remarks>This message box can use as Conformation purpose.</remarks>
	Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Button3_Text As String) As MsgBoxResult
		Dim Msg As New ZendeNo.Bp_Message_Box
		Dim Return_Result As MsgBoxResult = Msg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, Button3_Text)
		Return Return_Result
	End Function
    ''' <summary>Shows User Defined Message with Yes|No|Cancel and Auto Close</summary>
    ''' <param name="Message">String to be presented in the message box.</param>
    ''' <param name="Title">Title string for the message box.</param>
    ''' <param name="Icon">"Information" Icon Type.</param>
    ''' <param name="Auto_Close">Message Box will auto close (value by seconds)</param>
    ''' <returns>Value of the selected button.</returns>
    ''' <remarks>This message box can use as Conformation purpose.</remarks>
	Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Button3_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
		' With eight arguments, three button texts are given and the last value is Auto_Close in
		' seconds.
		Dim Msg As New ZendeNo.Bp_Message_Box
		Dim Return_Result As MsgBoxResult = Msg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, Button3_Text, Auto_Close)
		Return Return_Result
	End Function

    Public Sub Show_RefNo(ByVal Msg As String, Optional ByVal MsgTitle As String = "")
        ' A caller-supplied title is used as is; only an empty one is replaced.
        If MsgTitle = "" Then
            MsgTitle = "MibeVan Solutions"
            ' The match ignores case and may occur anywhere in Msg. Msg must not be Nothing, since
            ' ToUpper is called on it.
            If InStr(Msg.ToUpper, "Please note the ".ToUpper) <> 0 Then
                MsgTitle = "Reference Number"
            End If
        End If
        ' Unlike ShowErrorMsg, this does not check the unattended flags.
        Bp_Confirm(Msg, MsgTitle, System.Windows.Forms.MessageBoxIcon.Information)
    End Sub
End Module
