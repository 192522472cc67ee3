''' <summary>
''' Report helpers: one builds a period caption from two dates, and one finds an already open form
''' by its Tag, brings it forward and focuses it. The form lookup tells callers whether a matching
''' form exists, so they do not open a second copy.
''' </summary>
Module Mod_Report

#Region "Common Library For Report Module"

    Function Get_Report_Period(ByVal FrmDt As Date, ByVal ToDt As Date) As String
        If FrmDt <> ToDt Then
            Return "Period : " & Format(FrmDt, "dd/MM/yyyy") & " to " & Format(ToDt, "dd/MM/yyyy")
        Else
            Return "Period : " & Format(FrmDt, "dd/MM/yyyy")
        End If
    End Function

#Region "Form Open/Close Event"
    ''' <summary>
    ''' Check duplicate form open and Bring already opend form in front
    ''' </summary>
    Public Function ChkIfFormOpen(ByVal Tag_Value As String) As Boolean
        Try
            Dim FrmOpen As Form
            For Each FrmOpen In System.Windows.Forms.Application.OpenForms
                ' The match ignores case and surrounding spaces, so " Sales " matches "sales".
                If LCase(Trim(CType(FrmOpen.Tag, String))) = LCase(Trim(Tag_Value)) Then
                    FrmOpen.Show()
                    FrmOpen.BringToFront()
                    FrmOpen.Focus()
                    Return True
                End If
            Next
            Return False

        Catch ex As Exception
            ShowErrorMsg("", "ChkIfFormOpen", ex, "")
            ' Any exception reports True, so callers act as if the form were already open.
            Return True
        End Try
    End Function

#End Region

#End Region

End Module
