''' <summary>
''' Loyalty redeem. From the menu (7003, Nt_LoylatyRedeem) a customer's points are redeemed for a
''' gift of the programme's gift slabs (Mast_LoyaltyPrg_Gift): the redeem row is written through
''' Cls_Tran_Loyalty_Redeem and the points taken off Tran_LoyaltyPrg_Head through Cls_Mast_Loyalty.
''' From the touch POS (Nt_LoylatyRedeem_Bill_Discount) the points of the bill's customer are
''' redeemed as a discount, after an OTP sent to the customer when the POS asks for one: the dialog
''' hands back the points, their value and the programme, and the bill saves them.
''' </summary>
Public Class FrmLoyaltyGift

#Region "Declarations"
    ''' <summary>
    ''' Which of the two flows the dialog runs: Nt_LoylatyRedeem_Bill_Discount shows a points box
    ''' and hands the redeem back to the caller, and any other type shows the gift list and writes
    ''' the redeem itself in Redeem_Gift.
    ''' </summary>
    Private Prop_Transaction_Type As ClsTransaction.Transaction
    Private Prop_Redeem_Customer_Code As Long
    Private Prop_Redeem_Loyalty_Redeem_Points As Double
    Private Prop_Redeem_Loyalty_Redeem_Value As Double
    Private Prop_Redeem_LoyaltyPrg_Code As Long
    Private Prop_Redeem_Is_OTP As Boolean
    Private Prop_Redeem_Is_OTP_Whatsapp As Boolean
    ''' <summary>
    ''' Starts empty, so the balance counts back no earlier redeem unless the caller sets exactly
    ''' "EDIT".
    ''' </summary>
    Private Prop_Redeem_Is_EditMode As String = ""
    Private Prop_Redeem_Is_POS As Boolean
    ''' <summary>The customer's programme and balance points (Tran_LoyaltyPrg_Head).</summary>
    Private Balance_Points As Double

    ''' <summary>
    ''' Built in code rather than the designer and placed by Add_Input in Init_Dialog, except
    ''' TxtOtp, which Do_Action adds only once an OTP has been sent.
    ''' </summary>
    Friend CmbCustomer As New ComboBox With {.Name = "CmbCustomer"}
    Friend LblBalance As New Label With {.Name = "LblBalance", .AutoSize = False}
    Friend CmbGift As New ComboBox With {.Name = "CmbGift"}
    Friend TxtPoints As New ZendeNo.Bp_TextBox With {.Name = "TxtPoints"}
    Friend TxtOtp As New ZendeNo.Bp_TextBox With {.Name = "TxtOtp"}
    ''' <summary>The OTP sent to the customer for this redeem (Redeem_Is_OTP), "" before it is sent.</summary>
    Private Sent_Otp As String = ""
#End Region

#Region "Properties set by the caller"
    Public Property Transaction_Type As ClsTransaction.Transaction
        Get
            Return Prop_Transaction_Type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            Prop_Transaction_Type = value
        End Set
    End Property
    Public Property Redeem_Customer_Code As Long
        Get
            Return Prop_Redeem_Customer_Code
        End Get
        Set(ByVal value As Long)
            Prop_Redeem_Customer_Code = value
        End Set
    End Property
    ''' <summary>The points to redeem: set by the POS (a bill already redeemed), read back after OK.</summary>
    Public Property Redeem_Loyalty_Redeem_Points As Double
        Get
            Return Prop_Redeem_Loyalty_Redeem_Points
        End Get
        Set(ByVal value As Double)
            Prop_Redeem_Loyalty_Redeem_Points = value
        End Set
    End Property
    Public ReadOnly Property Redeem_Loyalty_Redeem_Value As Double
        Get
            Return Prop_Redeem_Loyalty_Redeem_Value
        End Get
    End Property
    Public ReadOnly Property Redeem_LoyaltyPrg_Code As Long
        Get
            Return Prop_Redeem_LoyaltyPrg_Code
        End Get
    End Property
    Public Property Redeem_Is_OTP As Boolean
        Get
            Return Prop_Redeem_Is_OTP
        End Get
        Set(ByVal value As Boolean)
            Prop_Redeem_Is_OTP = value
        End Set
    End Property
    Public Property Redeem_Is_OTP_Whatsapp As Boolean
        Get
            Return Prop_Redeem_Is_OTP_Whatsapp
        End Get
        Set(ByVal value As Boolean)
            Prop_Redeem_Is_OTP_Whatsapp = value
        End Set
    End Property
    ''' <summary>"EDIT" when the bill is an edited one: its redeemed points count back into the balance.</summary>
    Public Property Redeem_Is_EditMode As String
        Get
            Return Prop_Redeem_Is_EditMode
        End Get
        Set(ByVal value As String)
            Prop_Redeem_Is_EditMode = value
        End Set
    End Property
    Public Property Redeem_Is_POS As Boolean
        Get
            Return Prop_Redeem_Is_POS
        End Get
        Set(ByVal value As Boolean)
            Prop_Redeem_Is_POS = value
        End Set
    End Property
#End Region

    Protected Overrides Sub Init_Dialog()
        Me.Text = "Loyalty Redeem"
        Add_Input("Customer", CmbCustomer, 300)
        Fill_Combo(CmbCustomer, "Select c.Cust_Code, c.Cust_Name + ' ' + isnull(c.Cust_Mobile, '') Cust_Name from Mast_Customer c" &
                   " where exists (Select 1 from Tran_LoyaltyPrg_Head h where h.LoyPrg_Cust_Code = c.Cust_Code) order by 2")
        Add_Input("Balance Points", LblBalance, 150)
        If Prop_Transaction_Type = ClsTransaction.Transaction.Nt_LoylatyRedeem_Bill_Discount Then
            Add_Input("Redeem Points", TxtPoints, 100)
            ' Set before Customer_Changed is attached at the end of Init_Dialog, so it raises no
            ' extra Show_Balance. If the customer has no Tran_LoyaltyPrg_Head row it is not in the
            ' list and SelectedValue stays empty, which Show_Balance covers by falling back to
            ' Redeem_Customer_Code.
            CmbCustomer.SelectedValue = Prop_Redeem_Customer_Code
            CmbCustomer.Enabled = False
            ' A bill that already redeemed points shows them for editing; zero leaves the box
            ' blank.
            TxtPoints.Text = If(Prop_Redeem_Loyalty_Redeem_Points <> 0, CStr(Prop_Redeem_Loyalty_Redeem_Points), "")
        Else
            Add_Input("Gift", CmbGift, 300)
        End If
        Show_Balance()
        AddHandler CmbCustomer.SelectedIndexChanged, AddressOf Customer_Changed
    End Sub

    Private Sub Customer_Changed(ByVal sender As Object, ByVal e As EventArgs)
        Show_Balance()
    End Sub

    ''' <summary>Reads the customer's programme and balance and lists the gifts the balance reaches.</summary>
    Public Sub Show_Balance()
        Try
            Dim Cust As Long = CLng(Val(CmbCustomer.SelectedValue & ""))
            ' An empty combo gives 0, so the caller's customer is kept. Writing the pick back
            ' makes Redeem_Gift and the OTP message use the customer chosen in the list.
            If Cust = 0 Then Cust = Prop_Redeem_Customer_Code
            Prop_Redeem_Customer_Code = Cust
            ' The highest programme code the customer holds. With no rows, max is null, the text
            ' is "" and the code becomes 0.
            Prop_Redeem_LoyaltyPrg_Code = CLng(Val(Con.GetValue_Params("Select max(LoyPrg_Code) from Tran_LoyaltyPrg_Head where LoyPrg_Cust_Code = @P0", Cust) & ""))
            ' Adds store points and outlet points over the rows of that one programme only.
            Balance_Points = Val(Con.GetValue_Params("Select sum(isnull(LoyPrg_Points, 0) + isnull(LoyPrg_Outlet_Points, 0)) from Tran_LoyaltyPrg_Head where LoyPrg_Cust_Code = @P0 and LoyPrg_Code = @P1", Cust, Prop_Redeem_LoyaltyPrg_Code) & "")
            ' On an edited bill the points it redeemed before are counted back in: a balance of 80
            ' with 20 already redeemed shows 100, so those 20 can be taken again.
            If Prop_Redeem_Is_EditMode = "EDIT" Then Balance_Points += Prop_Redeem_Loyalty_Redeem_Points
            LblBalance.Text = Format(Balance_Points, "0.00")
            If Prop_Transaction_Type <> ClsTransaction.Transaction.Nt_LoylatyRedeem_Bill_Discount Then
                ' Each item's value is the slab's start value, which Do_Action uses as the points
                ' to take. Only slabs the balance reaches are listed: with a balance of 250 and
                ' slabs at 100, 200 and 300, the first two appear.
                Fill_Combo(CmbGift, "Select LoyPrg_Start_Value, LoyPrg_Gift + ' (' + convert(varchar(20), LoyPrg_Start_Value) + ')' Gift from Mast_LoyaltyPrg_Gift" &
                           " where LoyPrg_Code = @P0 and LoyPrg_Start_Value <= @P1 order by LoyPrg_Start_Value", Prop_Redeem_LoyaltyPrg_Code, Balance_Points)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Balance", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Overrides Function Do_Action() As Boolean
        If Prop_Transaction_Type = ClsTransaction.Transaction.Nt_LoylatyRedeem_Bill_Discount Then
            Dim Points As Double = Val(TxtPoints.Text)
            ' Blank text gives 0, which passes and skips the OTP. A balance of 120.50 rejects 150.
            If Points < 0 Or Points > Balance_Points Then
                Bp_Confirm("Redeem points must be within the balance " & Format(Balance_Points, "0.00"), Me.Text, MessageBoxIcon.Error)
                Return False
            End If
            ' Zero points needs no OTP.
            If (Prop_Redeem_Is_OTP Or Prop_Redeem_Is_OTP_Whatsapp) And Points > 0 Then
                ' The first OK only sends the code, adds the OTP box and returns False. Sent_Otp
                ' keeps the code across OKs, so the next OK checks what was typed without sending
                ' again.
                If Sent_Otp = "" Then
                    ' The service (008) sends template 2011 (4011 on WhatsApp) with TxnNo-OTP-Points.
                    Sent_Otp = CStr(New Random().Next(1000, 10000))
                    Dim Msg As String = ModTransaction.Insert_SMS_Notify(If(Prop_Redeem_Is_OTP_Whatsapp, "4011", "2011"), Prop_Redeem_Customer_Code,
                                                                         "0-" & Sent_Otp & "-" & Points, Till_Name & "", Login_Id & "")
                    ' When the message cannot be queued, Sent_Otp is cleared so the next OK tries
                    ' to send again.
                    If Msg <> "" Then Bp_Confirm(Msg, Me.Text, MessageBoxIcon.Error) : Sent_Otp = "" : Return False
                    Add_Input("OTP", TxtOtp, 100).Focus()
                    Return False
                End If
                If Trim(TxtOtp.Text) <> Sent_Otp Then
                    Bp_Confirm("OTP does not match", Me.Text, MessageBoxIcon.Error)
                    Return False
                End If
            End If
            Prop_Redeem_Loyalty_Redeem_Points = Points
            ' The discount value equals the points, one for one: 40 points hand back a value of
            ' 40.
            Prop_Redeem_Loyalty_Redeem_Value = Points
            Return True
        End If
        ' Empty when the balance reaches no slab, since Show_Balance then lists nothing.
        If CmbGift.SelectedValue Is Nothing Then
            Bp_Confirm("No gift is reached by this balance", Me.Text, MessageBoxIcon.Error)
            Return False
        End If
        Dim Gift As String = CType(CmbGift.SelectedItem, DataRowView)("Gift").ToString
        ' The gift's start value becomes the points taken. A redeem number of 0 marks a failure.
        Return Redeem_Gift(Prop_Redeem_Customer_Code, Val(CmbGift.SelectedValue & ""), Gift) <> 0
    End Function

    ''' <summary>
    ''' Redeems Points of the customer for a gift: a Tran_LoyaltyPrg_Redeem row (number from
    ''' Ref_Number 'LoyaltyRedeem') and the points taken off the balance; returns the redeem number.
    ''' </summary>
    Public Function Redeem_Gift(ByVal Cust_Code As Long, ByVal Points As Double, ByVal Gift As String) As Long
        Dim Red_No As Long
        Try
            ' The Ref_Number read and seed, both writer classes and Set_RefNum all run between
            ' BeginTransaction and CommitTransaction on the one Con. Any Msg turned into an
            ' exception rolls all of them back.
            Con.Open()
            Con.BeginTransaction()
            Red_No = Get_RefNum("LoyaltyRedeem", True)
            ' No counter row for 'LoyaltyRedeem' yet: it is seeded from the highest LoyRed_No
            ' already written, then read again for the next number.
            If Red_No = 0 Then
                Con.Execute_Params("Insert into Ref_Number (Ref_Type, Ref_Number) Select @P0, isnull(max(LoyRed_No), 0) from Tran_LoyaltyPrg_Redeem", "LoyaltyRedeem")
                Red_No = Get_RefNum("LoyaltyRedeem", True)
            End If
            Dim Redeem As New Cls_Tran_Loyalty_Redeem
            With Redeem
                .LoyPrg_Redeem_Head_No = Red_No
                .LoyPrg_Redeem_Head_RefNo = Red_No
                .LoyPrg_Redeem_Head_Date = GetSqlDate()
                .LoyPrg_Redeem_Head_Amount = Points
                .LoyPrg_Redeem_Head_LoyPrg_Code = Prop_Redeem_LoyaltyPrg_Code
                .LoyPrg_Redeem_Head_Cust_Code = Cust_Code
                ' The balance before and after: a balance of 250 and a gift at 200 give a total of
                ' 250 and a balance of 50.
                .LoyPrg_Redeem_Head_TotAmount = Balance_Points
                .LoyPrg_Redeem_Head_BalAmount = Balance_Points - Points
                .LoyPrg_Redeem_Head_Gift = Gift
                .LoyPrg_Redeem_Head_User_ID = Login_Id & ""
                .LoyPrg_Redeem_Head_Ctr_Code = Till_Name & ""
                Dim Msg As String = .Insert_LoyaltyPrg_Redeem(Con)
                If Msg <> "" Then Throw New Exception(Msg)
            End With
            Dim Loyalty As New Cls_Mast_Loyalty
            With Loyalty
                .LoyPrg_Tran_Head_Code = Prop_Redeem_LoyaltyPrg_Code
                .LoyPrg_Tran_Head_Cust_Code = Cust_Code
                .LoyPrg_Tran_Head_Amount = 0
                ' The gift's points are passed negated (200 becomes -200) with an amount of 0,
                ' along with the redeem number and gift.
                .LoyPrg_Tran_Head_Points = -Points
                .LoyPrg_Tran_Head_Redeem_Date = GetSqlDate()
                .LoyPrg_Tran_Head_Redeem_No = Red_No
                .LoyPrg_Tran_Head_Redeem_Gift = Gift
                Dim Msg As String = .Update_LoylatyPrg_Tran_Head(Con)
                If Msg <> "" Then Throw New Exception(Msg)
            End With
            ' The counter is stored only after both writes have returned no message.
            Set_RefNum("LoyaltyRedeem", Red_No)
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "Redeem_Gift", ex, "", MsgBoxStyle.Critical)
            ' Returns before the refresh below, so the shown balance and gift list stay as they
            ' were.
            Return 0
        Finally
            Con.Close()
        End Try
        ' After the commit, the label and gift list are refreshed from the lowered balance.
        Show_Balance()
        Return Red_No
    End Function

End Class
