Imports System.Drawing.Printing

Partial Public Class Cls_Print

#Region "Barcode label text"
    ''' <summary>
    ''' Draws one label field in its box turned by Angle degrees (0, 90, 180, 270: the design's
    ''' RotateText): the image when one is given, else the text with the field's alignment
    ''' (StrFormat_Angle, one of the near / far / centre formats).
    ''' </summary>
    Private Sub printText_By_Angles(ByVal e As PrintPageEventArgs, ByVal Angle As Integer, ByVal Field_Rect As Rectangle, ByVal Text As String, ByVal Text_Font As Font,
                                    ByVal StrFormat As StringFormat, ByVal StrFormat_Far As StringFormat, ByVal StrFormat_Center As StringFormat,
                                    ByVal StrFormat_Angle As StringFormat, ByVal Img As Image)
        Dim State As Drawing2D.GraphicsState = e.Graphics.Save()
        Try
            ' The box is drawn around its centre; at 90 and 270 degrees its sides swap.
            e.Graphics.TranslateTransform(Field_Rect.X + Field_Rect.Width / 2.0F, Field_Rect.Y + Field_Rect.Height / 2.0F)
            e.Graphics.RotateTransform(Angle)
            Dim Turned As Boolean = (Math.Abs(Angle) Mod 180) = 90
            Dim W As Single = If(Turned, Field_Rect.Height, Field_Rect.Width)
            Dim H As Single = If(Turned, Field_Rect.Width, Field_Rect.Height)
            Dim Box As New RectangleF(-W / 2, -H / 2, W, H)
            If Img IsNot Nothing Then
                e.Graphics.DrawImage(Img, Box)
            Else
                e.Graphics.DrawString(Text, Text_Font, Brushes.Black, Box, If(StrFormat_Angle, StrFormat))
            End If
        Finally
            e.Graphics.Restore(State)
        End Try
    End Sub
#End Region

End Class
