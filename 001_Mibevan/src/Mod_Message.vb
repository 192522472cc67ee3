' Routes user-facing messages and prompts for the application. The error and info routines send
' text to MonitorLog_Write when is_WebService_Call or is_Monitor_Log is set, and show a dialog
' otherwise. They build a title from the form and routine names, falling back to the product name.
' The Bp_UserInput and Bp_Confirm overloads are thin pass-throughs that create a fresh
' ZendeNo.Bp_Message_Box per call and return its result. Show_RefNo picks a title from the message
' content before confirming.
Imports ZendeNo.Bp_Message_Box
Module Mod_Message
    ''' <summary>
    ''' In log mode the entry is the title and message joined by ", "; otherwise a Bp_Confirm dialog
    ''' shows with the error icon.
    ''' </summary>
    Public Sub ShowErrorMsg(ByVal Message As String, ByVal Title As String)
        If is_WebService_Call Or is_Monitor_Log Then
            MonitorLog_Write(Title + ", " + Message)
        Else
            Bp_Confirm(Message, Title, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Title examples: ("Frm_Sales", "Save") gives "Frm_Sales - Save"; ("", "Save") gives "Save";
    ''' ("", "") gives Application.ProductName. Only Ex_err.Message is shown, so Ex_err must not be
    ''' Nothing.
    ''' </summary>
    Public Sub ShowErrorMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Ex_err As Exception, Optional ByVal Error_Description As String = "", Optional ByVal MYButtons As MsgBoxStyle = MsgBoxStyle.Critical)

        Dim ErrTitle As String = Form_Name

        If Sub_Name <> String.Empty Then
            If ErrTitle <> String.Empty Then ErrTitle += " - "
            ErrTitle += Sub_Name
        End If
        If ErrTitle = String.Empty Then ErrTitle = Application.ProductName

        If is_WebService_Call Or is_Monitor_Log Then
            MonitorLog_Write(ErrTitle + ", " + Ex_err.Message)
        Else
            MsgBox(Ex_err.Message, MYButtons, ErrTitle)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same title rule as the exception overload. The default style is Critical, so
    ''' callers wanting an information icon must pass one.
    ''' </summary>
    Public Sub ShowMsg(ByVal Form_Name As String, Optional ByVal Sub_Name As String = "", Optional ByVal Msg As String = "", Optional ByVal MYButtons As MsgBoxStyle = MsgBoxStyle.Critical)

        Dim Title As String = Form_Name

        If Sub_Name <> String.Empty Then
            If Title <> String.Empty Then Title += " - "
            Title += Sub_Name
        End If
        If Title = String.Empty Then Title = Application.ProductName

        If is_WebService_Call Or is_Monitor_Log Then
            MonitorLog_Write(Title + ", " + Msg)
        Else
            MsgBox(Msg, MYButtons, Title)
        End If
    End Sub

    ''' <summary>
    ''' Always shows a dialog, even in log mode. The title is joined without the empty checks, so
    ''' ("", "Save") gives " - Save". The MsgBoxResult is converted to its number as text, for
    ''' example "6".
    ''' </summary>
    Public Function ConfirmMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Msg As String, ByVal ConfirmStyle As MsgBoxStyle) As String
        Dim TMPConfirm As String = String.Empty
        TMPConfirm = MsgBox(Msg, ConfirmStyle, Form_Name & " - " & Sub_Name)
        Return TMPConfirm
    End Function

    ''' <summary>
    ''' Returns True only for the Yes result. Any other button, including Cancel, gives False.
    ''' </summary>
    Public Function ConfirmExit(ByVal Msg As String, ByVal ConfirmStyle As MsgBoxStyle, ByVal Title As String) As Boolean
        Dim TMPConfirm As String = String.Empty
        TMPConfirm = MsgBox(Msg, ConfirmStyle, Title)
        If TMPConfirm = "6" Then Return True Else Return False ''6 for Yes & 7 for No
    End Function

    ''' <summary>
    ''' Each overload only forwards its arguments unchanged to User_Input on a new Bp_Message_Box.
    ''' </summary>
    Public Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon) As String
        Dim Str As New ZendeNo.Bp_Message_Box
        Return Str.User_Input(Caption, Icon)
    End Function

    Public Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal Title As String) As String
        Dim Str As New ZendeNo.Bp_Message_Box
        Return Str.User_Input(Caption, Icon, Title)
    End Function

    ''' <summary>
    ''' This overload and the next have the same count and differ only in the type of the fourth
    ''' argument. Passing True picks the password form; passing a string picks the default-value
    ''' form.
    ''' </summary>
    Public Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal Title As String, ByVal IsPassword As Boolean) As String
        Dim Str As New ZendeNo.Bp_Message_Box
        Return Str.User_Input(Caption, Icon, Title, IsPassword)
    End Function

    Public Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal Title As String, ByVal Default_Value As String) As String
        Dim Str As New ZendeNo.Bp_Message_Box
        Return Str.User_Input(Caption, Icon, Title, Default_Value)
    End Function

    ''' <summary>
    ''' Also differs from the next overload only by the last argument's type. The calls in
    ''' mod_Hq_Update pass True, which selects this multi-line form rather than Text_Format.
    ''' </summary>
    Public Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal Title As String, ByVal Default_Value As String, ByVal Allow_MultipleLine As Boolean) As String
        Dim Str As New ZendeNo.Bp_Message_Box
        Return Str.User_Input(Caption, Icon, Title, Default_Value, Allow_MultipleLine)
    End Function

    Public Function Bp_UserInput(ByVal Caption As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal Title As String, ByVal Default_Value As String, ByVal Text_Format As Integer) As String
        Dim Str As New ZendeNo.Bp_Message_Box
        Return Str.User_Input(Caption, Icon, Title, Default_Value, Text_Format)
    End Function

    ''' <summary>
    ''' Forwards to Show_Msg and returns its MsgBoxResult unchanged; the icon defaults to Question.
    ''' </summary>
    Public Function Bp_Confirm(ByVal Message As String, ByVal Title As String, Optional ByVal Icon As System.Windows.Forms.MessageBoxIcon = MessageBoxIcon.Question) As MsgBoxResult
        Dim Str As New ZendeNo.Bp_Message_Box
        Return Str.Show_Msg(Message, Title, Icon)
    End Function

    Public Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String) As MsgBoxResult
        Dim Str As New ZendeNo.Bp_Message_Box
        Return Str.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text)
    End Function

    ''' <summary>
    ''' Several Bp_Confirm overloads share a parameter count. Here an Integer sixth argument means
    ''' auto-close, while a String sixth argument selects the two-button overload below.
    ''' </summary>
    Public Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
        Dim Str As New ZendeNo.Bp_Message_Box
        Return Str.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Auto_Close)
    End Function

    Public Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String) As MsgBoxResult
        Dim Str As New ZendeNo.Bp_Message_Box
        Return Str.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text)
    End Function

    Public Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
        Dim Str As New ZendeNo.Bp_Message_Box
        Return Str.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, Auto_Close)
    End Function

    ''' <summary>
    ''' A String seventh argument adds a third button; the next overload adds an Integer auto-close
    ''' after it.
    ''' </summary>
    Public Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Button3_Text As String) As MsgBoxResult
        Dim Str As New ZendeNo.Bp_Message_Box
        Return Str.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, Button3_Text)
    End Function

    Public Function Bp_Confirm(ByVal Message As String, ByVal Title As String, ByVal Icon As System.Windows.Forms.MessageBoxIcon, ByVal DefaultButton As Integer, ByVal Button1_Text As String, ByVal Button2_Text As String, ByVal Button3_Text As String, ByVal Auto_Close As Integer) As MsgBoxResult
        Dim Str As New ZendeNo.Bp_Message_Box
        Return Str.Show_Msg(Message, Title, Icon, DefaultButton, Button1_Text, Button2_Text, Button3_Text, Auto_Close)
    End Function

    ''' <summary>
    ''' A caller-supplied title is used as is. With none, the check for "Please note the" ignores
    ''' case because both sides are uppercased; InStr returns 0 when the text is absent.
    ''' </summary>
    Public Sub Show_RefNo(ByVal Msg As String, Optional ByVal MsgTitle As String = "")
        If MsgTitle = "" Then
            MsgTitle = "MibeVan Solutions"
            If InStr(Msg.ToUpper, "Please note the ".ToUpper) <> 0 Then
                MsgTitle = "Reference Number"
            End If
        End If
        Bp_Confirm(Msg, MsgTitle, MessageBoxIcon.Information)
    End Sub

End Module
