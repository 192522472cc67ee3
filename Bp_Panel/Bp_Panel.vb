' Each property setter stores its colour or direction and calls Invalidate, so the next paint
' rebuilds the brush in OnPaintBackground. An empty colour is swapped for BackColor only at paint
' time, so it still follows later BackColor changes.
Imports System.Drawing.Drawing2D
''' <summary>
''' The suite's panel: paints its background as a gradient from BackColour1 to BackColour2 in
''' the direction of GradientMode. An unset colour stands for BackColor.
''' </summary>
Public Class Bp_Panel
    Inherits Panel

#Region "Properties"
    Private Prop_BackColour1 As Color = Color.Empty
    Private Prop_BackColour2 As Color = Color.Empty
    Private Prop_GradientMode As LinearGradientMode = LinearGradientMode.Vertical

    Public Property BackColour1 As Color
        Get
            Return Prop_BackColour1
        End Get
        Set(ByVal value As Color)
            Prop_BackColour1 = value
            Me.Invalidate()
        End Set
    End Property
    Public Property BackColour2 As Color
        Get
            Return Prop_BackColour2
        End Get
        Set(ByVal value As Color)
            Prop_BackColour2 = value
            Me.Invalidate()
        End Set
    End Property
    Public Property GradientMode As LinearGradientMode
        Get
            Return Prop_GradientMode
        End Get
        Set(ByVal value As LinearGradientMode)
            Prop_GradientMode = value
            Me.Invalidate()
        End Set
    End Property
#End Region

#Region "Painting"
    Public Sub New()
        MyBase.New()
        ' ResizeRedraw repaints the whole client area on a resize, so the gradient is stretched to
        ' the new size rather than only the exposed strip being painted.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        ' For example, BackColour1 set to White with BackColour2 left empty gives a fade from
        ' White to the panel's BackColor.
        Dim Colour_1 As Color = If(Prop_BackColour1.IsEmpty, Me.BackColor, Prop_BackColour1)
        Dim Colour_2 As Color = If(Prop_BackColour2.IsEmpty, Me.BackColor, Prop_BackColour2)
        ' LinearGradientBrush throws for a rectangle with zero width or height, so a collapsed
        ' panel uses the base painting instead.
        If Me.ClientRectangle.Width <= 0 Or Me.ClientRectangle.Height <= 0 Then
            MyBase.OnPaintBackground(e)
            Exit Sub
        End If
        Using Brush As New LinearGradientBrush(Me.ClientRectangle, Colour_1, Colour_2, Prop_GradientMode)
            e.Graphics.FillRectangle(Brush, Me.ClientRectangle)
        End Using
    End Sub
#End Region

End Class
