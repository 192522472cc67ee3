''' <summary>
''' The About box: product, licence holder and the activation details a customer quotes to the
''' vendor (order number, activation number, status, dates), read through Cls_License.
''' </summary>
Public Class FrmAbout
    Inherits Form

    ''' <summary>
    ''' Optional: when set, Load hands it to Cls_License before any licence value is read; when left
    ''' Nothing, the licence object is used as constructed.
    ''' </summary>
    Dim Prop_About_Connection As ClsConnection
    Dim Prop_Database_Name As String = ""
    Dim Lbl_Head As New Label
    Dim Txt_Details As New TextBox
    Dim Btn_Ok As New Button

#Region "Properties"
    Public Property About_Connection() As ClsConnection
        Get
            Return Prop_About_Connection
        End Get
        Set(ByVal value As ClsConnection)
            Prop_About_Connection = value
        End Set
    End Property

    Public Property Database_Name() As String
        Get
            Return Prop_Database_Name
        End Get
        Set(ByVal value As String)
            Prop_Database_Name = value
        End Set
    End Property
#End Region

    Public Sub New()
        Me.Text = "About"
        Me.Name = "FrmAbout"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        ' ClientSize must be set before the controls below, because their positions are computed
        ' from it.
        Me.ClientSize = New Size(460, 360)
        Me.BackColor = MyColor.UserColourBackColor
        With Lbl_Head
            .Parent = Me
            .Dock = DockStyle.Top
            .Height = 40
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Verdana", 12, FontStyle.Bold)
        End With
        With Btn_Ok
            .Parent = Me
            .Text = "&Ok"
            .DialogResult = DialogResult.OK
            .Width = 100
            ' Height is not set, so the button keeps its default height and sits 10 px in from the
            ' bottom-right corner.
            .Top = Me.ClientSize.Height - .Height - 10
            .Left = Me.ClientSize.Width - .Width - 10
        End With
        With Txt_Details
            .Parent = Me
            .Multiline = True
            .ReadOnly = True
            .ScrollBars = ScrollBars.Vertical
            .Font = New Font("Verdana", 9, FontStyle.Regular)
            ' The button is laid out first because this box depends on Btn_Ok.Top: it starts at
            ' y=50, below the 40 px heading, and its height of Btn_Ok.Top - 60 ends it 10 px above
            ' the button.
            .SetBounds(10, 50, Me.ClientSize.Width - 20, Btn_Ok.Top - 60)
        End With
        Me.AcceptButton = Btn_Ok
        ' Ok serves as both accept and cancel button, so Enter and Esc both close the box with
        ' DialogResult.OK.
        Me.CancelButton = Btn_Ok
        ' The text is built on Load rather than here, so values set through the properties after
        ' construction but before showing are used.
        AddHandler Me.Load, AddressOf FrmAbout_Load
    End Sub

    Private Sub FrmAbout_Load(ByVal sender As Object, ByVal e As EventArgs)
        Dim Lic As New Cls_License
        Try
            Lbl_Head.Text = Application.ProductName & " " & Application.ProductVersion
            If Prop_About_Connection IsNot Nothing Then Lic.License_Connection = Prop_About_Connection
            Txt_Details.Text = "Database : " & Prop_Database_Name & vbCrLf &
                "Licensed to : " & Lic.License_Comp_Name & vbCrLf &
                "Customer Id : " & Lic.License_Customer_Id & vbCrLf &
                "Edition : " & Lic.License_Edition_Type & vbCrLf &
                "Activation status : " & CType(Lic.License_Activation_Status, Relax_Activation_Status).ToString & vbCrLf &
                "Order number : " & Lic.License_Activation_OrderNo & vbCrLf &
                "Activation number : " & Lic.License_Activation_Number & vbCrLf &
                "Installed on : " & Lic.License_Comp_Installed_Date & vbCrLf &
                "Expiry date : " & Lic.License_Comp_Expiry_Date & vbCrLf &
                "AMC expiry date : " & Lic.License_Comp_AMC_Expiry_Date
        Catch ex As Exception
            ' Any failure while reading the licence replaces all the details with the error text;
            ' the heading set earlier stays.
            Txt_Details.Text = ex.Message
        End Try
    End Sub

End Class
