' Writes rows of the Dgv_Deliv grid into two master tables by building SQL text in the shared Sql
' variable and passing it to Con.Execute. Three functions insert, update or delete an auto-fix
' selling record for one grid row. A fourth inserts a price-level detail row, and the grid's Tag,
' which holds a load button's name, decides which of its code columns come from the row. Each
' function reads cells through Val and stamps the login id, till name and server time. On failure
' it shows the error and returns its message instead of throwing.
Imports System.Data.SqlClient
Imports ZendeNo
Imports Bp_Panel
Imports Bpartner.SearchView
Imports Bpartner.ModCommon_Variables
Partial Public Class FrmHomeDelivery
    Inherits System.Windows.Forms.Form

    '-----------------------------------------
    ''' <summary>
    ''' Builds and runs one insert for the grid row at index RowCount. It returns "" on success, or
    ''' the error message after showing it, so callers can test for an empty result.
    ''' </summary>
    Private Function Insert_Repack_AutoFix_Selling(ByVal RowCount As Integer)
        Try
            '---------------------------------- insert header ----------------------------------------- 
            Sql = "Insert into Mast_Repack_AutoFix_Selling "
            ' The column names must stay in the same order as the values appended in the With
            ' block below, so adding a column means adding its value at the same position.
            Sql = Sql & "( SelFix_Item_Code"
            Sql = Sql & ", SelFix_Perc"
            Sql = Sql & ", SelFix_Value"
            Sql = Sql & ", SelFix_Extra_Perc_1"
            Sql = Sql & ", SelFix_Extra_Value_1"
            Sql = Sql & ", SelFix_Extra_Perc_2"
            Sql = Sql & ", SelFix_Extra_Value_2"
            Sql = Sql & ", SelFix_Extra_Perc_3"
            Sql = Sql & ", SelFix_Extra_Value_3"
            Sql = Sql & ", SelFix_RoundOff_Paise"
            Sql = Sql & ", SelFix_RoundOff_by"
            Sql = Sql & ", User_Id"
            Sql = Sql & ", Ctr_Code"
            Sql = Sql & ", Ts"
            Sql = Sql & ") values ("
            With Dgv_Deliv
                ' Val turns each cell into a number, so an empty cell is written as 0, "12.5" as
                ' 12.5 and "12abc" as 12. The numbers go into the statement unquoted.
                Sql = Sql & Val(.Item(FlexFs_Code, RowCount).Value)
                Sql = Sql & "," & Val(.Item(FlexFs_Perc, RowCount).Value)
                Sql = Sql & "," & Val(.Item(FlexFs_Value, RowCount).Value)
                Sql = Sql & "," & Val(.Item(FlexFs_Extra_Perc_1, RowCount).Value)
                Sql = Sql & "," & Val(.Item(FlexFs_Extra_Value_1, RowCount).Value)
                Sql = Sql & "," & Val(.Item(FlexFs_Extra_Perc_2, RowCount).Value)
                Sql = Sql & "," & Val(.Item(FlexFs_Extra_Value_2, RowCount).Value)
                Sql = Sql & "," & Val(.Item(FlexFs_Extra_Perc_3, RowCount).Value)
                Sql = Sql & "," & Val(.Item(FlexFs_Extra_Value_3, RowCount).Value)
                Sql = Sql & "," & Val(.Item(FlexFs_RoundOff, RowCount).Value)
                Sql = Sql & "," & Val(.Item(FlexFs_RoundOpt, RowCount).Value)

                ' Single quotes are doubled so the text stays inside its SQL literal: ab'c is
                ' written as 'ab''c'.
                Sql = Sql & ", '" & Replace(Login_Id, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(Till_Name, "'", "''") & "'"
                ' getdate() takes the timestamp from the database server, not the client clock.
                Sql = Sql & ", getdate()"
                Sql = Sql & ")"

            End With
            ' Any failure while building or running the statement lands in the Catch below.
            Con.Execute(Sql)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Insert_Repack_AutoFix_Selling", ex, "", MsgBoxStyle.Critical)
            ' The message is returned after the dialog is shown, so a caller can tell failure from
            ' the "" returned on success.
            Return ex.Message
        End Try
        Return "" 'R8.7
    End Function
    Private Function Update_Repack_AutoFix_Selling(ByVal RowCount As Integer)
        Try

            '-------------------------------
            With Dgv_Deliv
                '---------------- Update Code Starts Here
                Sql = "Update Mast_Repack_AutoFix_Selling "

                ' The same values as the insert are written, except the item code, which is used
                ' only to find the row.
                Sql = Sql & "set SelFix_Perc = " & Val(.Item(FlexFs_Perc, RowCount).Value)
                Sql = Sql & ", SelFix_Value = " & Val(.Item(FlexFs_Value, RowCount).Value)
                Sql = Sql & ", SelFix_Extra_Perc_1 = " & Val(.Item(FlexFs_Extra_Perc_1, RowCount).Value)
                Sql = Sql & ", SelFix_Extra_Value_1 = " & Val(.Item(FlexFs_Extra_Value_1, RowCount).Value)
                Sql = Sql & ", SelFix_Extra_Perc_2 = " & Val(.Item(FlexFs_Extra_Perc_2, RowCount).Value)
                Sql = Sql & ", SelFix_Extra_Value_2 = " & Val(.Item(FlexFs_Extra_Value_2, RowCount).Value)
                Sql = Sql & ", SelFix_Extra_Perc_3 = " & Val(.Item(FlexFs_Extra_Perc_3, RowCount).Value)
                Sql = Sql & ", SelFix_Extra_Value_3 = " & Val(.Item(FlexFs_Extra_Value_3, RowCount).Value)
                Sql = Sql & ", SelFix_RoundOff_Paise = " & Val(.Item(FlexFs_RoundOff, RowCount).Value)
                Sql = Sql & ", SelFix_RoundOff_by = " & Val(.Item(FlexFs_RoundOpt, RowCount).Value)
                Sql = Sql & ", User_Id = '" & Replace(Login_Id, "'", "''") & "'"
                Sql = Sql & ", Ctr_Code = '" & Replace(Till_Name, "'", "''") & "'"
                Sql = Sql & ", Ts = getdate()"

                ' The row is matched on the FlexFs_No cell. If that cell is blank, Val gives 0,
                ' and if no row matches, nothing changes and the function still returns "".
                Sql = Sql & " where SelFix_Item_Code = " & Val(.Item(FlexFs_No, RowCount).Value)

            End With
            Con.Execute(Sql)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_Repack_AutoFix_Selling", ex, "", MsgBoxStyle.Critical)
            Return ex.Message
        End Try
        Return "" 'R8.7
    End Function
    Private Function Delete_Repack_AutoFix_Selling(ByVal RowCount As Integer)
        Try
            With Dgv_Deliv
                Sql = "Delete Mast_Repack_AutoFix_Selling"
                ' The key comes from the same FlexFs_No cell as the update. A key that matches no
                ' row removes nothing and is still reported as success.
                Sql = Sql & " where SelFix_Item_Code = " & Val(.Item(FlexFs_No, RowCount).Value)
            End With
            Con.Execute(Sql)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Delete_Repack_AutoFix_Selling", ex, "", MsgBoxStyle.Critical)
            Return ex.Message
        End Try
        Return "" 'R8.7
    End Function

    ''' <summary>
    ''' Inserts one Mast_Price_Level_Dtl row for the grid row at RowCount, using the same "" or
    ''' error-message result as the functions above.
    ''' </summary>
    Private Function Insert_AutoFix_PriceLevel(ByVal RowCount As Integer)
        Try
            '---------------------------------- insert header ----------------------------------------- 
            Sql = "Insert into Mast_Price_Level_Dtl "
            Sql = Sql & "( Pl_No"
            Sql = Sql & ", Pl_Code"
            Sql = Sql & ", Pl_Item_Code"
            Sql = Sql & ", Pl_Brand_Code"
            Sql = Sql & ", Pl_MFR_Code"
            Sql = Sql & ", Pl_Major_Code"
            Sql = Sql & ", Pl_Minor_Code"
            Sql = Sql & ", Pl_Inter_Code"
            Sql = Sql & ", Pl_Action"
            Sql = Sql & ", Pl_On"
            Sql = Sql & ", Pl_Perc"
            Sql = Sql & ", Pl_RoundOff_Paise"
            Sql = Sql & ", Pl_RoundOff_by"
            Sql = Sql & ", Pl_Value"
            Sql = Sql & ", User_Id"
            Sql = Sql & ", Ctr_Code"
            Sql = Sql & ", Ts"

            Sql = Sql & ") values ("
            With Dgv_Deliv
                ' Pl_No comes from the row's FlexFs_No cell whatever the Tag holds.
                Sql = Sql & Val(.Item(FlexFs_No, RowCount).Value)
                ' When the grid was loaded by Btn_LoadDist, the distributor code comes from the
                ' row; otherwise it comes from TxtDistCode, with Val giving 0 for blank text.
                If .Tag = Btn_LoadDist.Name Then                        'Distributor
                    Sql = Sql & "," & Val(.Item(FlexFs_Code, RowCount).Value)
                Else
                    Sql = Sql & "," & Val(TxtDistCode.Text)
                End If
                ' The item code comes from the row for an item load. With an empty Tag or a
                ' distributor load, it comes from TxtItemCode when that is non-zero. Otherwise it
                ' is written as 0.
                If .Tag = Btn_LoadItem.Name Then                         'Items
                    Sql = Sql & "," & Val(.Item(FlexFs_Code, RowCount).Value)
                ElseIf (.Tag = "" Or .Tag = Btn_LoadDist.Name) And Val(TxtItemCode.Text) <> 0 Then
                    Sql = Sql & "," & Val(TxtItemCode.Text)
                Else
                    Sql = Sql & "," & 0
                End If

                ' Each group column follows one rule: use the row's code when Tag names that
                ' column's button. With an empty Tag or a distributor load and no item code, use
                ' the matching combo's SelectedValue. Otherwise write 0. Example: Tag =
                ' Btn_LoadBrand.Name and FlexFs_Code = 7 gives brand 7 and item, manufacturer,
                ' major, minor and intermediate all 0. Example: Tag = "" and TxtItemCode = "125"
                ' gives item 125 and every group code 0.
                If .Tag = Btn_LoadBrand.Name Then                       'Brand
                    Sql = Sql & "," & Val(.Item(FlexFs_Code, RowCount).Value)
                ElseIf (.Tag = "" Or .Tag = Btn_LoadDist.Name) And Val(TxtItemCode.Text) = 0 Then
                    Sql = Sql & "," & Val(CmbBrand.SelectedValue)
                Else
                    Sql = Sql & "," & 0
                End If

                If .Tag = Btn_LoadMfr.Name Then                         'Manufacturer
                    Sql = Sql & "," & Val(.Item(FlexFs_Code, RowCount).Value)
                ElseIf (.Tag = "" Or .Tag = Btn_LoadDist.Name) And Val(TxtItemCode.Text) = 0 Then
                    Sql = Sql & "," & Val(CmbMfr.SelectedValue)
                Else
                    Sql = Sql & "," & 0
                End If

                If .Tag = Btn_LoadMajor.Name Then                       'SubGroup Major
                    Sql = Sql & "," & Val(.Item(FlexFs_Code, RowCount).Value)
                ElseIf (.Tag = "" Or .Tag = Btn_LoadDist.Name) And Val(TxtItemCode.Text) = 0 Then
                    Sql = Sql & "," & Val(CmbMaj.SelectedValue)
                Else
                    Sql = Sql & "," & 0
                End If

                If .Tag = Btn_LoadMinor.Name Then                       'SubGroup Minor
                    Sql = Sql & "," & Val(.Item(FlexFs_Code, RowCount).Value)
                ElseIf (.Tag = "" Or .Tag = Btn_LoadDist.Name) And Val(TxtItemCode.Text) = 0 Then
                    Sql = Sql & "," & Val(CmbMin.SelectedValue)
                Else
                    Sql = Sql & "," & 0
                End If

                If .Tag = Btn_LoadInter.Name Then                       'Intermediate
                    Sql = Sql & "," & Val(.Item(FlexFs_Code, RowCount).Value)
                ElseIf (.Tag = "" Or .Tag = Btn_LoadDist.Name) And Val(TxtItemCode.Text) = 0 Then
                    Sql = Sql & "," & Val(CmbInt.SelectedValue)
                Else
                    Sql = Sql & "," & 0
                End If

                ' Action, On, percent, round-off, round-off option and value always come from the
                ' row, in the column order listed above.
                Sql = Sql & "," & Val(.Item(FlexFs_Action, RowCount).Value)
                Sql = Sql & "," & Val(.Item(FlexFs_On, RowCount).Value)
                Sql = Sql & "," & Val(.Item(FlexFs_Perc, RowCount).Value)
                Sql = Sql & "," & Val(.Item(FlexFs_RoundOff, RowCount).Value)
                Sql = Sql & "," & Val(.Item(FlexFs_RoundOpt, RowCount).Value)
                Sql = Sql & "," & Val(.Item(FlexFs_Value, RowCount).Value)
                Sql = Sql & ", '" & Replace(Login_Id, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(Till_Name, "'", "''") & "'"
                Sql = Sql & ", getdate()"
                Sql = Sql & ")"

            End With
            ' Nothing checks for an existing row with the same codes before this runs, so any
            ' duplicate handling is left to the table itself.
            Con.Execute(Sql)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Insert_AutoFix_PriceLevel", ex, "", MsgBoxStyle.Critical)
            Return ex.Message
        End Try
        ' Reaching here means Con.Execute returned without an exception.
        Return "" 'R8.7
    End Function

End Class
