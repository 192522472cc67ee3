''' <summary>
''' Easy reach (menus 17001 SMS, 17002 WhatsApp): a promotional message to the customers (all, or of
''' one area) with a mobile number. The message is kept as the promotional template (999999 for
''' SMS, 444444 for WhatsApp) and one pending Sms_Tran_Notify row is queued a customer, which the
''' EasyReach service (008) sends.
''' </summary>
Public Class FrmEasyReach

#Region "Declarations"
    Public Enum Message_Platform
        SMS = 1
        WhatsApp = 2
    End Enum

    Private Prop_EasyReach_Platform As Message_Platform
    Friend CmbArea As New ComboBox With {.Name = "CmbArea"}
    Friend TxtMessage As New ZendeNo.Bp_TextBox With {.Name = "TxtMessage", .Multiline = True, .Height = 80}
#End Region

#Region "Properties set by the caller"
    Public Property EasyReach_Platform As Message_Platform
        Get
            Return Prop_EasyReach_Platform
        End Get
        Set(ByVal value As Message_Platform)
            Prop_EasyReach_Platform = value
        End Set
    End Property
#End Region

    ''' <summary>The template code the service sends this platform's promotions by.</summary>
    Public ReadOnly Property Template_Code As Long
        Get
            Return If(Prop_EasyReach_Platform = Message_Platform.WhatsApp, 444444, 999999)
        End Get
    End Property

    Protected Overrides Sub Init_Dialog()
        Me.Text = "Easy Reach " & If(Prop_EasyReach_Platform = Message_Platform.WhatsApp, "WhatsApp", "SMS")
        BtnOk.Text = "F2 &Send"
        Add_Input("Area", CmbArea, 250)
        Fill_Combo(CmbArea, "Select 0 Area_Code, '(All Areas)' Area_Name union all Select Area_Code, Area_Name from Mast_Area where Area_Status = 1")
        Add_Input("Message", TxtMessage, 450)
        TxtMessage.Text = Con.GetValue_Params("Select Temp_Message from Sms_Mast_Template where Temp_Code = @P0", Template_Code) & ""
    End Sub

    Public Overrides Function Do_Action() As Boolean
        If Trim(TxtMessage.Text) = "" Then
            Bp_Confirm("Message cannot be empty", Me.Text, MessageBoxIcon.Error)
            Return False
        End If
        Dim Count As Integer = Queue_Message(Trim(TxtMessage.Text), CLng(Val(CmbArea.SelectedValue & "")))
        If Count >= 0 Then Bp_Confirm(Count & " messages queued", Me.Text, MessageBoxIcon.Information)
        Return Count >= 0
    End Function

    ''' <summary>
    ''' Keeps the message as the template and queues it to every active customer (of the area, when
    ''' not 0) with a mobile number; returns the count queued, -1 on failure.
    ''' </summary>
    Public Function Queue_Message(ByVal Message As String, ByVal Area_Code As Long) As Integer
        Dim Count As Integer
        Try
            Con.Open()
            Con.BeginTransaction()
            If Val(Con.Execute_Params("Update Sms_Mast_Template set Temp_Message = @P1 where Temp_Code = @P0", Template_Code, Message)) = 0 Then
                Con.Execute_Params("Insert into Sms_Mast_Template (Temp_Code, Temp_Message) values (@P0, @P1)", Template_Code, Message)
            End If
            Dim Customers As String = " from Mast_Customer where isnull(Cust_Status, 1) = 1 and isnull(Cust_Mobile, '') <> '' and (@P1 = 0 or Cust_Area_Code = @P1)"
            Count = CInt(Val(Con.GetValue_Params("Select count(*)" & Customers, Template_Code, Area_Code) & ""))
            Con.Execute_Params("Insert into Sms_Tran_Notify (Tran_Status, Tran_Temp_Code, Tran_No, Tran_Ctr_Code, Tran_User_Id, TS)" &
                               " Select 0, @P0, Cust_Code, @P2, @P3, getdate()" & Customers, Template_Code, Area_Code, Till_Name & "", Login_Id & "")
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "Queue_Message", ex, "", MsgBoxStyle.Critical)
            Return -1
        Finally
            Con.Close()
        End Try
        Return Count
    End Function

End Class
