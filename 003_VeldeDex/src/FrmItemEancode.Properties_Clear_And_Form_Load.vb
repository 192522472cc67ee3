' Holds the values this item dialog exchanges with its caller, handles the Escape key and
' clearing, and sets up the form on load. Most properties simply read and write private fields,
' but Cost_Price and Tot_Weight go straight to text boxes, so their values are whatever the boxes
' hold. Escape first dismisses an open lookup list and only closes the form when no list is
' showing. Clear_All empties the entry boxes and, in several item modes, also closes the form
' through Exitscreen.
Imports CButtonLib.CButton
Imports System.Data.SqlClient

Partial Public Class FrmItemEancode
    Inherits System.Windows.Forms.Form

    Property Item_Vs As Item_Vs_SubMast
        Get
            Return Prop_Item_Vs
        End Get
        Set(ByVal value As Item_Vs_SubMast)
            Prop_Item_Vs = value
        End Set
    End Property

    Property Product_Code As Long
        Get
            Return Prop_Product_Code
        End Get
        Set(ByVal value As Long)
            Prop_Product_Code = value
        End Set
    End Property

    Property Batch_Code As Long
        Get
            Return Prop_Batch_Code
        End Get
        Set(ByVal value As Long)
            Prop_Batch_Code = value
        End Set
    End Property

    Public Property Cost_Price() As Double
        Get
            ' Val reads the leading number in the text and gives 0 for an empty or non-numeric
            ' box, so a blank cost field returns 0 rather than raising an error.
            Return Val(Txt_Cost.Text)
        End Get
        Set(ByVal value As Double)
            Txt_Cost.Text = value
        End Set
    End Property

    Public Property Net_Price() As Double
        Get
            Return Prop_Net_Price
        End Get
        Set(ByVal value As Double)
            Prop_Net_Price = value
        End Set
    End Property

    Public Property Selling_Price() As Double
        Get
            Return Val(Prop_Selling)
        End Get
        Set(ByVal value As Double)
            Prop_Selling = value
        End Set
    End Property

    Property Mrp_Price() As Double
        Get
            Return Val(Prop_Mrp)
        End Get
        Set(ByVal value As Double)
            Prop_Mrp = value
        End Set
    End Property

    Public Property Tot_Weight() As Double
        Get
            Return Val(Txt_Eancode.Text)
        End Get
        Set(ByVal value As Double)
            ' The setter writes the same value into two boxes, but the getter reads only
            ' Txt_Eancode, so anything typed into Txt_Style never comes back through this
            ' property.
            Txt_Eancode.Text = value
            Txt_Style.Text = value
        End Set
    End Property

    Public Property Varaint_Dv() As DataView
        Get
            Return Prop_Varaint_Dv
        End Get
        Set(ByVal value As DataView)
            Prop_Varaint_Dv = value
        End Set
    End Property

    Public Property Shiping_Code() As String
        Get
            Return Prop_Shiping_Code
        End Get
        Set(ByVal value As String)
            Prop_Shiping_Code = value
        End Set
    End Property

    Public Property Aud_Name() As String
        Get
            Return Prop_Audt_NAme
        End Get
        Set(ByVal value As String)
            Prop_Audt_NAme = value
        End Set
    End Property

    Public Property Aud_Type() As String
        Get
            Return Prop_Audit_Type
        End Get
        Set(ByVal value As String)
            Prop_Audit_Type = value
        End Set
    End Property

    Public Property Dist_Code() As Long
        Get
            Return Prop_Dist_code
        End Get
        Set(ByVal value As Long)
            Prop_Dist_code = value
        End Set
    End Property

    Property Transaction_Type As ClsTransaction.Transaction
        Get
            Return Prop_Transaction
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            Prop_Transaction = value
        End Set
    End Property

#Region "EsCape Key"

    Private Sub Exitscreen()
        ' While the lookup list is showing, exiting does nothing, so the list has to be dismissed
        ' before the form can close.
        If Lov_Bp.Visible = True Then
            Exit Sub
        Else
            ' The status message is cleared before the form is closed and disposed.
            Show_Message_Status("", "Red", "Segoe UI", 8.0F, FontStyle.Regular)
            Me.Close()
            Me.Dispose()
            Exit Sub
        End If
    End Sub

#End Region

#Region "Clear All"

    Private Sub Clear_All()
        ' In the IvsM_ChqDate_Exclude mode the item code and name stay filled in; in every other
        ' mode they are cleared along with the other boxes.
        If Prop_Item_Vs = Item_Vs_SubMast.IvsM_ChqDate_Exclude Then
        Else
            TxtItemCode.Text = ""
            TxtItemName.Text = ""
        End If
        Txt_Cost.Text = ""
        Txt_Eancode.Text = ""
        Txt_MRP.Text = ""
        Txt_Selling.Text = ""
        TxtSellingType.Text = ""
        Txt_ChqAmt_Limit.Text = ""
        ' In these seven modes, clearing also ends the dialog through Exitscreen, which still does
        ' nothing while the lookup list is visible.
        If Prop_Item_Vs = Item_Vs_SubMast.IvsM_EanCode_Pricing Or Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Or Prop_Item_Vs = Item_Vs_SubMast.IvsM_Variant_History Or Prop_Item_Vs = Item_Vs_SubMast.IvsM_serial_History Or Prop_Item_Vs = Item_Vs_SubMast.IvSM_Serial_Item_History Or Prop_Item_Vs = Item_Vs_SubMast.IvSM_Metal_Weight Or Prop_Item_Vs = Item_Vs_SubMast.IvsM_Uom_Pricing Then
            Exitscreen()
        End If

    End Sub

#End Region

    Private Sub FrmItemCategory_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            '*** ESCAPE KEY...
            If e.KeyCode = Keys.Escape Then
                If Lov_Bp.Visible = True Then
                    ' The key press is suppressed so the Escape is not also handled by the focused
                    ' control; here it cancels the open lookup rather than closing the form.
                    e.SuppressKeyPress = True
                    Item_Lov_Canceled(True)
                    e.Handled = True
                Else
                    e.SuppressKeyPress = True
                    e.Handled = True
                    Exitscreen()
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ' Any exception is reported through ShowErrorMsg with this form's name and shown as a
            ' critical message instead of being thrown to the caller.
            ShowErrorMsg(Me.Name, "FrmLoyaltyMast_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub FrmItemCategory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Themes are applied to the form first, and DesignForm runs after them.
        Call SetThemes(Me, True, False)
        DesignForm()
    End Sub

End Class
