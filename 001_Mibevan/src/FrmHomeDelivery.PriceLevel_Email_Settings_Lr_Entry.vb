' Writes the delivery form's grid rows and input fields to the database: price-level detail rows,
' email settings (a head row per screen type plus a detail row per ledger) and LR invoice lines.
' Each routine builds one SQL statement by appending to the shared Sql field and runs it through
' Con.Execute, so each call overwrites whatever statement was built before. Most routines return
' an empty string on success and the exception message on failure. The form decides when each is
' called; none of them call each other.
Imports System.Data.SqlClient
Imports System.Globalization
Imports ZendeNo

Partial Public Class FrmHomeDelivery
    Inherits Form

    '-----------------Email Setting---------------------

    '---------------COMBO AUTO FILL------------------

    Private Function Update_AutoFix_PriceLevel(ByVal RowCount As Integer)
        Try
            With Dgv_Deliv
                Sql = "Update Mast_Price_Level_Dtl "
                Sql += " set "
                If .Tag = Btn_LoadDist.Name Then
                    Sql += "Pl_Code = " & Val(.Item(FlexFs_Code, RowCount).Value)
                Else
                    Sql += "Pl_Code = " & Val(TxtDistCode.Text)
                End If
                If .Tag = Btn_LoadItem.Name Then
                    Sql += ", Pl_Item_Code = " & Val(.Item(FlexFs_Code, RowCount).Value)
                ElseIf (.Tag = "" Or .Tag = Btn_LoadDist.Name) And Val(TxtItemCode.Text) <> 0 Then
                    Sql += ", Pl_Item_Code = " & Val(TxtItemCode.Text)
                Else
                    Sql += ", Pl_Item_Code = " & 0
                End If
                If .Tag = Btn_LoadBrand.Name Then
                    Sql += ", Pl_Brand_Code = " & Val(.Item(FlexFs_Code, RowCount).Value)
                ElseIf (.Tag = "" Or .Tag = Btn_LoadDist.Name) And Val(TxtItemCode.Text) = 0 Then
                    Sql += ", Pl_Brand_Code = " & Val(CmbBrand.SelectedValue)
                Else
                    Sql += ", Pl_Brand_Code = " & 0
                End If
                If .Tag = Btn_LoadMfr.Name Then
                    Sql += ", Pl_MFR_Code = " & Val(.Item(FlexFs_Code, RowCount).Value)
                ElseIf (.Tag = "" Or .Tag = Btn_LoadDist.Name) And Val(TxtItemCode.Text) = 0 Then
                    Sql += ", Pl_MFR_Code = " & Val(CmbMfr.SelectedValue)
                Else
                    Sql += ", Pl_MFR_Code = " & 0
                End If
                If .Tag = Btn_LoadMajor.Name Then
                    Sql += ", Pl_Major_Code = " & Val(.Item(FlexFs_Code, RowCount).Value)
                ElseIf (.Tag = "" Or .Tag = Btn_LoadDist.Name) And Val(TxtItemCode.Text) = 0 Then
                    Sql += ", Pl_Major_Code = " & Val(CmbMaj.SelectedValue)
                Else
                    Sql += ", Pl_Major_Code = " & 0
                End If

                If .Tag = Btn_LoadMinor.Name Then
                    Sql += ", Pl_Minor_Code = " & Val(.Item(FlexFs_Code, RowCount).Value)
                ElseIf (.Tag = "" Or .Tag = Btn_LoadDist.Name) And Val(TxtItemCode.Text) = 0 Then
                    Sql += ", Pl_Minor_Code = " & Val(CmbMin.SelectedValue)
                Else
                    Sql += ", Pl_Minor_Code = " & 0
                End If
                If .Tag = Btn_LoadInter.Name Then
                    Sql += ", Pl_Inter_Code = " & Val(.Item(FlexFs_Code, RowCount).Value)
                ElseIf (.Tag = "" Or .Tag = Btn_LoadDist.Name) And Val(TxtItemCode.Text) = 0 Then
                    Sql += ", Pl_Inter_Code = " & Val(CmbInt.SelectedValue)
                Else
                    Sql += ", Pl_Inter_Code = " & 0
                End If

                ' The pricing columns always come from the row itself, whatever load mode set the
                ' key columns above.
                Sql += ", Pl_Action = " & Val(.Item(FlexFs_Action, RowCount).Value)
                Sql += ", Pl_On = " & Val(.Item(FlexFs_On, RowCount).Value)
                Sql += ", Pl_Perc = " & Val(.Item(FlexFs_Perc, RowCount).Value)
                Sql += ", Pl_RoundOff_Paise = " & Val(.Item(FlexFs_RoundOff, RowCount).Value)
                Sql += ", Pl_RoundOff_by = " & Val(.Item(FlexFs_RoundOpt, RowCount).Value)
                Sql += ", Pl_Value = " & Val(.Item(FlexFs_Value, RowCount).Value)
                Sql += ", User_Id = '" & Login_Id & "'"
                Sql += ", Ctr_Code = '" & Till_Name & "'"
                Sql += ", Ts = getdate()"
                Sql += " where Pl_No = " & Val(.Item(FlexFs_No, RowCount).Value)
                Con.Execute(Sql)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_AutoFix_PriceLevel", ex, "", MsgBoxStyle.Critical)
            ' The error is shown to the user here and also returned, so the caller only needs to
            ' check for a non-empty result.
            Return ex.Message
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Removes the price-level detail row whose Pl_No is in the given grid row.
    ''' </summary>
    Private Function Delete_AutoFix_PriceLevel(ByVal RowCount As Integer)
        Try
            With Dgv_Deliv
                Sql = "Delete Mast_Price_Level_Dtl"
                Sql += " where Pl_No = " & Val(.Item(FlexFs_No, RowCount).Value)
                Con.Execute(Sql)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Delete_AutoFix_PriceLevel", ex, "", MsgBoxStyle.Critical)
            Return ex.Message
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Stores the email settings for the screen type in CmbType. The invoice-named text boxes carry
    ''' the values: TxtItemName holds the address, Txt_Grn_Dt the host, Txt_Inv_Dt the port,
    ''' Txt_Inv_No the user name and Txt_Inv_Amt the password.
    ''' </summary>
    Private Function Insert_Email_Settings() As String
        Try
            Sql = "Insert into Mast_Email_Head "
            Sql += "( Email_Screen_Code"
            Sql += ", Email_Id"
            Sql += ", Email_Smtp_Host"
            Sql += ", Email_Smtp_Port"
            Sql += ", Email_Smtp_UserName"
            Sql += ", Email_Smtp_Password"
            Sql += ", User_Id"
            Sql += ", Ctr_Code"
            Sql += ", Ts"
            Sql += ") values ("
            Sql &= Val(CmbType.SelectedValue)
            ' Doubling single quotes keeps a quote typed in a field from ending the SQL string
            ' literal early.
            Sql += ",'" & Replace(Trim(TxtItemName.Text), "'", "''") & "'"
            Sql += ",'" & Replace(Trim(Txt_Grn_Dt.Text), "'", "''") & "'"
            Sql += "," & Val(Txt_Inv_Dt.Text) 'Port
            Sql += ",'" & Replace(Trim(Txt_Inv_No.Text), "'", "''") & "'"
            Sql += ",'" & Replace(Trim(Txt_Inv_Amt.Text), "'", "''") & "'" 'Password
            Sql += ", '" & Login_Id & "'"
            Sql += ", '" & Till_Name & "'"
            Sql += ", getdate()"
            Sql += ")"
            Con.Execute(Sql)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Insert_Email_Settings", ex, "", MsgBoxStyle.Critical)
            Return ex.Message
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Rewrites the head row for the selected screen code. Unlike the insert, it lowercases the
    ''' email address. Errors are only displayed, because this is a Sub and reports nothing to its
    ''' caller.
    ''' </summary>
    Private Sub Update_Email_Setting()
        Try
            Sql = "Update Mast_Email_Head set "
            Sql += " Email_Id = '" & Replace(Trim(TxtItemName.Text).ToLower, "'", "''") & "'"
            Sql += ", Email_Smtp_Host = '" & Replace(Trim(Txt_Grn_Dt.Text), "'", "''") & "'"
            Sql += ", Email_Smtp_Port = " & Val(Txt_Inv_Dt.Text)
            Sql += ", Email_Smtp_UserName = '" & Replace(Trim(Txt_Inv_No.Text), "'", "''") & "'"
            Sql += ", Email_Smtp_Password = '" & Replace(Trim(Txt_Inv_Amt.Text), "'", "''") & "'"
            Sql += " where Email_Screen_Code = " & Val(CmbType.SelectedValue)
            Con.Execute(Sql)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_Email_Setting", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Adds a detail row linking the screen type to the ledger in TxtDistCode. The row starts with
    ''' an empty email address and a status of 1, and Update_Email_Setting_Dtl later fills in the
    ''' address and status.
    ''' </summary>
    Private Function Insert_Email_Settings_Dtl() As String
        Try
            Sql = "Insert into Mast_Email_Dtl "
            Sql += "( Email_Screen_Code"
            Sql += ", Email_Ledger_Code"
            Sql += ", Email_Id"
            Sql += ", Email_Status"
            Sql += ", User_Id"
            Sql += ", Ctr_Code"
            Sql += ", Ts"
            Sql += ") values ("
            Sql &= Val(CmbType.SelectedValue)
            Sql += "," & Val(TxtDistCode.Text)
            Sql += ",''" 'Email_Id
            Sql += "," & 1
            Sql += ", '" & Login_Id & "'"
            Sql += ", '" & Till_Name & "'"
            Sql += ", getdate()"
            Sql += ")"
            Con.Execute(Sql)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Insert_Email_Settings_Dtl", ex, "", MsgBoxStyle.Critical)
            Return ex.Message
        End Try
        Return ""
    End Function
    Private Function Update_Email_Setting_Dtl()
        Try
            ' A negative Tag skips all work, and Exit Function then returns Nothing rather than
            ' True or False.
            If Dgv_Deliv.Tag < 0 Then Exit Function
            If Val(TxtDistCode.Text) = 0 Then
                Bp_Confirm("Distributor cannot be empty", "Empty", MessageBoxIcon.Information)
                Return False
            End If
            ' A nonzero action in CmbAction requires an address in Txt_Grn_Amt. A zero action
            ' allows a blank address.
            If CmbAction.SelectedValue <> 0 And Trim(Txt_Grn_Amt.Text) = "" Then
                Bp_Confirm("Email ID cannot be empty", "Empty", MessageBoxIcon.Information)
                CmbAction.Focus()
                Return False
            End If
            ' The row is matched on both the screen code and the ledger code, the same pair that
            ' Insert_Email_Settings_Dtl writes.
            Sql = "Update Mast_Email_Dtl set "
            Sql += " Email_Id = '" & Replace(Trim(Txt_Grn_Amt.Text).ToLower, "'", "''") & "'"
            Sql += ", Email_Status = " & Val(CmbAction.SelectedValue)
            Sql += " where Email_Screen_Code = " & Val(CmbType.SelectedValue)
            Sql += " and Email_Ledger_Code = " & Val(TxtDistCode.Text)
            Con.Execute(Sql)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_Email_Setting_Dtl", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Inserts one LR invoice line from a grid row, with Code as the sequence number and Lr_Sno as
    ''' the line number. The package count, purchase number and status are written as 0, and the
    ''' company and location come from the form's multiple-company properties. Errors are returned
    ''' without being displayed, so the caller must report them.
    ''' </summary>
    Private Function Insert_Lr_Entry(ByVal RowCount As Integer, ByVal Code As Long, ByVal RefCode As Long, ByVal Lr_Sno As Integer) As String
        Dim ErrMsg As String = String.Empty
        Try
            Sql = "Insert Into Tran_Lr_Dtl ("
            Sql += "Lr_Seq_No"
            Sql += ", Lr_Sno"
            Sql += ", Lr_Inv_No"
            Sql += ", Lr_Inv_Amt"
            Sql += ", Lr_Inv_Date"
            Sql += ", Lr_No_Of_Packages"
            Sql += ", Lr_Purc_No"
            Sql += ", Lr_Comp"
            Sql += ", Lr_Loca"
            Sql += ", Lr_Status"
            Sql += ", Ts)"
            Sql += " Values ("
            Sql += " " & Code & ","
            Sql += " " & Lr_Sno & ","
            Sql += " '" & Replace("" & Dgv_Deliv.Item(FlexLr_Inv_No, RowCount).Value, "'", "''") & "',"
            ' Formatting with the invariant culture always writes a dot as the decimal separator,
            ' whatever the machine's regional settings.
            Sql += " " & Convert.ToDecimal(Dgv_Deliv.Item(FlexLr_Inv_Amt, RowCount).Value).ToString(CultureInfo.InvariantCulture) & ","
            ' Reorders a day-first date into month-first order. For example, "25/12/2024" gives
            ' Mid 4,3 = "12/", Mid 1,3 = "25/" and Mid 7,4 = "2024", which together make
            ' "12/25/2024". This assumes a two-digit day and month with single-character
            ' separators.
            Sql += " '" & Replace(Mid(Dgv_Deliv.Item(FlexLr_Inv_Date, RowCount).Value, 4, 3) & Mid(Dgv_Deliv.Item(FlexLr_Inv_Date, RowCount).Value, 1, 3) & Mid(Dgv_Deliv.Item(FlexLr_Inv_Date, RowCount).Value, 7, 4), "'", "''") & "',"
            Sql += " " & 0 & ","
            Sql += " " & 0 & ","
            Sql += " " & Prop_Multiple_Company_Code & ","
            Sql += " " & Prop_Multiple_Location_Code & ","
            Sql += " " & 0 & ","
            Sql += " " & "getdate())"
            Con.Execute(Sql)
            Return ErrMsg
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Class
