''' <summary>
''' Wraps user32 calls that read and write a window's extended style bits, such as the flag for
''' composited, double-buffered painting.
''' </summary>
Friend NotInheritable Class NativeWinAPI
    Public Sub New()
    End Sub

    Friend Shared ReadOnly GWL_EXSTYLE As Integer = -20
    Friend Shared ReadOnly WS_EX_COMPOSITED As Integer = &H2000000

    ''' <summary>
    ''' Read the current style first, OR in the flag, then write it back, so the window's other
    ''' style bits are kept.
    ''' </summary>
    Friend Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
    Friend Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
End Class
