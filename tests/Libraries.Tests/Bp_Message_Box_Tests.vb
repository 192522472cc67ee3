' Checks that Format_Message strips the inline tags from a RichTextBox's text and gives the text
' each tag enclosed its size, colour, weight, font or alignment.
Imports Relax_MsgBox
Imports Xunit

''' <summary>The tags of a Bp_Message_Box message, formatted by Format_Message on its RichTextBox.</summary>
Public Class Bp_Message_Box_Tests

    <Fact>
    Public Sub Tags_Are_Removed_And_Format_Their_Text()
        Using Rtb As New RichTextBox
            Rtb.Text = "<SIZE=14>Big</SIZE> <COLOR=Red>red</COLOR> <B>bold</B> <FONT=Courier New>mono</FONT>" & vbLf & "<ALIGN=Center>mid</ALIGN>"
            Bp_Message_Box.Format_Message(Rtb)
            Assert.Equal("Big red bold mono" & vbLf & "mid", Rtb.Text)
            ' Offsets count in the stripped text: Big is at 0 to 2, red at 4 to 6, bold at 8 to 11
            ' and mono at 13 to 16, with the line feed at 17 and mid from 18.
            Rtb.Select(0, 3)
            Assert.Equal(14.0F, Rtb.SelectionFont.Size)
            Rtb.Select(4, 3)
            Assert.Equal(Color.Red.ToArgb, Rtb.SelectionColor.ToArgb)
            Rtb.Select(8, 4)
            Assert.True(Rtb.SelectionFont.Bold)
            Rtb.Select(13, 4)
            Assert.Equal(New Font("Courier New", 8).Name, Rtb.SelectionFont.Name)
            ' Bold stops at its closing tag and does not carry into the next run.
            Assert.False(Rtb.SelectionFont.Bold)
            Rtb.Select(18, 3)
            Assert.Equal(HorizontalAlignment.Center, Rtb.SelectionAlignment)
        End Using
    End Sub
End Class
