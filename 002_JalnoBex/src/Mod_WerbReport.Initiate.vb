' Holds the empty Initiate routine, which each report function in this module calls first; the
' call changes nothing.
Partial Module Mod_WerbReport

    Private Sub Initiate()
    End Sub

End Module
