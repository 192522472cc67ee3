' Declares the ANSI user32 GetWindowLong and SetWindowLong with the GWL_EXSTYLE index and
' WS_EX_COMPOSITED bit, for reading and changing a window's extended style.
Option Explicit On
Friend NotInheritable Class NativeWinAPI
    Friend Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
    Friend Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Friend Shared ReadOnly GWL_EXSTYLE As Integer = (-20)
    Friend Shared ReadOnly WS_EX_COMPOSITED As Integer = &H2000000
End Class
