''' <summary>
''' Formats a report period caption and finds an already open form by its Tag, bringing it forward
''' so callers can skip opening a duplicate.
''' </summary>
Module Mod_Report

    Public Function Get_Report_Period(ByVal FrmDt As Date, ByVal ToDt As Date) As String
        If Not FrmDt = ToDt Then
            Get_Report_Period = "Period : " + Format(FrmDt, "dd/MM/yyyy") + " to " + Format(ToDt, "dd/MM/yyyy")
        Else
            Get_Report_Period = "Period : " + Format(FrmDt, "dd/MM/yyyy")
        End If
    End Function

    Public Function ChkIfFormOpen(ByVal Tag_Value As String) As Boolean

        Try
            For Each frm As Form In Application.OpenForms
                If Trim(LCase(frm.Tag)) = Trim(LCase(Tag_Value)) Then
                    frm.Show()
                    frm.BringToFront()
                    frm.Focus()
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            ShowErrorMsg("", "ChkIfFormOpen", ex)
            ' Any error is reported and then answered with True, so callers act as if the form
            ' were open and do not open another.
            Return True
        End Try
    End Function
End Module
