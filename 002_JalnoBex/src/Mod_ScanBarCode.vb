' Resolves a scanned string to an item code by trying decoders in a fixed order and stopping at
' the first one that fills a positive item code.
Imports ZendeNo
Imports Newtonsoft
Imports System.Data.SqlClient

Module Mod_ScanBarCode
    Private Sub Initiate()
    End Sub
    Public Function ScanBarCode(ByVal Cell_Data As String) As Cls_Variable
        Dim Filename As String = ""
        Dim VoucherId As Long = -1
        Dim Dv As New DataView
        Dim CheckVar As New Cls_Variable
        Call Initiate()


        ' Only text that starts with "ZZ", in any case, goes to Check_iBarCode; each later check
        ' runs only while the item code is still zero or less.
        If Val(CheckVar.Var_Scanned_ItemCode) <= 0 And _
           Mid(Cell_Data, 1, 2).ToUpper = "ZZ".ToUpper Then
            VoucherId = Check_iBarCode(Cell_Data, CheckVar)
        End If


        '--- Check if this is "EanCode"
        If Val(CheckVar.Var_Scanned_ItemCode) <= 0 And _
           Cell_Data.Length > 6 Then
            VoucherId = Check_Eancode(Cell_Data, CheckVar, "")
        End If


        If Val(CheckVar.Var_Scanned_ItemCode) <= 0 And Cell_Data <> "" Then
            VoucherId = Check_TagCode(Cell_Data, CheckVar)
        End If


        ' When no decoder matched, the leading number of the raw text is used, so "123ABC" gives
        ' 123 and "ABC" gives 0.
        If Val(CheckVar.Var_Scanned_ItemCode) <= 0 Then
            CheckVar.Var_Scanned_ItemCode = Val(Cell_Data)
        End If

        Return CheckVar
    End Function
End Module
