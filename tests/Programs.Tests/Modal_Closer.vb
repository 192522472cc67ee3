' The programs' forms and dialogs share one screen, so the tests run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Closes the modal dialogs (MsgBox, InputBox, Bp_Message_Box) that a job opens while a test drives
''' it, and keeps their caption and text, so a test can run a program's job without hanging on a
''' dialog. With Answer set, a dialog with a text box gets it typed in and is accepted instead.
''' </summary>
Public Class Modal_Closer
    Implements IDisposable

    Private WithEvents Tick As New Timer With {.Interval = 200}
    Public ReadOnly Texts As New List(Of String)
    Public Property Answer As String

    Public Sub New()
        Tick.Start()
    End Sub

    Private Sub Tick_Tick(sender As Object, e As EventArgs) Handles Tick.Tick
        For Each Frm As Form In Application.OpenForms.Cast(Of Form).ToList
            If Frm.Modal Then
                Dim Msg = Frm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Texts.Add(Frm.Text & ": " & If(Msg Is Nothing, All_Text(Frm), Msg.GetValue(Frm)))
                Dim Box As TextBox = Frm.Controls.OfType(Of TextBox).FirstOrDefault
                If Answer IsNot Nothing And Box IsNot Nothing And Frm.AcceptButton IsNot Nothing Then
                    Box.Text = Answer
                    Frm.AcceptButton.PerformClick()
                Else
                    Frm.Close()
                End If
            End If
        Next
    End Sub

    Private Function All_Text(Ctl As Control) As String
        Return String.Join(" ", Ctl.Controls.Cast(Of Control).Select(Function(C) C.Text & " " & All_Text(C)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Tick.Dispose()
    End Sub
End Class
