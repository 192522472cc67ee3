' Records one audit header row per call by reading fixed rows of column 1 of a totals grid,
' turning each cell into a number and inserting them, with a party name and tender amount, into
' Aud_Tran_Head in the Bpartner_Audit database. Success or failure comes back as a string rather
' than an exception.
Imports System.Data.SqlClient
Imports ZendeNo.DatabaseHelper
Imports ZendeNo.CommonHelper
Imports Newtonsoft.Json
Imports ZendeNo
Imports System.Security.Cryptography

Partial Module ModTransaction

    ''' <summary>
    ''' Returns mMsg, which is never assigned, on success, and the exception message on any failure.
    ''' </summary>
    Public Function Insert_Audit_Tran_Head(ByVal _Aud_No As Long, ByVal _Aud_Party_Name As String, ByVal Tender_Amt As Double, ByVal Bp_Inv As Bp_dataGridViewTotal)
        Dim SQL As String = ""
        Dim mMsg As String = ""
        Try
            With Bp_Inv
                ' The three-part name targets Bpartner_Audit, whatever database Con is currently
                ' using.
                SQL = "Insert into Bpartner_Audit..Aud_Tran_Head "
                SQL = SQL & "(Aud_No, Aud_Party_Name, Aud_Net_Amt, Aud_Basic_Amt"
                SQL = SQL & ", Aud_Item_Disc_Amt, Aud_Item_Disc2_Amt"
                SQL = SQL & ", Aud_Vat_Amt, Aud_Cash_Disc1_Perc, Aud_Cash_Disc1_Amt"
                SQL = SQL & ", Aud_Cash_Disc2_Perc, Aud_Cash_Disc2_Amt"
                SQL = SQL & ", Aud_Manual_Disc1_Amt, Aud_Manual_Disc2_Amt, Aud_Manual_Disc3_Amt"
                SQL = SQL & ", Aud_Manual_Add1_Amt, Aud_Manual_Add2_Amt, Aud_Manual_Add3_Amt"
                SQL = SQL & ", Aud_Freight_Amt, Aud_Packing_Amt, Aud_Exchange_amt, Aud_Redeem_Dis_amt"
                SQL = SQL & ", Aud_Round_Off_Amt, Aud_Total_Qty, Aud_Paym_Cash_Tender)"

                SQL = SQL & " values "
                ' _Aud_No is a Long, so it goes in unquoted.
                SQL = SQL & "(" & _Aud_No & ""
                ' Single quotes are doubled so the name stays one SQL literal, e.g. O'Neil becomes
                ' 'O''Neil'.
                SQL = SQL & ", '" & Replace(_Aud_Party_Name, "'", "''") & "'"
                ' Values pair with the column list by position: row 91 feeds Aud_Net_Amt, row 40
                ' feeds Aud_Basic_Amt, and so on. Val keeps only a leading number, so "12abc"
                ' gives 12 and non-numeric text gives 0.
                SQL = SQL & ", " & Val(.Item(1, 91).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 40).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 41).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 42).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 54).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 43).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 44).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 51).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 52).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 82).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 83).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 84).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 85).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 86).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 87).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 63).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 64).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 53).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 81).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 90).Value) & ""
                SQL = SQL & ", " & Val(.Item(1, 109).Value) & ""
                ' The tender amount comes from the caller, not from the grid.
                SQL = SQL & ", " & Val(Tender_Amt) & ""
                SQL = SQL & ")"
                ' Any failure in building or running the statement ends in the Catch below.
                Con.Execute(SQL)
            End With
            Return mMsg
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Module
