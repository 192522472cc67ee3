''' <summary>
''' The keyboard hook the on-screen keypad (Cls_KeyPad) listens to: it raises KeyDown and KeyUp for
''' each key of the physical keyboard. A system-wide hook needs user32, which is not to be had here;
''' this plain form raises the keys of the application's own windows, which it sees through a
''' message filter, so the keypad lights and presses its buttons as the keys are typed.
''' </summary>
Public Class Cls_KeyboardHook
    Implements IMessageFilter

    Public Shared Event KeyDown(ByVal Key As Keys)
    Public Shared Event KeyUp(ByVal Key As Keys)

    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_KEYUP As Integer = &H101
    Private Shared Prop_Filter As Cls_KeyboardHook

    Public Sub New()
        If Prop_Filter Is Nothing Then
            Prop_Filter = Me
            Application.AddMessageFilter(Me)
        End If
    End Sub

    Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If m.Msg = WM_KEYDOWN Then
            RaiseEvent KeyDown(CType(m.WParam.ToInt32 And &HFFFF, Keys))
        ElseIf m.Msg = WM_KEYUP Then
            RaiseEvent KeyUp(CType(m.WParam.ToInt32 And &HFFFF, Keys))
        End If
        Return False
    End Function
End Class
