' Routes errors and notices either to the monitor log, when is_WebService_Call or is_Monitor_Log
' is set, or to a dialog. It also wraps Bp_Message_Box for prompts and text input. The error and
' notice routines build a title from form and routine names before choosing the route. ConfirmMsg
' and ConfirmExit call MsgBox directly and have no log route. Each Bp_ wrapper creates a new
' Bp_Message_Box, makes one call on it and returns the result unchanged.
Imports ZendeNo

Module Mod_Message
    ''' <summary>
    ''' In logging mode this writes "Title, Message" as one line; otherwise it shows the text with
    ''' an error icon and ignores which button is pressed.
    ''' </summary>
    Public Sub ShowErrorMsg(ByVal Message As String, ByVal Title As String)
        If is_WebService_Call Or is_Monitor_Log Then
            MonitorLog_Write(Title & ", " & Message)
        Else
            Bp_Confirm(Message, Title, MessageBoxIcon.Error)
        End If
    End Sub

    ' Common Error Message Handling
    ' To reduce duplicate error message
    ' if form_name & Sub_name is string.empty then Error Msg Title bar gives current application name
    Public Sub ShowErrorMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Ex_err As Exception, Optional ByVal Error_Description As String = "", Optional ByVal MYButtons As MsgBoxStyle = MsgBoxStyle.Critical)
        ' A form of FrmBill and a routine of Save give the title "FrmBill - Save". A routine alone
        ' gives just its name, and neither gives Application.ProductName. Only Ex_err.Message is
        ' shown or logged.
        Dim ErrTitle As String = Form_Name
        If Sub_Name <> String.Empty Then
            If Not ErrTitle = String.Empty Then ErrTitle = ErrTitle + " - "
            ErrTitle = ErrTitle + Sub_Name
        End If

        If ErrTitle = String.Empty Then ErrTitle = Application.ProductName

        If is_WebService_Call Or is_Monitor_Log Then
            MonitorLog_Write(ErrTitle & ", " & Ex_err.Message)
        Else
            ' MYButtons defaults to Critical, so a plain call shows the critical icon with a
            ' single OK button.
            MsgBox(Ex_err.Message, MYButtons, ErrTitle)
        End If
    End Sub

    Public Sub ShowMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Msg As String, Optional ByVal MYButtons As MsgBoxStyle = MsgBoxStyle.Critical)
        Dim ErrTitle As String = Form_Name
        If Sub_Name <> String.Empty Then
            If Not ErrTitle = String.Empty Then ErrTitle = ErrTitle + " - "
            ErrTitle = ErrTitle + Sub_Name
        End If

        If ErrTitle = String.Empty Then ErrTitle = Application.ProductName

        ' Uses the same title rules and routing as the exception overload of ShowErrorMsg, with
        ' the caller's text in place of an exception message.
        If is_WebService_Call Or is_Monitor_Log Then
            MonitorLog_Write(ErrTitle & ", " & Msg)
        Else
            MsgBox(Msg, MYButtons, ErrTitle)
        End If
    End Sub

    ' CONFIRM MESSAGE
    Public Function ConfirmMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Msg As String, ByVal ConfirmStyle As MsgBoxStyle) As String
        ' This local shadows the module-level Confirm_yesno, which stays unchanged. The
        ' MsgBoxResult is stored as its number in text, so Yes returns "6". The title always
        ' contains " - ", even when both names are empty.
        Dim Confirm_yesno As String = String.Empty
        Confirm_yesno = MsgBox(Msg, ConfirmStyle, Form_Name & " - " & Sub_Name)
        Return Confirm_yesno
    End Function
    Public Function ConfirmExit(ByVal Msg As String, ByVal ConfirmStyle As MsgBoxStyle, ByVal Title As String) As Boolean
        Dim Confirm_yesno As String = String.Empty
        Confirm_yesno = MsgBox(Msg, ConfirmStyle, Title)
        ' The stored text is compared with vbYes, so only Yes returns True; any other button
        ' returns False.
        If Confirm_yesno = vbYes Then Return True
        Return False
    End Function


    Public Function Bp_UserInput(ByVal Caption As String, ByVal Icon As MessageBoxIcon) As String
        Dim BpMsg As New Bp_Message_Box
        Dim UName As String = BpMsg.User_Input(Caption, Icon)
        Return UName
    End Function
    Public Function Bp_UserInput(ByVal Caption As String, ByVal Icon As MessageBoxIcon, ByVal Title As String) As String
        Dim BpMsg As New Bp_Message_Box
        Dim UName As String = BpMsg.User_Input(Caption, Icon, Title)
        Return UName
    End Function
    ''' <summary>
    ''' This overload and the next differ only in the type of the fourth parameter. A Boolean
    ''' selects the password form and a String selects the default-value form.
    ''' </summary>
    Public Function Bp_UserInput(ByVal Caption As String, ByVal Icon As MessageBoxIcon, ByVal Title As String, ByVal IsPassword As Boolean) As String
        Dim BpMsg As New Bp_Message_Box
        Dim UserInput As String = BpMsg.User_Input(Caption, Icon, Title, IsPassword)
        Return UserInput
    End Function
    Public Function Bp_UserInput(ByVal Caption As String, ByVal Icon As MessageBoxIcon, ByVal Title As String, ByVal Default_Value As String) As String
        Dim BpMsg As New Bp_Message_Box
        Dim UserInput As String = BpMsg.User_Input(Caption, Icon, Title, Default_Value)
        Return UserInput
    End Function
    Public Function Bp_UserInput(ByVal Caption As String, ByVal Icon As MessageBoxIcon, ByVal Title As String, ByVal Default_Value As String, ByVal Text_Format As Integer) As String
        Dim BpMsg As New Bp_Message_Box
        Dim UserInput As String = BpMsg.User_Input(Caption, Icon, Title, Default_Value, Text_Format)
        Return UserInput
    End Function

    ''' <summary>
    ''' Returns the MsgBoxResult reported by Show_Msg. Captions, the default button and Auto_Close
    ''' are passed through without checks.
    ''' </summary>
    Public Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon) As MsgBoxResult
        Dim BpMsg As New Bp_Message_Box
        Dim ConfirmUser As MsgBoxResult = BpMsg.Show_Msg(Message, Title, Icon)
        Return ConfirmUser
    End Function
    Public Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String) As MsgBoxResult
        Dim BpMsg As New Bp_Message_Box
        Dim ConfirmUser As MsgBoxResult = BpMsg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text)
        Return ConfirmUser
    End Function

    ''' <summary>
    ''' Among the six- and seven-argument overloads, the type of the last argument picks the
    ''' overload. An Integer there is Auto_Close, while a String is one more button caption.
    ''' </summary>
    Public Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
        Dim BpMsg As New Bp_Message_Box
        Dim ConfirmUser As MsgBoxResult = BpMsg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Auto_Close)
        Return ConfirmUser
    End Function
    Public Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String) As MsgBoxResult
        Dim BpMsg As New Bp_Message_Box
        Dim ConfirmUser As MsgBoxResult = BpMsg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text)
        Return ConfirmUser
    End Function
    Public Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
        Dim BpMsg As New Bp_Message_Box
        Dim ConfirmUser As MsgBoxResult = BpMsg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, Auto_Close)
        Return ConfirmUser
    End Function
    Public Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Button3_Text As String) As MsgBoxResult
        Dim BpMsg As New Bp_Message_Box
        Dim ConfirmUser As MsgBoxResult = BpMsg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, Button3_Text)
        Return ConfirmUser
    End Function
    Public Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Button3_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
        Dim BpMsg As New Bp_Message_Box
        Dim ConfirmUser As MsgBoxResult = BpMsg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, Button3_Text, Auto_Close)
        Return ConfirmUser
    End Function

    Public Sub Show_RefNo(ByVal Msg As String, Optional ByVal MsgTitle As String = "")
        ' An empty title gets a fixed default. That default is replaced by "Reference Number" when
        ' the message contains "Please note the " in any letter case. A title passed in is kept as
        ' given.
        If MsgTitle = "" Then
            MsgTitle = "MibeVan Solutions"
            If InStr(Msg.ToUpper, "Please note the ".ToUpper) <> 0 Then
                MsgTitle = "Reference Number"
            End If
        End If
        Bp_Confirm(Msg, MsgTitle, MessageBoxIcon.Information)
    End Sub

End Module
