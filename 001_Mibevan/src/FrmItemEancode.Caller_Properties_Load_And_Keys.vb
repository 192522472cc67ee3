' Gives the item EAN-code form its caller-facing properties and its clear, close, Escape-key and
' load behaviour. Most properties only pass values to and from private Prop_ fields, but
' Cost_Price and Tot_Weight read and write text boxes directly. Item_Vs sets the screen mode, and
' Clear_All uses that mode to decide which fields survive and whether the form closes. Escape and
' Clear_All both end in Exitscreen, which does nothing while the Lov_Bp lookup list is showing.
Imports System.Data.SqlClient


Partial Public Class FrmItemEancode
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by the caller before use, because Clear_All reads the backing field to choose which
    ''' boxes to keep and whether to close the screen.
    ''' </summary>
    Public Property Item_Vs As Item_Vs_SubMast
        Get
            Return Prop_Item_Vs
        End Get
        Set(ByVal vdata As Item_Vs_SubMast)
            Prop_Item_Vs = vdata
        End Set
    End Property
    Public Property Product_Code As Long
        Get
            Return Prop_Product_Code
        End Get
        Set(ByVal vdata As Long)
            Prop_Product_Code = vdata
        End Set
    End Property
    Public Property Batch_Code As Long
        Get
            Return Prop_Batch_Code
        End Get
        Set(ByVal vdata As Long)
            Prop_Batch_Code = vdata
        End Set
    End Property
    Public Property Cost_Price As Double
        Get
            ' Val turns blank text into 0 and stops at the first non-numeric character, so
            ' "12.5kg" reads as 12.5.
            Return Val(Txt_Cost.Text)
        End Get
        Set(ByVal vdata As Double)
            Txt_Cost.Text = vdata
        End Set
    End Property
    Public Property Net_Price As Double
        Get
            Return Prop_Net_Price
        End Get
        Set(ByVal vdata As Double)
            Prop_Net_Price = vdata
        End Set
    End Property
    Public Property Selling_Price As Double
        Get
            ' The stored value goes through Val on every read, so the getter yields its leading
            ' numeric part or 0.
            Return Val(Prop_Selling)
        End Get
        Set(ByVal vdata As Double)
            Prop_Selling = vdata
        End Set
    End Property
    Public Property Mrp_Price As Double
        Get
            Return Val(Prop_Mrp)
        End Get
        Set(ByVal vdata As Double)
            Prop_Mrp = vdata
        End Set
    End Property
    Public Property Tot_Weight As Double
        Get
            ' The value is read back only from Txt_Eancode, so an edit made in Txt_Style alone
            ' does not change what this getter returns.
            Return Val(Txt_Eancode.Text)
        End Get
        Set(ByVal vdata As Double)
            ' One assignment fills both boxes with the same number.
            Txt_Eancode.Text = vdata
            Txt_Style.Text = vdata
        End Set
    End Property
    Public Property Varaint_Dv As DataView
        Get
            Return Prop_Varaint_Dv
        End Get
        Set(ByVal vdata As DataView)
            Prop_Varaint_Dv = vdata
        End Set
    End Property
    Public Property Shiping_Code As String
        Get
            Return Prop_Shiping_Code
        End Get
        Set(ByVal vdata As String)
            Prop_Shiping_Code = vdata
        End Set
    End Property
    Public Property Aud_Name As String
        Get
            Return Prop_Audt_NAme
        End Get
        Set(value As String)
            Prop_Audt_NAme = value
        End Set
    End Property

    Public Property Aud_Type As String
        Get
            Return Prop_Audit_Type
        End Get
        Set(value As String)
            Prop_Audit_Type = value
        End Set
    End Property

    Public Property Dist_Code As Long
        Get
            Return Prop_Dist_code
        End Get
        Set(ByVal vData As Long)
            Prop_Dist_code = vData
        End Set
    End Property
    Public Property Transaction_Type As ClsTransaction.Transaction
        Get
            Return Prop_Transaction
        End Get
        Set(ByVal vData As ClsTransaction.Transaction)
            Prop_Transaction = vData
        End Set
    End Property

    Private Sub Exitscreen()
        ' While the lookup list is open, closing is refused so that Escape or Clear_All cannot
        ' tear the form down under it.
        If Lov_Bp.Visible Then Exit Sub
        ' The shared status line is emptied first, so no message is left behind after the form is
        ' gone.
        Show_Message_Status("", "Red", "Segoe UI", 8, FontStyle.Regular)
        Call Me.Close()
        Call Me.Dispose()

    End Sub
    Private Sub Clear_All()
        ' The ChqDate_Exclude mode has an empty case so that the item code and name are kept while
        ' everything else is cleared.
        Select Case Prop_Item_Vs
            Case Item_Vs_SubMast.IvsM_ChqDate_Exclude
            Case Else
                TxtItemCode.Text = ""
                TxtItemName.Text = ""
        End Select
        Txt_Cost.Text = ""
        Txt_Eancode.Text = ""
        Txt_MRP.Text = ""
        Txt_Selling.Text = ""
        TxtSellingType.Text = ""
        Txt_ChqAmt_Limit.Text = ""
        ' In these modes the screen serves a single item, so clearing it also closes the form.
        If Prop_Item_Vs = Item_Vs_SubMast.IvsM_EanCode_Pricing Or _
            Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Or _
            Prop_Item_Vs = Item_Vs_SubMast.IvsM_Variant_History Or _
            Prop_Item_Vs = Item_Vs_SubMast.IvsM_serial_History Or _
            Prop_Item_Vs = Item_Vs_SubMast.IvSM_Serial_Item_History Or _
            Prop_Item_Vs = Item_Vs_SubMast.IvSM_Metal_Weight Or _
           Prop_Item_Vs = Item_Vs_SubMast.IvsM_Uom_Pricing Then
            Exitscreen()
        End If
    End Sub

    Private Sub FrmItemCategory_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try

            If e.KeyCode = Windows.Forms.Keys.Escape Then
                ' An open lookup takes Escape first: it is cancelled and the form stays open, so a
                ' second Escape is needed to close.
                If Lov_Bp.Visible = True Then
                    ' SuppressKeyPress stops Escape from also raising KeyPress on the focused
                    ' control.
                    e.SuppressKeyPress = True
                    Item_Lov_Canceled(True)
                    e.Handled = True
                    Exit Sub
                Else
                    e.SuppressKeyPress = True

                    e.Handled = True
                    Call Exitscreen()
                    Exit Sub
                End If

            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmLoyaltyMast_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub FrmItemCategory_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The theme is applied before DesignForm, so the layout is built on the themed form.
        Call SetThemes(Me, True, False)
        Call DesignForm()
    End Sub

End Class
