''' <summary>
''' Engineer check-in (menu 14011) and check-out (14012) of a job card: check-in puts the engineer
''' and the time on the card, check-out its service status and the time.
''' </summary>
Public Class FrmCheckin

#Region "Declarations"
    ''' <summary>
    ''' Check-in is 1 and check-out is 2. Init_Dialog and Save_Checkin test only for check-out, so
    ''' any other value, including an unset 0, takes the check-in path.
    ''' </summary>
    Public Enum Srv_Job_Eng_Type
        Srv_Trantype_Checkin = 1
        Srv_Trantype_Checkout = 2
    End Enum

    Private Prop_Transaction_Type As Srv_Job_Eng_Type
    Friend CmbJobCard As New ComboBox With {.Name = "CmbJobCard"}
    Friend CmbEngStatus As New ComboBox With {.Name = "CmbEngStatus"}
#End Region

#Region "Properties set by the caller"
    ''' <summary>
    ''' The setter only stores the value. The labels and queries are chosen when Init_Dialog runs,
    ''' while Save_Checkin reads the value again at save time.
    ''' </summary>
    Public Property Transaction_Type As Srv_Job_Eng_Type
        Get
            Return Prop_Transaction_Type
        End Get
        Set(ByVal value As Srv_Job_Eng_Type)
            Prop_Transaction_Type = value
        End Set
    End Property
#End Region

    Protected Overrides Sub Init_Dialog()
        Add_Input("Job Card", CmbJobCard, 260)
        If Prop_Transaction_Type = Srv_Job_Eng_Type.Srv_Trantype_Checkout Then
            Me.Text = "Engineer Check Out"
            ' Check-out lists only cards with a check-in time and no check-out time. The combo's
            ' value is JobCard_No, and its text is the number plus the item.
            Fill_Combo(CmbJobCard, "Select JobCard_No, convert(varchar(20), JobCard_No) + ' ' + isnull(JobCard_Item, '') Job from Srv_Tran_Job_Card_Head where JobCard_Checkin_Time is not null and JobCard_Checkout_Time is null order by JobCard_No")
            Add_Input("Status", CmbEngStatus, 200)
            ' Statuses are rows of Srv_Mast_Engineer whose Eng_Type equals the service-status
            ' transaction code, while check-in filters the same table by the engineer-master code.
            Fill_Combo(CmbEngStatus, "Select Eng_Code, Eng_Name from Srv_Mast_Engineer where Eng_Type = @P0 and Eng_Status = 1 order by Eng_Name", CInt(ClsTransaction.Transaction.Nt_SrvStatus))
        Else
            Me.Text = "Engineer Check In"
            ' A card with a check-in time drops out of this list, so it can't be checked in twice
            ' from here.
            Fill_Combo(CmbJobCard, "Select JobCard_No, convert(varchar(20), JobCard_No) + ' ' + isnull(JobCard_Item, '') Job from Srv_Tran_Job_Card_Head where JobCard_Checkin_Time is null order by JobCard_No")
            Add_Input("Engineer", CmbEngStatus, 200)
            Fill_Combo(CmbEngStatus, "Select Eng_Code, Eng_Name from Srv_Mast_Engineer where Eng_Type = @P0 and Eng_Status = 1 order by Eng_Name", CInt(ClsTransaction.Transaction.Nt_Engineer_Master))
        End If
    End Sub

    Public Overrides Function Do_Action() As Boolean
        ' If either combo has no selection, the save stops with a message naming the missing
        ' choice, and the method returns False.
        If CmbJobCard.SelectedValue Is Nothing Or CmbEngStatus.SelectedValue Is Nothing Then
            Bp_Confirm("Select the job card and the " & If(Prop_Transaction_Type = Srv_Job_Eng_Type.Srv_Trantype_Checkout, "status", "engineer"), Me.Text, MessageBoxIcon.Error)
            Return False
        End If
        Return Save_Checkin(CLng(CmbJobCard.SelectedValue), CLng(CmbEngStatus.SelectedValue))
    End Function

    ''' <summary>Check-in: the engineer and time; check-out: the status and time, on the job card.</summary>
    Public Function Save_Checkin(ByVal JobCard_No As Long, ByVal Code As Long) As Boolean
        Try
            If Prop_Transaction_Type = Srv_Job_Eng_Type.Srv_Trantype_Checkout Then
                ' @P0 is the card number and @P1 the chosen code. Check-out writes the code into
                ' JobCard_Status and leaves the engineer code as it was.
                Con.Execute_Params("Update Srv_Tran_Job_Card_Head set JobCard_Status = @P1, JobCard_Checkout_Time = getdate() where JobCard_No = @P0", JobCard_No, Code)
            Else
                Con.Execute_Params("Update Srv_Tran_Job_Card_Head set JobCard_Eng_Code = @P1, JobCard_Checkin_Time = getdate() where JobCard_No = @P0", JobCard_No, Code)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Save_Checkin", ex, "", MsgBoxStyle.Critical)
            ' A failed update shows the error and returns False. Only one statement runs, so there
            ' is nothing else to undo.
            Return False
        End Try
        Return True
    End Function

End Class
