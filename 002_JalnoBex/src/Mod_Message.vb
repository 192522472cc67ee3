' Gives the program one place to report errors, show messages and ask the user for input or
' confirmation. The error and message routines build a title from form and routine names. They
' then either write to the monitor log, when running as a web-service call or with monitor logging
' on, or show a dialog. The Bp_ overloads each create a new Bp_Message_Box per call and forward
' their arguments unchanged, so no dialog object is shared between calls.
Imports ZendeNo
Module Mod_Message

    ''' <summary>
    ''' Title and message are joined as "Title, Message" for the log; in dialog mode the Bp_Confirm
    ''' result is discarded.
    ''' </summary>
    Sub ShowErrorMsg(ByVal Message As String, ByVal Title As String)
        If is_WebService_Call = True Or is_Monitor_Log = True Then
            MonitorLog_Write(Title & ", " & Message)
        Else
            Bp_Confirm(Message, Title, MessageBoxIcon.Error)
        End If
    End Sub
    ''' <summary>
    ''' The header is built from whichever names are non-empty: ("Frm", "Save") gives "Frm - Save"
    ''' and ("", "Save") gives "Save". Two empty names fall back to Application.ProductName. Only
    ''' Ex_err.Message is shown or logged.
    ''' </summary>
    Sub ShowErrorMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Ex_err As Exception, _
                     Optional ByVal Error_Description As String = "", Optional ByVal MYButtons As MsgBoxStyle = MsgBoxStyle.Critical)
        Dim Header As String
        Header = Form_Name
        If Sub_Name <> String.Empty Then
            If Header <> String.Empty Then Header += " - "
            Header += Sub_Name
        End If
        If Header = String.Empty Then Header = Application.ProductName
        If is_WebService_Call = True Or is_Monitor_Log = True Then
            MonitorLog_Write(Header & ", " & Ex_err.Message)
        Else
            MsgBox(Ex_err.Message, MYButtons, Header)
        End If
    End Sub
    ''' <summary>
    ''' Uses the same header rules and log-or-dialog routing as the exception overload of
    ''' ShowErrorMsg, but for plain text; MYButtons defaults to the critical style.
    ''' </summary>
    Sub ShowMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Msg As String, Optional ByVal MYButtons As MsgBoxStyle = MsgBoxStyle.Critical)
        Dim Header As String
        Header = Form_Name
        If Sub_Name <> String.Empty Then
            If Header <> String.Empty Then Header += " - "
            Header += Sub_Name
        End If
        If Header = String.Empty Then Header = Application.ProductName
        If is_WebService_Call = True Or is_Monitor_Log = True Then
            MonitorLog_Write(Header & ", " & Msg)
        Else
            MsgBox(Msg, MYButtons, Header)
        End If
    End Sub
    ''' <summary>
    ''' Always shows a dialog, even in web-service or monitor-log mode, and the title always
    ''' contains " - " even when both names are empty. The MsgBoxResult is converted to its numeric
    ''' text, so Yes comes back as "6".
    ''' </summary>
    Function ConfirmMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Msg As String, ByVal ConfirmStyle As MsgBoxStyle) As String
        Dim Confirm As String = String.Empty
        Confirm = MsgBox(Msg, ConfirmStyle, Form_Name + " - " + Sub_Name)
        Return Confirm
    End Function
    ''' <summary>
    ''' MsgBoxResult.Yes converts to "6", so only a Yes answer returns True; No, Cancel or closing
    ''' the box returns False.
    ''' </summary>
    Function ConfirmExit(ByVal Msg As String, ByVal ConfirmStyle As MsgBoxStyle, ByVal Title As String) As Boolean
        Dim Confirm As String = String.Empty
        Confirm = MsgBox(Msg, ConfirmStyle, Title)
        If Confirm = "6" Then Return True Else Return False
    End Function

#Region "Messge Box"
    ''' <summary>
    ''' Each Bp_UserInput overload only chooses which User_Input overload to call; the returned text
    ''' comes straight from Bp_Message_Box.
    ''' </summary>
    Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon) As String
        Dim MyMsg As New Bp_Message_Box
        Dim Userinput As String
        Userinput = MyMsg.User_Input(Caption, Icon)
        Return (Userinput)
    End Function

    Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal Title As String) As String
        Dim MyMsg As New Bp_Message_Box
        Dim Userinput As String
        Userinput = MyMsg.User_Input(Caption, Icon, Title)
        Return (Userinput)
    End Function

    ''' <summary>
    ''' This overload and the next both take four arguments. A Boolean fourth argument selects
    ''' password entry; a String selects a default value.
    ''' </summary>
    Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal Title As String, ByVal IsPassword As Boolean) As String
        Dim MyMsg As New Bp_Message_Box
        Dim Userinput As String
        Userinput = MyMsg.User_Input(Caption, Icon, Title, IsPassword)
        Return (Userinput)
    End Function

    Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal Title As String, ByVal Default_Value As String) As String
        Dim MyMsg As New Bp_Message_Box
        Dim Userinput As String
        Userinput = MyMsg.User_Input(Caption, Icon, Title, Default_Value)
        Return (Userinput)
    End Function

    ''' <summary>
    ''' With five arguments, a Boolean last argument selects multi-line entry and an Integer selects
    ''' a text format, so pass a correctly typed value to reach the intended overload.
    ''' </summary>
    Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal Title As String, ByVal Default_Value As String, ByVal Allow_MultipleLine As Boolean) As String
        Dim MyMsg As New Bp_Message_Box
        Dim Userinput As String
        Userinput = MyMsg.User_Input(Caption, Icon, Title, Default_Value, Allow_MultipleLine)
        Return (Userinput)
    End Function

    Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal Title As String, ByVal Default_Value As String, ByVal Text_Format As Integer) As String
        Dim MyMsg As New Bp_Message_Box
        Dim Userinput As String
        Userinput = MyMsg.User_Input(Caption, Icon, Title, Default_Value, Text_Format)
        Return (Userinput)
    End Function

    ''' <summary>
    ''' The result is returned by assigning to the function name, as in every Bp_Confirm overload.
    ''' </summary>
    Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon) As MsgBoxResult
        Dim MyMsg As New Bp_Message_Box
        Bp_Confirm = MyMsg.Show_Msg(Message, Title, Icon)
    End Function

    Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String) As _
            MsgBoxResult
        Dim MyMsg As New Bp_Message_Box
        Bp_Confirm = MyMsg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text)
    End Function

    ''' <summary>
    ''' The two six-argument overloads differ only in the type of the last argument: an Integer is
    ''' an auto-close value and a String is a second button caption.
    ''' </summary>
    Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, _
                        ByVal Auto_Close As Integer) As MsgBoxResult
        Dim MyMsg As New Bp_Message_Box
        Bp_Confirm = MyMsg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Auto_Close)
    End Function

    Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, _
                        ByVal Button2_Text As String) As MsgBoxResult
        Dim MyMsg As New Bp_Message_Box
        Bp_Confirm = MyMsg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text)
    End Function

    Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, _
                        ByVal Button2_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
        Dim MyMsg As New Bp_Message_Box
        Bp_Confirm = MyMsg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, Auto_Close)
    End Function

    Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, _
                        ByVal Button2_Text As String, ByVal Button3_Text As String) As MsgBoxResult
        Dim MyMsg As New Bp_Message_Box
        Bp_Confirm = MyMsg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, Button3_Text)
    End Function

    Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, _
                        ByVal Button2_Text As String, ByVal Button3_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
        Dim MyMsg As New Bp_Message_Box
        Bp_Confirm = MyMsg.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, Button3_Text, Auto_Close)
    End Function
#End Region


    ''' <summary>
    ''' With no title given, a fixed default title is used unless the message contains "please note
    ''' the" in any letter case; then the title becomes "Reference Number". InStr returns 0 only
    ''' when that text is absent. A caller-supplied title skips this check. The message always goes
    ''' to a dialog through Bp_Confirm, never to the monitor log.
    ''' </summary>
    Sub Show_RefNo(ByVal Msg As String, Optional ByVal MsgTitle As String = "")
        If MsgTitle = "" Then
            MsgTitle = "Acme Software"
            If InStr(Msg.ToUpper, "Please note the ".ToUpper) <> 0 Then MsgTitle = "Reference Number"
        End If
        Bp_Confirm(Msg, MsgTitle, MessageBoxIcon.Information)
    End Sub
End Module
