' Paints a tool strip's background as a vertical gradient, lighter at the top and darker at the
' bottom. Both shades are derived from the BackColor property, and the two percentage properties
' set how far each shade moves from that colour.
Imports System.Drawing
Imports System.Windows.Forms

Public Class Cls_MenuRender
    Inherits ToolStripProfessionalRenderer

    Private _BackColor As Color
    Private _PercOfDarkColor As Double = 0.25
    ''' <summary>
    ''' Zero means 'use ControlPaint.Light's default amount', not 'no lightening'.
    ''' </summary>
    Private _PercOfLightColor As Double = 0


    Public Property BackColor() As Color
        Get
            Return _BackColor
        End Get
        Set(ByVal value As Color)
            _BackColor = value
        End Set
    End Property
    Public Property PercOfDarkColor() As Double
        Get
            Return _PercOfDarkColor
        End Get
        Set(ByVal value As Double)
            _PercOfDarkColor = value
        End Set
    End Property

    Public Property PercOfLightColor() As Double
        Get
            Return _PercOfLightColor
        End Get
        Set(ByVal value As Double)
            _PercOfLightColor = value
        End Set
    End Property


    Protected Overrides Sub OnRenderToolStripBackground(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)


        ' The base paint runs first and the gradient is then drawn over the same bounds, so the
        ' gradient is what shows.
        MyBase.OnRenderToolStripBackground(e)

        Dim dark As Color = ControlPaint.Dark(Me.BackColor, Me.PercOfDarkColor)
        Dim light As Color = ControlPaint.Light(Me.BackColor)

        If Me.PercOfLightColor <> 0 Then
            light = ControlPaint.Light(Me.BackColor, Me.PercOfLightColor)
        End If

        Using lgbr As New Drawing2D.LinearGradientBrush(e.AffectedBounds, light, dark, Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(lgbr, e.AffectedBounds)
        End Using

    End Sub


End Class
