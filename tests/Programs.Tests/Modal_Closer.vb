' The programs' forms and dialogs share one screen, so the tests run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Closes the modal dialogs (MsgBox, Bp_Message_Box) that a job opens while a test drives it, and
''' keeps their caption and text, so a test can run a program's job without hanging on a dialog.
''' </summary>
Public Class Modal_Closer
    Implements IDisposable

    Private WithEvents Tick As New Timer With {.Interval = 200}
    Public ReadOnly Texts As New List(Of String)

    Public Sub New()
        Tick.Start()
    End Sub

    Private Sub Tick_Tick(sender As Object, e As EventArgs) Handles Tick.Tick
        For Each Frm As Form In Application.OpenForms.Cast(Of Form).ToList
            If Frm.Modal Then
                Dim Msg = Frm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Texts.Add(Frm.Text & ": " & If(Msg Is Nothing, All_Text(Frm), Msg.GetValue(Frm)))
                Frm.Close()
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
