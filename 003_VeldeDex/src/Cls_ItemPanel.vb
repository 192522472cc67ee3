''' <summary>
''' A clickable row panel that lays out transparent labels for quantity, item name, amount, status
''' and (optionally) stock across its client area, and switches between a normal and a highlighted
''' colour scheme when it is clicked. Obj_NewRow stores the row index in Tag and sizes every label
''' from the panel's current client size, so the panel should be sized and Show_Stock set before it
''' runs. Each click on the panel or any label goes through Obj_Click, which flips the selection
''' flag, repaints the base panel's gradient and raises Item_Selected with the panel name, the row
''' index read back from Tag and the new state. IsSumbitted changes the fore colour that a
''' deselected row returns to.
''' </summary>
Public Class Cls_ItemPanel
    Inherits Bp_Panel.Bp_Panel
    Private Prop_IsSelected As Boolean = False
    Private Prop_IsSumbitted As Boolean = False
    Private Prop_Forecolour As Color
    Private Prop_Show_Stock As Boolean
    Public Property IsSelected() As Boolean
        Get
            Return Prop_IsSelected
        End Get
        Set(ByVal Value As Boolean)
            ' The inverse is stored because Obj_Click flips it back, so the flag ends equal to
            ' Value. For example, setting True stores False, and the click turns it to True and
            ' applies the selected colours. Item_Selected is raised even when the value did not
            ' change.
            Prop_IsSelected = Not Value
            ' A mouse event with no button is passed only to satisfy the handler's signature;
            ' Obj_Click does not read it.
            Obj_Click(Me, New System.Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.None, 0, 0, 0, 0))
        End Set
    End Property

    Public Property IsSumbitted() As Boolean
        Get
            Return Prop_IsSumbitted
        End Get
        Set(Value As Boolean)
            Prop_IsSumbitted = Value
            ' The chosen colour is kept in Prop_Forecolour because Obj_Click restores it when the
            ' row is deselected. Without that, a submitted row would lose its dark red after a
            ' select and deselect.
            Prop_Forecolour = If(Value, Color.FromArgb(125, 0, 0), MyTheme.UserColourTextForeColor)
            MyBase.ForeColor = Prop_Forecolour
            lblStatus.ForeColor = Prop_Forecolour
        End Set
    End Property
    Private MyTheme As New ZendeNo.Cls_ColorTheme

    ReadOnly Property Get_Forecolour As Color
        Get
            Return Prop_Forecolour
        End Get
    End Property

    ''' <summary>
    ''' Only Obj_NewRow reads this flag. Changing it afterwards neither adds nor removes the stock
    ''' label.
    ''' </summary>
    Property Show_Stock() As Boolean
        Get
            Return Prop_Show_Stock
        End Get
        Set(Value As Boolean)
            Prop_Show_Stock = Value
        End Set
    End Property

    Public Sub New()
        MyTheme.UserColourTheme = Def_MyColour
        Prop_Forecolour = MyTheme.UserColourTextForeColor
        MyBase.GradientMode = Drawing2D.LinearGradientMode.ForwardDiagonal
        MyBase.BackColour1 = MyTheme.UserColourTextBackColor
        MyBase.BackColour2 = MyTheme.UserColourTextBackColor
        MyBase.ForeColor = MyTheme.UserColourTextForeColor
        AddHandler MyBase.Click, AddressOf Obj_Click
    End Sub

    Public Event Item_Selected(Name As String, RowIdex As Integer, Is_Selected As Boolean)

    Dim lblSpace As New Label
    Dim lblQty As New Label
    Dim lblItem As New Label
    Dim lblAmount As New Label
    Dim lblStatus As New Label
    Dim lblStock As New Label

    Sub Obj_NewRow(ByVal RowIndex As Integer)
        Try
            ' Obj_Click reads this Tag back with Val to report the row index.
            MyBase.Tag = RowIndex

            With lblSpace
                .Parent = Me
                .Name = "lblSpace"
                .BackColor = Color.Transparent
                .AutoSize = False
                .Top = 0
                .Left = 0
                ' The top-row widths are 1%, 14%, 50% and 35%, so together they fill the width at
                ' 60% of the height. For a 400x50 client area, this gives lblSpace 4 px, lblQty 56
                ' px at left 4, lblItem 200 px at left 60 and lblAmount 140 px at left 260, all 30
                ' px high.
                .Width = CInt(.Parent.ClientSize.Width * 0.01)
                .Height = CInt(.Parent.ClientSize.Height * 0.6)
                .Font = New Drawing.Font("Verdana", 12, FontStyle.Regular)
                .Text = ""

                .TextAlign = ContentAlignment.BottomLeft

                ' Every label forwards its clicks, so a click anywhere on the row toggles
                ' selection and does not stop at the label.
                AddHandler .Click, AddressOf Obj_Click

            End With
            With lblQty
                .Parent = Me
                .Name = "Qty"
                .BackColor = Color.Transparent
                .AutoSize = False
                .Top = lblSpace.Top
                .Left = lblSpace.Left + lblSpace.Width
                .Width = CInt(.Parent.ClientSize.Width * 0.14)
                .Height = CInt(.Parent.ClientSize.Height * 0.6)
                .Font = New Drawing.Font("Verdana", 12, FontStyle.Regular)
                .Text = ""
                .TextAlign = ContentAlignment.BottomLeft

                AddHandler .Click, AddressOf Obj_Click

            End With
            With lblItem
                .Parent = lblQty.Parent
                .BackColor = Color.Transparent
                .AutoSize = False
                .Name = "Name"
                .Top = lblQty.Top
                .Left = lblQty.Left + lblQty.Width
                .Width = CInt(.Parent.ClientSize.Width * 0.5)
                .Height = lblQty.Height
                .Font = lblQty.Font
                .Text = ""
                .TextAlign = ContentAlignment.BottomLeft
                AddHandler .Click, AddressOf Obj_Click
            End With
            With lblAmount
                .Parent = lblQty.Parent
                .Name = "Amount".ToUpper
                .BackColor = Color.Transparent
                .AutoSize = False
                .Top = lblItem.Top
                .Left = lblItem.Left + lblItem.Width
                .Width = CInt(.Parent.ClientSize.Width * 0.35)
                .Height = lblQty.Height
                .Font = lblQty.Font
                .Text = ""
                .TextAlign = ContentAlignment.BottomRight
                AddHandler .Click, AddressOf Obj_Click
            End With

            With lblStatus
                .Parent = lblQty.Parent
                .Name = "BatchNo".ToUpper
                .BackColor = Color.Transparent
                .AutoSize = False
                ' The status line takes the remaining 40% of the height under the item column. For
                ' 50 px, that is 20 px high at top 30 and 150 px wide, leaving 50 px on the right
                ' for lblStock.
                .Height = MyBase.ClientSize.Height - lblQty.Height
                .Top = MyBase.ClientSize.Height - .Height
                .Left = lblItem.Left
                .Width = lblItem.Width - 50
                .Font = New Drawing.Font("verdana", 7, FontStyle.Regular)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleLeft
                AddHandler .Click, AddressOf Obj_Click
            End With
            If Prop_Show_Stock Then
                    With lblStock
                        .Parent = lblQty.Parent
                    .Name = "Stock".ToUpper
                    .BackColor = Color.Transparent
                        .AutoSize = False
                        .Height = lblStatus.Height
                        .Top = lblStatus.Top
                        .Left = lblStatus.Left + lblStatus.Width
                        ' The stock label spans from the end of lblStatus to the right edge of the
                        ' item column, which is the 50 px left free above.
                        .Width = lblItem.Left + lblItem.Width - .Left
                        .Font = New Drawing.Font("verdana", 8, FontStyle.Regular)
                        .Text = ""
                        .TextAlign = ContentAlignment.MiddleRight
                        AddHandler .Click, AddressOf Obj_Click
                    End With
                End If

        Catch ex As Exception
            ' Layout errors are shown rather than rethrown, so any labels created before the
            ' failure stay on the panel.
            ShowErrorMsg(ex.Message, MyBase.Name & " - Obj_NewRow")
        End Try
    End Sub

    Private Sub Obj_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ' The current flag decides which scheme is applied. Deselecting restores the stored
            ' fore colour, so a submitted row keeps its dark red.
            If Prop_IsSelected = True Then
                MyBase.BackColour1 = MyTheme.UserColourTextBackColor
                MyBase.BackColour2 = MyTheme.UserColourTextBackColor
                MyBase.ForeColor = Prop_Forecolour
                Prop_IsSelected = False
            Else
                MyBase.BackColour1 = MyTheme.UserColourGridBackFixedColor
                MyBase.BackColour2 = MyTheme.UserColourGridBackSelectColor
                MyBase.ForeColor = MyTheme.UserColourGridForeSelectColor
                Prop_IsSelected = True
            End If
            RaiseEvent Item_Selected(MyBase.Name, Val(MyBase.Tag), Prop_IsSelected)

        Catch ex As Exception
            ShowErrorMsg(ex.Message, "Button-Obj_Click")
        End Try
    End Sub

End Class
