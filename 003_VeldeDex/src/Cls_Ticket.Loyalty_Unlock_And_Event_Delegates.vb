' Works out whether a loyalty programme is active, unlocks the current ticket, and declares the
' delegate signatures for the ticket's events. Both methods use the shared Con connection.
' Unlock_Ticket puts its audit inserts and the ticket update in one transaction, so they are kept
' or undone together. Failures go to ShowErrorMsg rather than being thrown to the caller.
Imports CButtonLib.CButton
Imports BL = IxbeRa
Imports Microsoft.VisualBasic.FileIO
Imports Bp_Panel
Imports ZendeNo.ClsMain.Temp
Imports Newtonsoft.Json
Imports Bp_BarCode
Imports System.Drawing.Printing
Imports RawPrint.Print
Imports Microsoft.CSharp.RuntimeBinder
Partial Public Class Cls_Ticket
    Inherits Panel

#Region "[Control Data]"

    ''' <summary>
    ''' Sets Prop_Loylaty_Avail from the LoyPrg_Code of a Mast_LoyaltyPrg row with LoyPrg_Status =
    ''' 1. Offline, a code whose Val is 0 means no programme. Online, CBool turns a code of 0 into
    ''' False and any other number into True. On an exception the property keeps its previous value.
    ''' </summary>
    Private Sub Check_Loyalty_Avail()
        Try
            If ChkOffline() Then
                If Val(Con.GetValue_Ds("LoyPrg_Code", "Mast_LoyaltyPrg", "LoyPrg_Status = 1")) <> 0 Then
                    Prop_Loylaty_Avail = True
                Else
                    Prop_Loylaty_Avail = False
                End If
            Else
                Prop_Loylaty_Avail = CBool(Con.GetValue("Select LoyPrg_Code from Mast_LoyaltyPrg where LoyPrg_Status = 1"))
            End If
        Catch ex As Exception
            ShowErrorMsg(Name, "Check_Loyalty_Avail", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "UnLock"

    ''' <summary>
    ''' Clears Bill_Is_Printed on the ticket numbered by Top_lbl_OrdNo.Tag. When Bot_Txt_Unlock
    ''' holds text, it first writes three audit rows; any non-empty message from a helper is thrown,
    ''' so the Catch rolls back every write made by this call.
    ''' </summary>
    Public Sub Unlock_Ticket()
        Dim Audit_No As Long
        Dim Audit_RefNo As Long
        Dim Msg As String
        Dim Mode As String = "Transaction"
        Dim Sub_Mode As String = "Before Unlock"

        Try
            Con.Open()
            Con.BeginTransaction()

            ' The ticket's Bill_Ref_no becomes part of the audit key; a Bill_Ref_no of 37 gives
            ' "TU-37".
            Audit_No = Con.GetValue("Select Bill_Ref_no from Tran_Ticket_Head where Bill_No = " & Val(Top_lbl_OrdNo.Tag))

            If Bot_Txt_Unlock.Text <> "" Then
                Audit_RefNo = Get_RefNum("Audit", True)

                Msg = Insert_Audit_Master(Audit_RefNo, Val(Top_lbl_OrdNo.Tag), "TU-" & Audit_No, Mode, Sub_Mode, ActionType)

                If Msg <> String.Empty Then Throw New Exception(Msg)

                Msg = Insert_Audit_Tran_Head(Audit_RefNo, Bot_Txt_Unlock.Text, Val(PaymTenderAmt), Bp_InvTotal)

                If Msg <> String.Empty Then Throw New Exception(Msg)

                Msg = Insert_Audit_Tran_Dtl(Audit_RefNo, Val(Top_lbl_OrdNo.Tag), String.Empty, String.Empty, Bp_Item, ActionType)

                If Msg <> String.Empty Then Throw New Exception(Msg)

                Set_RefNum("Audit", Audit_RefNo)
            End If

            Sql = "Update Tran_Ticket_Head set " &
                "Bill_Is_Printed = 0 " &
                "where Bill_No = " & Val(Top_lbl_OrdNo.Tag)

            Con.Execute(Sql)

            ' The lock display is switched only after the commit, so the screen shows unlocked
            ' only once the update is saved.
            Con.CommitTransaction()
            Show_Ticket_Lock_Status(False)

        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Name, "Unlock_Ticket", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Event"

    Delegate Sub Settlment_SelectedEventHandler()

    Delegate Sub Ticket_Cust_DvEventHandler(ByVal Dv As DataView)

    Delegate Sub Ticket_ExitEventHandler(ByVal Force_Exit As Boolean, ByVal Exit_Screen As Boolean, ByVal Kot_Ord_No As Integer)

    Delegate Sub Ticket_FunctionEventHandler(ByVal Value As String)

    Delegate Sub Ticket_StatusEventHandler(ByVal IsHaving As Boolean, ByVal IsUnlock As Boolean,
                         ByVal IsNew_Selected As Integer, ByVal IsItem_Selected As Boolean,
                         ByVal IsMulti_Selected As Boolean, ByVal IsGiftItem_Selected As Integer,
                         ByVal IsVoidItem_Selected As Integer, ByVal IsGiftBill_Selected As Boolean, ByVal IsLoaylty_Avail As Boolean)

    Delegate Sub Ticket_TotalEventHandler(ByVal Balance_Amt As String, ByVal Discount_Amt As String, ByVal Discount_Perc As String)

#End Region

End Class
