' Changes the short date format of the system default locale through kernel32 and user32 calls.
' ChangeDateFormatString writes the new format string, broadcasts a settings-change message so
' open windows re-read locale settings, and then runs a date-format enumeration for that locale.
' The return codes of all three calls are stored in one variable and never checked.
Imports System.Runtime.InteropServices

Module SystemDateTimeFormatChange
    Declare Function GetSystemDefaultLCID Lib "kernel32" Alias "GetSystemDefaultLCID" () As Integer
    Declare Function SetLocaleInfo Lib "kernel32" Alias "SetLocaleInfoA" (ByVal Locale As Integer, ByVal LCType As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpLCData As String) As Integer
    Declare Function EnumDateFormats Lib "kernel32" Alias "EnumDateFormatsA" (ByVal lpDateFmtEnumProc As MyEnumDatesCallBack, ByVal Locale As Integer, ByVal dwFlags As Integer) As Integer
    Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As System.IntPtr) As Integer

    Public Const LOCALE_SLANGUAGE As Integer = &H2
    Public Const LOCALE_SSHORTDATE As Integer = &H1F
    Public Const DATE_LONGDATE As Integer = &H2
    Public Const DATE_SHORTDATE As Integer = 1
    Public Const HWND_BROADCAST As Integer = &HFFFF
    Public Const WM_SETTINGCHANGE As Integer = &H1A

    Public Delegate Function MyEnumDatesCallBack(ByVal lDateFormatString As Integer) As Integer

    ''' <summary>
    ''' The enumeration callback. Returning 1 tells EnumDateFormats to continue to the next format.
    ''' </summary>
    Public Function theEnumDates(ByVal lDateFormatString As Integer) As Integer
        Return 1
    End Function

    Public Sub ChangeDateFormatString(ByVal newFormat As String)
        Dim lngLocaleInfo As Integer
        Dim lngLCID As Integer
        Dim lpFmtEnumProc As MyEnumDatesCallBack

        ' Uses the system default locale rather than the current user's locale.
        lngLCID = GetSystemDefaultLCID()

        lngLocaleInfo = SetLocaleInfo(lngLCID, LOCALE_SSHORTDATE, newFormat)

        '     Stupid hack to force windows to update
        lngLocaleInfo = PostMessage(HWND_BROADCAST, WM_SETTINGCHANGE, 0, IntPtr.Zero)

        ' The delegate is held in a local so it stays alive while native code calls back into it
        ' during EnumDateFormats.
        lpFmtEnumProc = New MyEnumDatesCallBack(AddressOf theEnumDates)
        lngLocaleInfo = EnumDateFormats(lpFmtEnumProc, lngLCID, DATE_SHORTDATE)

    End Sub

End Module
