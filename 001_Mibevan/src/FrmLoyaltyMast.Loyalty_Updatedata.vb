' Saves one loyalty program by writing its header and then its loyalty, redemption and gift rows
' from the three grids, all inside one database transaction. Each insert or delete helper returns
' an error text, and any non-empty text is thrown so the single Catch rolls back every write.
' Within the loyalty and redeem loops, each row's running total of earlier rows is put into the
' grid before that row's insert call. The function returns True only after the commit.
Option Explicit On

Partial Public Class FrmLoyaltyMast
    Inherits System.Windows.Forms.Form

    Private Function Updatedata() As Boolean
        Updatedata = False
        Dim LngMaxID As Long = 0
        Dim mY As String = String.Empty

        ModItemGrid_Const.GridCheckandEndEdit(Dgv_Loyalty)
        ModItemGrid_Const.GridCheckandEndEdit(Dgv_Redeem)

        ' Validation runs before the connection is opened, so a failed check leaves nothing to
        ' roll back.
        If Validate_Loyalty() = False Then
            Exit Function
        End If
        Try
            Dim i As Integer
            Dim amount As Double
            Dim diffamt As Double
            Dim startVal As Double
            Dim endVal As Double
            Dim MyType As String = String.Empty

            ModCommon_Variables.Con.Open()
            ModCommon_Variables.Con.BeginTransaction()

            ' A positive code means an existing record, and MyType becomes "Edit"; otherwise it
            ' stays empty and a new record is created.
            If Val(Txt_Code.Text) > 0 Then
                MyType = "Edit"
            End If
            If MyType = String.Empty Then
                ' Set_RefNum runs only after the header insert succeeds, and inside the same
                ' transaction, so a failure also undoes the reference number update.
                LngMaxID = Get_RefNum("Loyalty Master", True)
                mY = Insert_LoyPrg_Mast_Head(LoyPrg_Mast, LngMaxID, False)
                If mY <> String.Empty Then
                    Throw New Exception(mY)
                End If
                Set_RefNum("Loyalty Master", Val(LngMaxID))
            Else
                LngMaxID = Val(Txt_Code.Text)
                mY = Insert_LoyPrg_Mast_Head(LoyPrg_Mast, LngMaxID, True)
                If mY <> String.Empty Then
                    Throw New Exception(mY)
                End If
                ' On edit, the header is updated in place and the old detail rows are deleted, so
                ' the loops below rebuild every row.
                mY = Delete_LoyPrg_Mast_Dtl(LoyPrg_Mast, LngMaxID)
                If mY <> String.Empty Then
                    Throw New Exception(mY)
                End If

            End If

            With Dgv_Loyalty
                amount = 0
                diffamt = 0
                ' The loop stops at the first row with no serial number; after the first row, rows
                ' with zero start and end amounts are skipped.
                For i = 0 To .RowCount - 1
                    If Val(.Item(FlexLoy_Sno, i).Value) > 0 Then
                        If i = 0 Or Val(.Item(FlexLoy_StartAmt, i).Value) > 0 Or Val(.Item(FlexLoy_EndAmt, i).Value) > 0 Then
                            startVal = Val(.Item(FlexLoy_StartAmt, i).Value)
                            endVal = Val(.Item(FlexLoy_EndAmt, i).Value)
                            ' The range counts both ends unless it starts at zero. Start 101, end
                            ' 200, every 10, reward 2 gives 200-101+1=100, Int(100/10)=10 and
                            ' 10*2=20 points; start 0, end 100 also gives 20.
                            diffamt = endVal - startVal + IIf(startVal > 0, 1, 0)
                            diffamt = Int(diffamt / Val(.Item(FlexLoy_Every, i).Value)) * Val(.Item(FlexLoy_RewardPoint, i).Value)
                            If diffamt < 0 Then diffamt = 0
                            ' This holds the points from earlier rows only. If rows yield 20 and
                            ' 30, the second row gets 20.
                            .Item(FlexLoy_PrvTotPoint, i).Value = Val(amount)
                            mY = Insert_LoyPrg_Mast_Dtl_Loy(LoyPrg_Mast, LngMaxID, i)
                            If mY <> String.Empty Then
                                Throw New Exception(mY)
                            End If
                            amount = Val(amount) + Val(diffamt)
                        End If
                    Else
                        Exit For
                    End If
                Next
            End With

            ' This uses the same running-total method as the loyalty grid, mapping point ranges to
            ' reward amounts.
            With Dgv_Redeem
                amount = 0
                diffamt = 0
                For i = 0 To .RowCount - 1
                    If Val(.Item(FlexRedeem_Sno, i).Value) > 0 Then
                        If i = 0 Or Val(.Item(FlexRedeem_StartPoint, i).Value) > 0 Or Val(.Item(FlexRedeem_EndPoint, i).Value) > 0 Then
                            startVal = Val(.Item(FlexRedeem_StartPoint, i).Value)
                            endVal = Val(.Item(FlexRedeem_EndPoint, i).Value)
                            diffamt = endVal - startVal + IIf(startVal > 0, 1, 0)
                            diffamt = Int(diffamt / Val(.Item(FlexRedeem_Every, i).Value)) * Val(.Item(FlexRedeem_RewardAmt, i).Value)
                            If diffamt < 0 Then diffamt = 0
                            .Item(FlexRedeem_PrvTotAmt, i).Value = Val(amount)
                            mY = Insert_LoyPrg_Mast_Dtl_Redeem(LoyPrg_Mast, LngMaxID, i)
                            If mY <> String.Empty Then
                                Throw New Exception(mY)
                            End If
                            amount = Val(amount) + Val(diffamt)
                        End If
                    Else
                        Exit For
                    End If
                Next
            End With

            ' Gift rows use the same stop and skip rules but have no computed totals.
            With Dgv_Gift
                For i = 0 To .RowCount - 1
                    If Val(.Item(FlexGift_Sno, i).Value) > 0 Then
                        If i = 0 Or Val(.Item(FlexGift_FromRedeemPoint, i).Value) > 0 Or Val(.Item(FlexGift_ToRedeemPoint, i).Value) > 0 Then
                            mY = Insert_LoyPrg_Mast_Gift(LoyPrg_Mast, LngMaxID, i)
                            If mY <> String.Empty Then
                                Throw New Exception(mY)
                            End If
                        End If
                    Else
                        Exit For
                    End If
                Next
            End With

            If Cfg_Centralized_Loyalty Then
                ' The HQ update runs before the commit, so if it fails the local save is rolled
                ' back as well.
                mY = UpdateData_HQ_Loyalty(LngMaxID)
                If mY <> String.Empty Then
                    Throw New Exception(mY)
                End If
            End If


            ModCommon_Variables.Con.CommitTransaction()

            Call Show_RefNo("Loyalty Id : " + Txt_Id.Text + " updated", "")

            Updatedata = True

        Catch ex As Exception
            ' The connection is closed only on failure, and the function returns False.
            ModCommon_Variables.Con.RollBack()
            ModCommon_Variables.Con.Close()
            Call ShowErrorMsg(Me.Name, "Updatedata", ex, "", MsgBoxStyle.Critical)
            Updatedata = False
        End Try
    End Function

End Class
