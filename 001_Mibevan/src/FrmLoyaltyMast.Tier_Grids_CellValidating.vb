' Keeps the end of each range above its start in three tier grids: loyalty amounts, redeem points
' and gift redeem points. One validating handler serves all three grids and picks the rule by the
' sending grid's Name. Rows whose serial column is not a positive number are never checked.
Imports System.Data.SqlClient
Imports Bp_Panel
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class FrmLoyaltyMast
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each field is used both as a cell index and compared with Columns(...).Name, so each must
    ''' hold the column's name.
    ''' </summary>
    Dim FlexLoy_Sno, FlexLoy_StartAmt, FlexLoy_EndAmt As Object
    Dim FlexRedeem_Sno, FlexRedeem_StartPoint, FlexRedeem_EndPoint As Object
    Dim FlexGift_Sno, FlexGift_FromRedeemPoint, FlexGift_ToRedeemPoint As Object

    ''' <summary>
    ''' The handler tells the grids apart by Name, so the three names must differ.
    ''' </summary>
    Dim Dgv_Loyalty As New Bp_Dgv
    Dim Dgv_Redeem As New Bp_Dgv
    Dim Dgv_Gift As New Bp_Dgv

#Region "Dgv_CellValidating"

    ''' <summary>
    ''' Only casts the sender; a sender that is not a Bp_Dgv reaches the error message.
    ''' </summary>
    Private Sub Dgv_CellEndEdit(Sender As Object, e As DataGridViewCellEventArgs)
        Try
            Dim Dgv As Bp_Dgv = DirectCast(Sender, Bp_Dgv)
            Dgv = Nothing
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dgv_CellEndEdit", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Dgv_CellValidating(ByVal Sender As Object, ByVal e As DataGridViewCellValidatingEventArgs)
        Try
            Dim Dgv As Bp_Dgv = DirectCast(Sender, Bp_Dgv)
            With Dgv
                If Dgv.Name = Dgv_Loyalty.Name Then

                    Dim Str As String = .Item(FlexLoy_Sno, .CurrentRow.Index).value
                    ' Val gives 0 for non-numeric text, so such rows skip validation.
                    If Not Val(Str) > 0 Then Exit Sub
                    If .Columns(e.ColumnIndex).Name = FlexLoy_EndAmt Then
                        ' Start 500: typing 500 reverts the edit and keeps focus in the cell, 501
                        ' passes, and 0 passes because of the > 0 guard.
                        If Val(e.FormattedValue) > 0 And Val(e.FormattedValue) <= Val(.Item(FlexLoy_StartAmt, e.RowIndex).value) Then
                            .CancelEdit()
                            e.Cancel = True
                        End If
                    End If

                ElseIf Dgv.Name = Dgv_Redeem.Name Then
                    Dim Str As String = .Item(FlexRedeem_Sno, .CurrentRow.Index).value
                    If Not Val(Str) > 0 Then Exit Sub
                    If .Columns(e.ColumnIndex).Name = FlexRedeem_EndPoint Then
                        ' Same rule as the loyalty grid, applied to redeem points.
                        If Val(e.FormattedValue) > 0 And Val(e.FormattedValue) <= Val(.Item(FlexRedeem_StartPoint, e.RowIndex).value) Then
                            .CancelEdit()
                            e.Cancel = True
                        End If
                    End If

                ElseIf Dgv.Name = Dgv_Gift.Name Then
                    Dim Str As String = .Item(FlexGift_Sno, .CurrentRow.Index).value
                    If Not Val(Str) > 0 Then Exit Sub
                    If .Columns(e.ColumnIndex).Name = FlexGift_ToRedeemPoint Then
                        ' Same rule, applied to gift redeem points.
                        If Val(e.FormattedValue) > 0 And Val(e.FormattedValue) <= Val(.Item(FlexGift_FromRedeemPoint, e.RowIndex).value) Then
                            .CancelEdit()
                            e.Cancel = True
                        End If
                    End If
                End If

            End With
            Dgv = Nothing
        Catch ex As Exception
            ' Reports errors with the handler's name and does not rethrow.
            ShowErrorMsg(Me.Name, "Dgv_CellValidating", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


#End Region

End Class
