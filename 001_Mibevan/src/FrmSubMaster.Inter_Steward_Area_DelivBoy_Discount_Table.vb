' Saves six kinds of master record (interior categories, stewards, areas, delivery boys, discounts
' and tables) from one shared set of form controls into their SQL tables. Each save function runs
' its own validator, then opens Con with a transaction and either inserts a new row when
' ActionType is empty or updates the row whose code is in TxtMajCode. An insert takes the next
' code from that master's Ref_Number row, writes it back into TxtMajCode (and usually a prefixed
' default into a blank TxtMajId), then stores the new counter, all in the same transaction. Every
' function returns True after commit, or False on failed validation or on any error, which is
' rolled back and shown through ShowErrorMsg. Because TxtMajCode, TxtMajId, TxtMajName,
' ChkMajStatus and the other controls serve all six masters, the caller must fill them for the
' master being saved.
Partial Public Class FrmSubMaster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the table save reads this combo; its SelectedValue passes through Val, so a value with
    ''' no leading number stores price level 0.
    ''' </summary>
    Friend WithEvents CmbMajPriceLevel As System.Windows.Forms.ComboBox

#Region "Interior Master"

    ''' <summary>
    ''' Returns False before touching the database when Validateall_CatInterMast fails.
    ''' </summary>
    Private Function UpdateData_Inter() As Boolean
        If Not Validateall_CatInterMast() Then Return False
        Dim SrlNo As Long
        Try
            Dim Status As Integer = 0

            ' The checkbox becomes a plain 1 or 0 so it can be concatenated straight into the SQL
            ' text.
            If ChkMajStatus.Checked = True Then
                Status = 1
            End If

            Con.Open()
            ' The counter read, the insert and the counter write share this transaction, so an
            ' error at any step rolls back all of them together.
            Con.BeginTransaction()

            ' An empty ActionType means a new record; any other value edits the record already
            ' shown.
            If ActionType = "" Then
                ' This update changes nothing, but inside the transaction it locks the counter row
                ' before the read below, so two saves of the same master cannot both read the same
                ' next number.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'CatInter Master'")
                ' Example: a stored ref_number of 41 gives SrlNo 42; a NULL ref_number gives 1
                ' through isnull.
                SrlNo = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'CatInter Master'")
                ' The new code is shown on the form, so the same textbox that keys later updates
                ' now holds this row's key.
                TxtMajCode.Text = Val(SrlNo)
                ' A default id such as "I42" is built only when the user left the id blank; a
                ' typed id is kept as entered.
                If TxtMajId.Text = "" Then
                    TxtMajId.Text = "I" & Val(SrlNo)
                End If

                Sql = "Insert into Mast_Category_Inter "
                Sql = Sql & " (Int_Code, Int_Id, Int_Name, Int_Status, Ts)"
                Sql = Sql & " values "
                Sql = Sql & "(" & Val(TxtMajCode.Text)
                ' Doubling single quotes keeps text inside the SQL literal: Chef's Corner is sent
                ' as 'Chef''s Corner'.
                Sql = Sql & ", '" & Replace(TxtMajId.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtMajName.Text, "'", "''") & "'"
                Sql = Sql & ", " & Status
                Sql = Sql & ", getdate()"
                Sql = Sql & ")"

                Con.Execute(Sql)

                ' The counter is advanced only after the insert has run; if the insert throws,
                ' this line is skipped and the rollback keeps the old number.
                Con.Execute("Update Ref_Number set ref_number = " & Val(SrlNo) & " where Ref_Type = 'CatInter Master'")

            Else
                ' TxtMajCode is not changed here, so it must already hold the edited row's code;
                ' an empty box becomes 0 through Val and updates only a row with code 0.
                Sql = "Update Mast_Category_Inter set"
                Sql = Sql & " Int_Id = '" & Replace(TxtMajId.Text, "'", "''") & "'"
                Sql = Sql & ", Int_Name = '" & Replace(TxtMajName.Text, "'", "''") & "'"
                Sql = Sql & ", Int_Status = " & Status
                Sql = Sql & ", Ts = Getdate()"
                Sql = Sql & " where Int_Code = " & Val(TxtMajCode.Text)
                Con.Execute(Sql)

            End If

            Con.CommitTransaction()
        Catch ex As Exception
            ' The error path rolls back, closes, reports the form and method name, and returns
            ' False so the caller can tell the save failed.
            Con.RollBack()
            Con.Close()
            Call ShowErrorMsg(Me.Name, "UpdateData_Inter", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            ' Finally runs on both paths, including after the Return in Catch, so the connection
            ' is closed whatever happens.
            Con.Close()
        End Try
        Return True
    End Function

#End Region

#Region "Steward Master"

    ''' <summary>
    ''' Follows the interior save step for step against Mast_Steward, adding a display order from
    ''' TxtMajOrder.
    ''' </summary>
    Private Function UpdateData_Steward() As Boolean
        If Not Validateall_StewardMast() Then Return False
        Dim SrlNo As Long
        Try
            Dim Status As Integer = 0

            If ChkMajStatus.Checked = True Then
                Status = 1
            End If

            Con.Open()
            Con.BeginTransaction()

            If ActionType = "" Then
                ' Locks the 'Steward Master' counter row for the rest of the transaction before it
                ' is read.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Steward Master'")
                SrlNo = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Steward Master'")
                TxtMajCode.Text = Val(SrlNo)
                If TxtMajId.Text = "" Then
                    ' Example: counter 6 gives code 7 and, for a blank id, "S7".
                    TxtMajId.Text = "S" & Val(SrlNo)
                End If

                Sql = "Insert into Mast_Steward "
                Sql = Sql & " (Stew_Code, Stew_Id, Stew_Name, Stew_Order, Stew_Status, Ts)"
                Sql = Sql & " values "
                Sql = Sql & "(" & Val(TxtMajCode.Text)
                Sql = Sql & ", '" & Replace(TxtMajId.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtMajName.Text, "'", "''") & "'"
                ' Val reads the leading number of the order text: "3" and "3a" both give 3, and a
                ' blank box gives 0.
                Sql = Sql & ", " & Val(TxtMajOrder.Text)
                Sql = Sql & ", " & Status
                Sql = Sql & ", getdate()"
                Sql = Sql & ")"

                Con.Execute(Sql)

                ' Writes back the same number shown in TxtMajCode, so the next insert starts one
                ' higher.
                Con.Execute("Update Ref_Number set ref_number = " & Val(SrlNo) & " where Ref_Type = 'Steward Master'")

            Else
                Sql = "Update Mast_Steward set"
                Sql = Sql & " Stew_Id = '" & Replace(TxtMajId.Text, "'", "''") & "'"
                Sql = Sql & ", Stew_Name = '" & Replace(TxtMajName.Text, "'", "''") & "'"
                ' On edit the order is rewritten from the textbox as well, so clearing it stores
                ' 0.
                Sql = Sql & ", Stew_Order = " & Val(TxtMajOrder.Text)
                Sql = Sql & ", Stew_Status = " & Status
                Sql = Sql & ", Ts = Getdate()"
                Sql = Sql & " where Stew_Code = " & Val(TxtMajCode.Text)
                Con.Execute(Sql)

            End If

            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            Call ShowErrorMsg(Me.Name, "UpdateData_Steward", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function

#End Region

#Region "Area Master"

    ''' <summary>
    ''' Same flow for Mast_Area, except the status comes straight from the checkbox state rather
    ''' than a 1/0 local.
    ''' </summary>
    Private Function UpdateData_Area() As Boolean
        If Not Validateall_AreaMast() Then Return False
        Dim SrlNo As Long
        Try

            Con.Open()
            Con.BeginTransaction()

            If ActionType = "" Then
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Area Master'")
                SrlNo = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Area Master'")
                TxtMajCode.Text = Val(SrlNo)
                If TxtMajId.Text = "" Then
                    ' A blank id becomes "A" plus the new code, such as "A12".
                    TxtMajId.Text = "A" & Val(SrlNo)
                End If

                Sql = "Insert into Mast_Area "
                Sql = Sql & " (Area_Code, Area_Id, Area_Name, Area_Status, Ts)"
                Sql = Sql & " values "
                Sql = Sql & "(" & Val(TxtMajCode.Text)
                Sql = Sql & ", '" & Replace(TxtMajId.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtMajName.Text, "'", "''") & "'"
                ' The CheckState enum is concatenated as its number: Unchecked gives 0, Checked
                ' gives 1 and Indeterminate gives 2.
                Sql = Sql & ", " & ChkMajStatus.CheckState
                Sql = Sql & ", getdate()"
                Sql = Sql & ")"

                Con.Execute(Sql)

                ' TxtMajCode was set from SrlNo above, so this writes the same counter value the
                ' other masters write from SrlNo.
                Con.Execute("Update Ref_Number set ref_number = " & Val(TxtMajCode.Text) & " where Ref_Type = 'Area Master'")

            Else
                Sql = "Update Mast_Area set"
                Sql = Sql & " Area_Id = '" & Replace(TxtMajId.Text, "'", "''") & "'"
                Sql = Sql & ", Area_Name = '" & Replace(TxtMajName.Text, "'", "''") & "'"
                ' The edit path stores the checkbox state the same numeric way as the insert.
                Sql = Sql & ", Area_Status = " & ChkMajStatus.CheckState
                Sql = Sql & ", Ts = Getdate()"
                Sql = Sql & " where Area_Code = " & Val(TxtMajCode.Text)
                Con.Execute(Sql)

            End If

            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            Call ShowErrorMsg(Me.Name, "UpdateData_Area", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function

#End Region

#Region "Delivery Boy"
    ''' <summary>
    ''' Same flow for Mast_Delivery_Boy, with a mobile number taken from TxtMajMobile.
    ''' </summary>
    Private Function UpdateData_DelivBoy() As Boolean
        If Not Validateall_DeliveryBoyMast() Then Return False
        Dim SrlNo As Long
        Try
            Dim Status As Integer = 0

            If ChkMajStatus.Checked = True Then
                Status = 1
            End If

            Con.Open()
            Con.BeginTransaction()

            If ActionType = "" Then
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'DeliveryBoy Master'")
                SrlNo = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'DeliveryBoy Master'")
                TxtMajCode.Text = Val(SrlNo)
                If TxtMajId.Text = "" Then
                    ' The default id prefix has two letters here: counter 4 gives code 5 and id
                    ' "DB5".
                    TxtMajId.Text = "DB" & Val(SrlNo)
                End If

                Sql = "Insert into Mast_Delivery_Boy "
                Sql = Sql & " (DelBoy_Code, DelBoy_Id, DelBoy_Name, DelBoy_Mobile, DelBoy_Status, Ts)"
                Sql = Sql & " values "
                Sql = Sql & "(" & Val(TxtMajCode.Text)
                Sql = Sql & ", '" & Replace(TxtMajId.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtMajName.Text, "'", "''") & "'"
                ' The mobile is quoted as text rather than passed through Val, so leading zeros
                ' and any punctuation are stored as typed.
                Sql = Sql & ", '" & Replace(TxtMajMobile.Text, "'", "''") & "'"
                Sql = Sql & ", " & Status
                Sql = Sql & ", getdate()"
                Sql = Sql & ")"

                Con.Execute(Sql)

                ' Advances the 'DeliveryBoy Master' counter only after the insert above ran.
                Con.Execute("Update Ref_Number set ref_number = " & Val(SrlNo) & " where Ref_Type = 'DeliveryBoy Master'")

            Else
                Sql = "Update Mast_Delivery_Boy set"
                Sql = Sql & " DelBoy_Id = '" & Replace(TxtMajId.Text, "'", "''") & "'"
                Sql = Sql & ", DelBoy_Name = '" & Replace(TxtMajName.Text, "'", "''") & "'"
                ' Editing rewrites the mobile too, so an emptied box stores an empty string.
                Sql = Sql & ", DelBoy_Mobile = '" & Replace(TxtMajMobile.Text, "'", "''") & "'"
                Sql = Sql & ", DelBoy_Status = " & Status
                Sql = Sql & ", Ts = Getdate()"
                Sql = Sql & " where DelBoy_Code = " & Val(TxtMajCode.Text)
                Con.Execute(Sql)

            End If

            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            Call ShowErrorMsg(Me.Name, "UpdateData_DelivBoy", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function
#End Region

#Region "Discount Master"

    ''' <summary>
    ''' Same flow for Mast_Discount, storing the numeric value of TxtMajDiscount as Dis_Perc.
    ''' </summary>
    Private Function UpdateData_Discount() As Boolean
        If Not Validateall_DiscountMast() Then Return False
        Dim SrlNo As Long
        Try
            Dim Status As Integer = 0

            If ChkMajStatus.Checked = True Then
                Status = 1
            End If

            Con.Open()
            Con.BeginTransaction()

            If ActionType = "" Then
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Discount Master'")
                SrlNo = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Discount Master'")
                TxtMajCode.Text = Val(SrlNo)
                If TxtMajId.Text = "" Then
                    ' A blank id becomes "D" plus the new code, such as "D3".
                    TxtMajId.Text = "D" & Val(SrlNo)
                End If

                Sql = "Insert into Mast_Discount "
                Sql = Sql & " (Dis_Code, Dis_Id, Dis_Name, Dis_Perc, Dis_Status, Ts)"
                Sql = Sql & " values "
                Sql = Sql & "(" & Val(TxtMajCode.Text)
                Sql = Sql & ", '" & Replace(TxtMajId.Text, "'", "''") & "'"
                Sql = Sql & ", '" & Replace(TxtMajName.Text, "'", "''") & "'"
                ' Val stops at the first character it cannot read, so "12.5" gives 12.5 and "abc"
                ' gives 0.
                Sql = Sql & ", " & Val(TxtMajDiscount.Text)
                Sql = Sql & ", " & Status
                Sql = Sql & ", getdate()"
                Sql = Sql & ")"

                Con.Execute(Sql)

                ' Advances the 'Discount Master' counter within the same transaction as the
                ' insert.
                Con.Execute("Update Ref_Number set ref_number = " & Val(SrlNo) & " where Ref_Type = 'Discount Master'")

            Else
                Sql = "Update Mast_Discount set"
                Sql = Sql & " Dis_Id = '" & Replace(TxtMajId.Text, "'", "''") & "'"
                Sql = Sql & ", Dis_Name = '" & Replace(TxtMajName.Text, "'", "''") & "'"
                Sql = Sql & ", Dis_Perc = " & Val(TxtMajDiscount.Text)
                Sql = Sql & ", Dis_Status = " & Status
                Sql = Sql & ", Ts = Getdate()"
                Sql = Sql & " where Dis_Code = " & Val(TxtMajCode.Text)
                Con.Execute(Sql)

            End If

            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            Call ShowErrorMsg(Me.Name, "UpdateData_Discount", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function

#End Region

#Region "Table Master"

    ''' <summary>
    ''' Same flow for Mast_Table, but with no default id: TxtMajId is stored as entered, even when
    ''' blank.
    ''' </summary>
    Private Function UpdateData_Table() As Boolean
        If Not Validateall_TableMast() Then Return False
        Dim SrlNo As Long
        Try
            Dim Status As Integer = 0

            If ChkMajStatus.Checked = True Then
                Status = 1
            End If

            Con.Open()
            Con.BeginTransaction()

            If ActionType = "" Then
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Table Master'")
                SrlNo = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Table Master'")
                ' The new code becomes the table number, the key that the update branch matches
                ' on.
                TxtMajCode.Text = Val(SrlNo)

                Sql = "Insert into Mast_Table "
                Sql = Sql & " (Table_No, Table_Id, Table_PriceLevel, Table_ServiceTax, Table_OrderBy, Table_Status, Ts)"
                Sql = Sql & " values "
                Sql = Sql & "(" & Val(TxtMajCode.Text)
                Sql = Sql & ", '" & Replace(TxtMajId.Text, "'", "''") & "'"
                ' Price level comes from the combo's selected value, not its text.
                Sql = Sql & ", " & Val(CmbMajPriceLevel.SelectedValue)
                ' TxtMajDiscount is reused on this master, and its numeric value is stored as
                ' Table_ServiceTax.
                Sql = Sql & ", " & Val(TxtMajDiscount.Text)
                ' TxtMajOrder supplies the sort value stored as Table_OrderBy.
                Sql = Sql & ", " & Val(TxtMajOrder.Text)
                Sql = Sql & ", " & Status
                Sql = Sql & ", getdate()"
                Sql = Sql & ")"

                Con.Execute(Sql)

                ' Advances the 'Table Master' counter after the insert, inside the transaction.
                Con.Execute("Update Ref_Number set ref_number = " & Val(SrlNo) & " where Ref_Type = 'Table Master'")

            Else
                Sql = "Update Mast_Table set"
                Sql = Sql & " Table_Id = '" & Replace(TxtMajId.Text, "'", "''") & "'"
                Sql = Sql & ", Table_PriceLevel = " & Val(CmbMajPriceLevel.SelectedValue)
                Sql = Sql & ", Table_ServiceTax = " & Val(TxtMajDiscount.Text)
                Sql = Sql & ", Table_OrderBy = " & Val(TxtMajOrder.Text)
                Sql = Sql & ", Table_Status = " & Status
                Sql = Sql & ", Ts = Getdate()"
                ' Edits match on Table_No, so TxtMajCode must still hold the table number loaded
                ' for editing.
                Sql = Sql & " where Table_No = " & Val(TxtMajCode.Text)
                Con.Execute(Sql)

            End If

            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            Call ShowErrorMsg(Me.Name, "UpdateData_Table", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            ' Closes the connection on both the success and error paths before True or False is
            ' returned.
            Con.Close()
        End Try
        Return True
    End Function

#End Region


End Class
