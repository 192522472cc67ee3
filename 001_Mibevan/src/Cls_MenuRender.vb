' Paints each tool strip background as a vertical gradient, from a lightened BackColor at the top
' to a BackColor darkened by PercOfDarkColor at the bottom, over what the base professional
' renderer drew first.
Imports System.Drawing.Drawing2D

Public Class Cls_MenuRender
    Inherits ToolStripProfessionalRenderer

    Public Property BackColor As Color
    Public Property PercOfDarkColor As Double = 0.25
    Public Property PercOfLightColor As Double = 0

    Protected Overrides Sub OnRenderToolStripBackground(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
        MyBase.OnRenderToolStripBackground(e)

        Dim darkColor As Color = ControlPaint.Dark(BackColor, PercOfDarkColor)
        Dim LightColor As Color = ControlPaint.Light(BackColor)

        ' Zero keeps ControlPaint.Light's default lightening; any other value is passed as the
        ' percentage.
        If (PercOfLightColor <> 0) Then
            LightColor = ControlPaint.Light(BackColor, PercOfLightColor)
        End If

        Using brush As New LinearGradientBrush(e.AffectedBounds, LightColor, darkColor, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(brush, e.AffectedBounds)
        End Using
    End Sub
End Class
