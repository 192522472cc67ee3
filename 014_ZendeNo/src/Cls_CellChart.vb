''' <summary>
''' Draws a small horizontal bar chart inside a report cell: one bar per value, its length the
''' value's share of the column's largest value, optionally with the value printed on it.
''' </summary>
Public Class Cls_CellChart

    Dim Bar_Colours() As Color = {Color.SteelBlue, Color.Orange, Color.SeaGreen, Color.IndianRed}

    Public Sub Draw(ByVal Gr As Graphics, ByVal Bounds As Rectangle, ByVal Values() As Double, ByVal Max_Value As Double, ByVal Print_Label As Boolean, ByVal Label_Font As Font)
        If Values Is Nothing OrElse Values.Length = 0 Then Exit Sub
        Dim Bar_Height As Integer = Math.Max(1, (Bounds.Height - 4) \ Values.Length)
        For i As Integer = 0 To Values.Length - 1
            Dim Bar_Width As Integer = 0
            If Max_Value > 0 Then Bar_Width = CInt((Bounds.Width - 4) * Math.Max(0, Values(i)) / Max_Value)
            Dim Bar As New Rectangle(Bounds.Left + 2, Bounds.Top + 2 + i * Bar_Height, Bar_Width, Bar_Height - 1)
            Using Br As New SolidBrush(Bar_Colours(i Mod Bar_Colours.Length))
                Gr.FillRectangle(Br, Bar)
            End Using
            If Print_Label Then
                Gr.DrawString(Format(Values(i), "#0"), Label_Font, Brushes.Black, Bounds.Left + 4, Bar.Top)
            End If
        Next
    End Sub

End Class
