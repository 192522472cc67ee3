' Undoes a damage-stock entry and sends a save to the routine for the screen's transaction type.
' UpdateEditData_DamageEntry loads the entry's detail lines and passes each batch code and
' quantity to UpdateEdit_Batch_Sum with -1. It then either sets the head's status to 0 or deletes
' the head and detail rows. Failures come back as a message string, not an exception. UpdateData
' chooses one of four save routines from the type stored through Transaction_Type.
Option Explicit On
Imports Bp_Dll
Imports ClsMain.Temporary
Imports Cls_Main.Transaction
Imports ClsMain.Cls_Validation
Partial Public Class FrmPurchase
    Inherits Form

    Dim Prop_Tran_Type As ClsTransaction.Transaction
    Dim Batch_Tran As New Cls_Tran_Batch

    Private Function UpdateEditData_DamageEntry() As String
        Dim Dv_Temp As New DataView
        Dim Ro_Errmsg As String = String.Empty
        Try

            Sql = "Select Dmgent_Batch_Code, DmgEnt_Qty as Stock "
            Sql = Sql + " from Tran_damage_Dtl"
            Sql = Sql & " where DmgEnt_No = " & Val(TxtGrnNo.Text) & " "
            Con.Remove_DataTable("UpdateEdit_Stock")
            Con.Fill_DataSet(Sql, "UpdateEdit_Stock")

            Dv_Temp = New DataView(Con_DataSet.Tables("UpdateEdit_Stock"), "", "", DataViewRowState.CurrentRows)

            ' The batch updates run before any head or detail row changes. The first non-empty
            ' message stops the loop, so later batches are left as they are and no rows are
            ' changed.
            For i As Integer = 0 To Dv_Temp.Count - 1
                ' Appending "" turns a DBNull field into an empty string, so Val gives 0 instead
                ' of failing.
                Ro_Errmsg = UpdateEdit_Batch_Sum(Batch_Tran, Val(Dv_Temp.Item(i)("Dmgent_Batch_Code") & ""), Val(Dv_Temp.Item(i)("Stock") & ""), -1)
                If Ro_Errmsg <> String.Empty Then Throw New Exception(Ro_Errmsg)
            Next

            ' The compare ignores case, so "cancel" also keeps the rows and only sets the status.
            ' Any other action deletes them.
            If ActionType.ToUpper = "Cancel".ToUpper Then
                Sql = "Update Tran_Damage_Head Set DmgEnt_Status = 0 where Dmgent_No = " & Val(TxtGrnNo.Text)
                Con.Execute(Sql)
            Else
                Sql = "Delete from Tran_Damage_Head where DmgEnt_No = " & Val(TxtGrnNo.Text)
                Con.Execute(Sql)
                Sql = "Delete from Tran_Damage_Dtl where DmgEnt_No = " & Val(TxtGrnNo.Text)
                Con.Execute(Sql)
            End If

            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        Finally
            ' The cached table is dropped on every exit, so the next call fills "UpdateEdit_Stock"
            ' from scratch.
            Con.Remove_DataTable("UpdateEdit_Stock")
            Dv_Temp.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' If Prop_Tran_Type matches none of the four types, no branch sets the result, so the function
    ''' returns False.
    ''' </summary>
    Private Function UpdateData() As Boolean
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Purchase Then
            UpdateData = UpdateData_Purchase()
        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Receipt_Note Then
            UpdateData = UpdateData_Receipt_Note()
        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Purchase_Return Then
            UpdateData = UpdateData_Purchase_Return()
        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Damage_stock_Entry Then
            UpdateData = UpdateData_Damage_Entry()
        End If
    End Function

#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Public Property Transaction_Type As ClsTransaction.Transaction
        Get
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            Prop_Tran_Type = value
        End Set
    End Property
    Public Property FromMaster As Boolean
    Public Property Tran_Number As Long
#End Region
#Region "Declarations"
    ''' <summary>
    ''' The screen's book type, date and company / location, as the other transaction screens hold them.
    ''' </summary>
    Dim Prop_BookTypeCode As Integer = 1
    Dim Prop_SystemDate As Date = GetSqlDate()
    Dim Prop_Multiple_Company_Code As Integer = Multiple_Company_Code
    Dim Prop_Multiple_Location_Code As Integer = Multiple_Location_Code
    Dim Prop_From_Tran_Type As ClsTransaction.FromTransaction
    Dim Prop_Purchase_Type As Integer
    Dim Prop_TOT_Perc As Double
    Dim Prop_TOT_PercOn As Integer
#End Region
End Class
