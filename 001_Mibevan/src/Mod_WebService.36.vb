Partial Module Mod_WebService

#Region "GST split"
    ''' <summary>
    ''' Splits a line's GST (VAT) amount into its state and central halves: False gives the SGST
    ''' half, rounded to two places, True the CGST rest, so the two always add up to the amount.
    ''' </summary>
    Public Function Get_GST_Amt(ByVal Vat_Amt As Double, ByVal Is_Cgst As Boolean) As Double
        Dim Sgst_Amt As Double = Math.Round(Val(Vat_Amt) / 2, 2)
        If Is_Cgst Then Return Math.Round(Val(Vat_Amt) - Sgst_Amt, 2)
        Return Sgst_Amt
    End Function
#End Region

#Region "Report fields"
    ''' <summary>
    ''' Runs Query, which returns one comma-separated list of pivot columns ("[10],[11]"). With
    ''' Field_List it gives the summed select list "Sum(isnull([10], 0)) as 'Hrs_10', ...",
    ''' without it the list as returned (as 012's reports build their hour columns).
    ''' </summary>
    Public Function Get_Time_Filed(ByVal Query As String, ByVal Field_List As Boolean) As String
        Dim Fld_List As String = String.Empty
        Try
            Dim Hour_Fld As String = Con.GetValue(Query) & ""
            If Field_List = False Then Return Hour_Fld
            For Each Fld As String In Hour_Fld.Split(",")
                If Fld_List <> String.Empty Then Fld_List += ", "
                Fld_List += "Sum(isnull(" & Fld & ", 0)) as 'Hrs_" & Fld.Replace("[", "").Replace("]", "") & "'"
            Next
            Return Fld_List
        Catch ex As Exception
            ShowErrorMsg("Mod_WebService", "Get_Time_Filed", ex, "", MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function
#End Region

End Module
