Imports RawPrint

Partial Public Class FrmBarCode
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim proc_print As New Cls_Print
        proc_print.Print_CompName = InstComp_Name
        proc_print.Print_CompAddr1 = InstComp_Address_Print
        proc_print.Print_CompAddr = InstComp_Address
        proc_print.Print_CompPlace = InstComp_Place
        proc_print.Print_CompCity = InstComp_City
        proc_print.Print_CompPin = InstComp_Pin
        proc_print.Print_CompPhone = InstComp_Phone
        proc_print.Print_CompTin = InstComp_Tin
        proc_print.Print_CompTitle = Sales_Print_Ini.CompTitle
        proc_print.Print_Job_Id = Sales_Print_Ini.Profile_Id
        proc_print.Print_RefNo = 1
        proc_print.Print_Duplicate = True
        proc_print.Print_Preview = True
        proc_print.DosMode_Print = False
        proc_print.Print_BarCode(10)
    End Sub

    Public Function Convert_Aplha_Numeric(ByVal Aplha_Chr As String, ByVal Value As String)
        Dim Num_String As String = ""
        Dim Letter_N As String
        Dim Cnt_I As Integer

        ' Val reads only the leading number ("12abc" gives 12), and Math.Round uses banker's
        ' rounding, so 2.5 becomes 2 and 3.5 becomes 4.
        Num_String = CStr(Math.Round(Val(Value), 0))

        For Cnt_I = 1 To Len(Num_String)

            Letter_N = Mid$(Num_String, Cnt_I, 1)

            ' Replace$ swaps every copy of the digit at once, so later copies are already
            ' letters and skip this check.
            If IsNumeric(Letter_N) Then
                ' Zero takes the tenth letter and digits 1 to 9 take the letter at their own
                ' position, so key "ABCDEFGHIJ" turns 120 into "ABJ".
                If Trim(Letter_N) = "0" Then
                    Num_String = Replace$(Num_String, Letter_N, Mid$(Aplha_Chr, 10, 1))
                Else
                    Num_String = Replace$(Num_String, Letter_N, Mid$(Aplha_Chr, CInt(Val(Letter_N)), 1))
                End If
            End If
        Next
        Return Num_String
    End Function

End Class
