' Stand-in for the third-party CButtonLib control library: CButton, a Button that paints a gradient
' fill (ColorFillBlend) with rounded corners (Corners), used by the forms as a title label (LabelType).
' Only the members the forms set are here; the designer trackers (DesignerRectTracker) are kept as data.
Imports System.Drawing.Drawing2D

Namespace CButtonLib

#Region "Designer data types"
    ''' <summary>
    ''' Colours and their positions (0 to 1) of the gradient fill.
    ''' </summary>
    Public Class cBlendItems
        Private Prop_iColor As Color() = New Color() {Color.White, Color.White}
        Private Prop_iPoint As Single() = New Single() {0.0!, 1.0!}

        Public Property iColor() As Color()
            Get
                Return Prop_iColor
            End Get
            Set(ByVal value As Color())
                Prop_iColor = value
            End Set
        End Property

        Public Property iPoint() As Single()
            Get
                Return Prop_iPoint
            End Get
            Set(ByVal value As Single())
                Prop_iPoint = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A rectangle the designer kept for a focal point handle.
    ''' </summary>
    Public Class DesignerRectTracker
        Public Property IsActive() As Boolean
        Public Property TrackerRectangle() As RectangleF
    End Class

    ''' <summary>
    ''' The radius of each corner; All sets the four (-1 when they differ).
    ''' </summary>
    Public Class CornersProperty
        Public Property UpperLeft() As Short
        Public Property UpperRight() As Short
        Public Property LowerLeft() As Short
        Public Property LowerRight() As Short

        Public Property All() As Short
            Get
                If UpperLeft = UpperRight AndAlso UpperLeft = LowerLeft AndAlso UpperLeft = LowerRight Then Return UpperLeft
                Return -1
            End Get
            Set(ByVal value As Short)
                If value >= 0 Then
                    UpperLeft = value : UpperRight = value : LowerLeft = value : LowerRight = value
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Centre and focus of the gradient, as fractions of the width and height.
    ''' </summary>
    Public Class cFocalPoints
        Public Property CenterPtX() As Single = 0.5!
        Public Property CenterPtY() As Single = 0.5!
        Public Property FocusPtX() As Single
        Public Property FocusPtY() As Single
    End Class
#End Region

    ''' <summary>
    ''' A button painting a vertical gradient from ColorFillBlend inside rounded corners, and its text
    ''' in ForeColor. With LabelType it is a title label: it paints the same whether enabled or not.
    ''' </summary>
    Public Class CButton
        Inherits Button

#Region "Properties"
        Private Prop_ColorFillBlend As New cBlendItems
        Private Prop_Corners As New CornersProperty
        Private Prop_FocalPoints As New cFocalPoints
        Private Prop_LabelType As Boolean
        Private Prop_BorderShow As Boolean = True
        Private Prop_TextShadowShow As Boolean = True

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property ColorFillBlend() As cBlendItems
            Get
                Return Prop_ColorFillBlend
            End Get
            Set(ByVal value As cBlendItems)
                Prop_ColorFillBlend = value
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property Corners() As CornersProperty
            Get
                Return Prop_Corners
            End Get
        End Property

        Public ReadOnly Property FocalPoints() As cFocalPoints
            Get
                Return Prop_FocalPoints
            End Get
        End Property

        Public Property CenterPtTracker() As DesignerRectTracker
        Public Property FocusPtTracker() As DesignerRectTracker

        ''' <summary>
        ''' Draws the outline (on by default).
        ''' </summary>
        Public Property BorderShow() As Boolean
            Get
                Return Prop_BorderShow
            End Get
            Set(ByVal value As Boolean)
                Prop_BorderShow = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Draws a light shadow under the text (on by default).
        ''' </summary>
        Public Property TextShadowShow() As Boolean
            Get
                Return Prop_TextShadowShow
            End Get
            Set(ByVal value As Boolean)
                Prop_TextShadowShow = value
                Invalidate()
            End Set
        End Property

        Public Property LabelType() As Boolean
            Get
                Return Prop_LabelType
            End Get
            Set(ByVal value As Boolean)
                Prop_LabelType = value
                Invalidate()
            End Set
        End Property
#End Region

#Region "Painting"
        ''' <summary>
        ''' The outline of the control with each corner rounded by its radius.
        ''' </summary>
        Private Function Get_Outline(ByVal R As Rectangle) As GraphicsPath
            Dim Path As New GraphicsPath
            Dim UL As Integer = Math.Min(CInt(Corners.UpperLeft), Math.Min(R.Width, R.Height) \ 2)
            Dim UR As Integer = Math.Min(CInt(Corners.UpperRight), Math.Min(R.Width, R.Height) \ 2)
            Dim LR As Integer = Math.Min(CInt(Corners.LowerRight), Math.Min(R.Width, R.Height) \ 2)
            Dim LL As Integer = Math.Min(CInt(Corners.LowerLeft), Math.Min(R.Width, R.Height) \ 2)
            If UL > 0 Then Path.AddArc(R.Left, R.Top, UL * 2, UL * 2, 180, 90) Else Path.AddLine(R.Left, R.Top, R.Left, R.Top)
            If UR > 0 Then Path.AddArc(R.Right - UR * 2, R.Top, UR * 2, UR * 2, 270, 90) Else Path.AddLine(R.Right, R.Top, R.Right, R.Top)
            If LR > 0 Then Path.AddArc(R.Right - LR * 2, R.Bottom - LR * 2, LR * 2, LR * 2, 0, 90) Else Path.AddLine(R.Right, R.Bottom, R.Right, R.Bottom)
            If LL > 0 Then Path.AddArc(R.Left, R.Bottom - LL * 2, LL * 2, LL * 2, 90, 90) Else Path.AddLine(R.Left, R.Bottom, R.Left, R.Bottom)
            Path.CloseFigure()
            Return Path
        End Function

        ''' <summary>
        ''' The fill: the blend of ColorFillBlend when its positions run from 0 to 1 in order, else a
        ''' gradient from its first to its last colour.
        ''' </summary>
        Private Function Get_Fill(ByVal R As Rectangle) As Brush
            Dim Colors As Color() = ColorFillBlend.iColor
            Dim Points As Single() = ColorFillBlend.iPoint
            If Colors Is Nothing OrElse Colors.Length = 0 Then Return New SolidBrush(BackColor)
            Dim Fill As New LinearGradientBrush(R, Colors(0), Colors(Colors.Length - 1), LinearGradientMode.Vertical)
            Dim Valid As Boolean = Colors.Length >= 2 AndAlso Points IsNot Nothing AndAlso Points.Length = Colors.Length _
                                   AndAlso Points(0) = 0 AndAlso Points(Points.Length - 1) = 1
            For I As Integer = 1 To If(Valid, Points.Length - 1, 0)
                If Points(I) < Points(I - 1) Then Valid = False
            Next
            If Valid Then
                Dim Blend As New ColorBlend(Colors.Length)
                Blend.Colors = Colors
                Blend.Positions = Points
                Fill.InterpolationColors = Blend
            End If
            Return Fill
        End Function

        Protected Overrides Sub OnPaint(ByVal pevent As PaintEventArgs)
            Dim G As Graphics = pevent.Graphics
            Dim R As New Rectangle(0, 0, Math.Max(Width - 1, 1), Math.Max(Height - 1, 1))
            G.SmoothingMode = SmoothingMode.AntiAlias
            G.Clear(If(Parent IsNot Nothing, Parent.BackColor, BackColor))
            Using Path As GraphicsPath = Get_Outline(R), Fill As Brush = Get_Fill(R)
                G.FillPath(Fill, Path)
                If BorderShow Then
                    Using Border As New Pen(If(Focused AndAlso Not LabelType, SystemColors.Highlight, SystemColors.ControlDark))
                        G.DrawPath(Border, Path)
                    End Using
                End If
            End Using
            ' The text sits where TextAlign puts it.
            Dim Flags As TextFormatFlags = TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
            Select Case TextAlign
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                    Flags = Flags Or TextFormatFlags.Left
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    Flags = Flags Or TextFormatFlags.Right
                Case Else
                    Flags = Flags Or TextFormatFlags.HorizontalCenter
            End Select
            Select Case TextAlign
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                    Flags = Flags Or TextFormatFlags.Top
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    Flags = Flags Or TextFormatFlags.Bottom
                Case Else
                    Flags = Flags Or TextFormatFlags.VerticalCenter
            End Select
            If TextShadowShow Then
                Dim Shadow As Rectangle = R
                Shadow.Offset(1, 1)
                TextRenderer.DrawText(G, Text, Font, Shadow, SystemColors.ControlDark, Flags)
            End If
            Dim Fore As Color = If(Enabled OrElse LabelType, ForeColor, SystemColors.GrayText)
            TextRenderer.DrawText(G, Text, Font, R, Fore, Flags)
        End Sub
#End Region

    End Class

End Namespace
