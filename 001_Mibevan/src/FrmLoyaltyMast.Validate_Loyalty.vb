' Validates the loyalty program form's entries and returns False at the first rule that fails,
' after showing a message and moving focus to the offending control. The checks run in a fixed
' order: ID and name must be non-empty and not used by another program, then the date range and
' recurring period (only while their controls are visible), then the redeem thresholds, then each
' numbered row of the earning and redeeming grids. Both uniqueness queries share one temporary
' table in Con_DataSet, which is removed before each fill and again in Finally.
Option Explicit On
Imports System.Windows.Forms.DataVisualization.Charting
Imports Bp_Panel.Bp_Chart

Partial Public Class FrmLoyaltyMast
#Region "Validation"
    ''' <summary>
    ''' Returns True only when every check passes. If an exception occurs, Catch shows the error and
    ''' the function ends with the Boolean default, False.
    ''' </summary>
    Private Function Validate_Loyalty() As Boolean
        Dim DataView1 As New DataView
        Try


            With Txt_Id
                If .Text = String.Empty Then
                    ShowMsg(Me.Name, , "Loyalty ID cannot be empty", MsgBoxStyle.Critical)
                    .Focus()
                    Return False
                End If
                ' Rows whose LoyPrg_Code equals Val(Txt_Code.Text) are excluded, so a program
                ' being edited does not clash with its own ID. Single quotes are doubled so that
                ' an apostrophe in the ID stays inside the SQL literal.
                Sql = "Select LoyPrg_Name from Mast_LoyaltyPrg where LoyPrg_ID = '" & Replace(Trim(Txt_Id.Text), "'", "''") & "' and LoyPrg_Code <> " & Val(Txt_Code.Text)
                ' Both uniqueness queries reuse the name Validate_LoyaltyPrg, so the table is
                ' removed before each fill.
                Con.Remove_DataTable("Validate_LoyaltyPrg")
                Con.Fill_DataSet(Sql, "Validate_LoyaltyPrg")
                DataView1 = New DataView(Con_DataSet.Tables("Validate_LoyaltyPrg"), "", "", DataViewRowState.CurrentRows)
                If DataView1.Count > 0 Then
                    ShowMsg(Me.Name, , "Loyalty ID [" & .Text & "] already found in " & DataView1(0)("LoyPrg_Name"), MsgBoxStyle.Critical)
                    .Focus()
                    Return False
                End If
            End With

            With Txt_Name
                If .Text = String.Empty Then
                    ShowMsg(Me.Name, , "Loylaty Name cannot be empty", MsgBoxStyle.Critical)
                    .Focus()
                    Return False
                End If
                Sql = "Select LoyPrg_Name from Mast_LoyaltyPrg where LoyPrg_Name = '" & Replace(Trim(Txt_Name.Text), "'", "''") & "' and LoyPrg_Code <> " & Val(Txt_Code.Text)
                Con.Remove_DataTable("Validate_LoyaltyPrg")
                Con.Fill_DataSet(Sql, "Validate_LoyaltyPrg")
                DataView1 = New DataView(Con_DataSet.Tables("Validate_LoyaltyPrg"), "", "", DataViewRowState.CurrentRows)
                If DataView1.Count > 0 Then
                    ShowMsg(Me.Name, , "Loyalty Name already found", MsgBoxStyle.Critical)
                    .Focus()
                    Return False
                End If
            End With

            With Dtp_To_Dt
                ' Only the Date parts are compared, so the same day with different times passes.
                If .Visible And .Value.Date < Dtp_From_Dt.Value.Date Then
                    ShowMsg(Me.Name, , "To date cannot be less than from date", MsgBoxStyle.Critical)
                    .Focus()
                    Return False
                End If
            End With

            With Txt_Recur_Period
                ' Val returns 0 for blank or non-numeric text, so "abc" is rejected as empty.
                If .Visible And Val(.Text) = 0.0 Then
                    ShowMsg(Me.Name, , "Recurring months cannot be empty", MsgBoxStyle.Critical)
                    .Focus()
                    Return False
                End If
            End With

            ' Comparing a Double with Nothing compares it with 0, so this check is skipped when
            ' the notify value is blank or zero. With notify 100 and eligible 100, the >= test
            ' rejects the entry; with notify 50 and eligible blank, it also rejects.
            If Val(Txt_Redeem_Notify.Text) <> Nothing And Val(Txt_Redeem_Notify.Text) >= Val(Txt_Redeem_Eligible.Text) Then
                Bp_Confirm("Redeeem Notify points cannot be greater than Eligible points", "Redeem", MessageBoxIcon.Information)
                Txt_Redeem_Notify.Focus()
                Return False
            End If

            ' The check applies only when both values are nonzero. A minimum balance of 0 or a
            ' blank eligible value skips it.
            If Val(Txt_Redeem_MinBal.Text) <> Nothing And Val(Txt_Redeem_Eligible.Text) <> Nothing And Val(Txt_Redeem_MinBal.Text) >= Val(Txt_Redeem_Eligible.Text) Then
                Bp_Confirm("Keep Minimum points cannot be greater than Eligible points", "Redeem", MessageBoxIcon.Information)
                Txt_Redeem_MinBal.Focus()
                Return False
            End If

            With Dgv_Loyalty
                For ini As Integer = 0 To .RowCount - 1
                    ' Rows whose Sno is blank or 0 are ignored entirely.
                    If Val(.Item(FlexLoy_Sno, ini).Value) > 0 Then
                        ' Grid row 0, if numbered, must always have Every and Reward filled. Later
                        ' rows need them only when a start or end amount is entered. For example,
                        ' row 2 with start 500 and a blank Every gives "Every amount cannot be
                        ' empty".
                        Dim Check_SnoIsThere As Boolean = (ini = 0)
                        Dim Check_StartAmtIsThere As Boolean = Val(.Item(FlexLoy_StartAmt, ini).Value) > 0
                        Dim Check_EndAmtIsThere As Boolean = Val(.Item(FlexLoy_EndAmt, ini).Value) > 0
                        Dim Check_EveryIsThere As Boolean = Check_SnoIsThere Or Check_StartAmtIsThere Or Check_EndAmtIsThere
                        If (Check_EveryIsThere And Val(.Item(FlexLoy_Every, ini).Value) = 0.0) Then
                            ShowMsg(Me.Name, , "Every amount cannot be empty", MsgBoxStyle.Critical)
                            ' CurrentCell is set before Focus so that the user lands on the empty
                            ' cell.
                            .CurrentCell = .Item(FlexLoy_Every, ini)
                            .Focus()
                            Return False
                        ElseIf (Check_EveryIsThere And Val(.Item(FlexLoy_RewardPoint, ini).Value) = 0.0) Then
                            ShowMsg(Me.Name, , "Reward point cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item(FlexLoy_RewardPoint, ini)
                            .Focus()
                            Return False
                        End If
                    End If
                Next
            End With


            With Dgv_Redeem
                For ini As Integer = 0 To .RowCount - 1
                    If Val(.Item(FlexRedeem_Sno, ini).Value) > 0 Then
                        ' The earning grid's rules are applied here to the point ranges of the
                        ' redeem grid.
                        Dim Check_SnoIsThere As Boolean = (ini = 0)
                        Dim Check_StartAmtIsThere As Boolean = Val(.Item(FlexRedeem_StartPoint, ini).Value) > 0
                        Dim Check_EndAmtIsThere As Boolean = Val(.Item(FlexRedeem_EndPoint, ini).Value) > 0
                        Dim Check_EveryIsThere As Boolean = Check_SnoIsThere Or Check_StartAmtIsThere Or Check_EndAmtIsThere
                        If (Check_EveryIsThere And Val(.Item(FlexRedeem_Every, ini).Value) = 0.0) Then
                            ShowMsg(Me.Name, , "Every point cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item(FlexRedeem_Every, ini)
                            .Focus()
                            Return False
                        ElseIf (Check_EveryIsThere And Val(.Item(FlexRedeem_RewardAmt, ini).Value) = 0.0) Then
                            ShowMsg(Me.Name, , "Reward amount cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item(FlexRedeem_RewardAmt, ini)
                            .Focus()
                            Return False
                        End If
                    End If
                Next
            End With
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_Loyalty", ex, , MsgBoxStyle.Critical)
        Finally
            ' Finally runs on every exit, including the early Return False paths, so the temporary
            ' table is always removed and the view disposed.
            Con.Remove_DataTable("Validate_LoyaltyPrg")
            DataView1.Dispose()
        End Try
    End Function
#End Region

End Class
