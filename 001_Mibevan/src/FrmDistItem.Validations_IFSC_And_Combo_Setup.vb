' Validates and saves data for a multi-purpose item form that centres on the Dgv_Item grid: bank
' account details, item and recipe entry, trade price changes and distributor offer periods. Most
' validators show a message through Bp_Confirm, move focus to the offending control and return
' False at the first failure, so callers should save only on True. Check_IFSC_COde is called by
' Validate_Acc_Detail and fills Txt_Bank and Txt_Branch as a side effect before the bank name is
' checked. Update_Tradable_Item runs Validate_Trade_Price_Update before writing any row. SQL is
' built by concatenating grid and picker values and run through the shared Con object and the Sql
' field.
Partial Public Class FrmDistItem
    Inherits System.Windows.Forms.Form

    Private Function Validate_Acc_Detail() As Boolean
        Dim Ifsc_vaild As Boolean
        Try
            ' The order matters: the IFSC lookup runs before the bank-name check because a
            ' successful lookup fills Txt_Bank, so a bank name the user left blank is usually
            ' supplied by the service.
            If Txt_Ifsc.Text = "" Then
                Bp_Confirm("Ifsc Code Can't be empty", "Validate_Acc_Detail", MessageBoxIcon.Information)
                Txt_Ifsc.Focus()
                Return False
            End If
            ' Len counts every character, including spaces, so a code with a trailing space fails
            ' here. Once this passes, the length test below is always true.
            If Len(Txt_Ifsc.Text) <> 11 Then
                Bp_Confirm("Incorrect Ifsc Code ", "Validate_Acc_Detail", MessageBoxIcon.Information)
                Txt_Ifsc.Focus()
                Return False
            End If
            If Len(Txt_Ifsc.Text) = 11 Then
                ' The String result ("True" or "False") is converted to Boolean on assignment.
                ' When it is False the lookup has already shown its own error, so no second
                ' message is given here.
                Ifsc_vaild = Check_IFSC_COde(Txt_Ifsc.Text)
                If Ifsc_vaild = False Then
                    Txt_Ifsc.Focus()
                    Return False
                End If
            End If

            If Txt_Bank.Text = "" Then
                Bp_Confirm("Bank Name Can't be empty", "Validate_Acc_Detail", MessageBoxIcon.Information)
                Txt_Bank.Focus()
                Return False
            End If
            If Txt_AccNo.Text = "" Then
                Bp_Confirm("Account Number Can't be empty", "Validate_Acc_Detail", MessageBoxIcon.Information)
                Txt_AccNo.Focus()
                Return False
            End If
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_Acc_Detail", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    Private Function Update_Tradable_Item() As Boolean
        Try
            ' Validation covers every row first, so a single row whose selling exceeds its MRP
            ' stops the whole update before any SQL runs.
            If Validate_Trade_Price_Update() = False Then Return False
            With Me.Dgv_Item
                For k As Integer = 0 To Me.Dgv_Item.RowCount - 1
                    ' Val of a blank cell is 0, so rows with no new selling are skipped. For a row
                    ' that passed validation, MRP is at least selling and therefore positive too;
                    ' for example, selling 90 and MRP 100 writes both tables.
                    If Val(.Item(FlexTrade_NewSelling, k).Value) > 0 Then
                        ' All batches of the item get the same selling and MRP, and then the item
                        ' master is updated to match.
                        Sql = "Update Mast_Item_Batch Set Batch_Selling=" & Val(.Item(FlexTrade_NewSelling, k).Value) & ","
                        Sql &= " Batch_Mrp=" & Val(.Item(FlexTrade_NewMrp, k).Value) & " "
                        Sql &= " Where Batch_Item_code=" & Val(.Item(FlexTrade_ItemCode, k).Value)
                        Con.Execute(Sql)
                        Sql = "Update Mast_Item Set Item_Selling=" & Val(.Item(FlexTrade_NewSelling, k).Value) & ","
                        Sql &= " Item_Mrp=" & Val(.Item(FlexTrade_NewMrp, k).Value) & " "
                        Sql &= " Where Item_code=" & Val(.Item(FlexTrade_ItemCode, k).Value)
                        Con.Execute(Sql)
                    End If
                Next
                ' The success message appears even when no row had a new selling price. An
                ' exception part-way through stops the loop at that row and skips this message.
                Bp_Confirm("Data Updated Successfully", "Update_Tradable_Item", MessageBoxIcon.Information)
            End With

            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_Tradable_Item", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Looks up the code through the IFSC service at the IFSC_URL setting and fills Txt_Bank and Txt_Branch from the
    ''' reply. If the request fails, including an HTTP error status that GetResponse raises as an
    ''' exception, the user is asked to check manually and the check still passes, so an outage does
    ''' not block the caller.
    ''' </summary>
    Public Function Check_IFSC_COde(ByVal IFSC_Code As String) As String
        Dim url As String
        ' The code is appended directly to the configured base address, so the setting must end
        ' where the code belongs.
        url = System.Configuration.ConfigurationManager.AppSettings("IFSC_URL") & IFSC_Code
        Try

            Dim Tmp_Array As Array
            Dim Tmp_Array_1 As Array

            Dim objRequest As System.Net.WebRequest
            Dim objResponse As System.Net.WebResponse
            Dim objStreamReader As System.IO.StreamReader

            Dim jsonstringresult As String
            objRequest = System.Net.WebRequest.Create(url)
            Try
                objResponse = objRequest.GetResponse()
            Catch
                Bp_Confirm("Unable to check the IFSC Code, Please check manually", "Invalid IFSC Code", MessageBoxIcon.Information)
                ' Any failure to get a response passes the check, so the caller goes on to its
                ' bank and account checks.
                Return True
            End Try
            objStreamReader = New System.IO.StreamReader(objResponse.GetResponseStream())
            Try
                jsonstringresult = objStreamReader.ReadToEnd()
            Finally
                ' The reader and response are closed even if reading fails.
                objStreamReader.Close()
                objResponse.Close()
            End Try

            ' Parses the reply as text rather than as JSON: it takes the text after the first
            ' "BANK", then the part after the next colon, cuts it at the first comma and strips
            ' quotes. For a reply like {"BANK":"X","BRANCH":"Y"}, this gives X for the bank and Y
            ' for the branch below. If the key is absent, the index raises an error, which is
            ' caught below and returns False.
            Tmp_Array = Split(jsonstringresult, "BANK")
            Tmp_Array = Split(Tmp_Array(1), ":")
            Tmp_Array_1 = Split(Tmp_Array(1), ",")
            Txt_Bank.Text = Tmp_Array_1(0).ToString.Replace(Chr(34), "")

            Tmp_Array = Split(jsonstringresult, "BRANCH")
            Tmp_Array = Split(Tmp_Array(1), ":")
            Tmp_Array_1 = Split(Tmp_Array(1), ",")
            Txt_Branch.Text = Tmp_Array_1(0).ToString.Replace(Chr(34), "")

            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Check_IFSC_COde", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
    Private Function Validate_Fill_stock_ledger() As Boolean
        Try
            ' Val of a non-numeric or blank code is 0, so a name typed without picking an item is
            ' rejected and cleared.
            If Val(Txt_ItemCode.Text) = 0 Then
                Bp_Confirm("Incorrect Item Please select the Corret Item", "Incorret Item", MessageBoxIcon.Information)
                Txt_ItemName.Text = ""
                Txt_ItemName.Focus()
                Return False
            End If

            If Txt_ItemName.Text = "" Then
                Bp_Confirm("Please select the Corret Item", "Item Can't be empty", MessageBoxIcon.Information)
                Return False
            End If
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_Fill_stock_ledger", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    Private Function Validate_Fill_Dist_Offer_Details(Optional ByVal item_exists As Boolean = False) As Boolean
        Try
            ' There are two modes: False checks the single item being entered, and True checks
            ' every grid row against offers already saved.
            If item_exists = False Then
                If Val(Txt_ItemCode.Text) = 0 Then
                    Bp_Confirm("Incorrect Item Please select the Corret Item", "Incorret Item", MessageBoxIcon.Information)
                    Txt_ItemName.Text = ""
                    Txt_ItemName.Focus()
                    Return False
                End If

                If Txt_ItemName.Text = "" Then
                    Bp_Confirm("Please select the Corret Item", "Item Can't be empty", MessageBoxIcon.Information)
                    Return False
                End If

                If Val(Txt_Selling.Text) = 0 Then
                    Bp_Confirm("Invalid Selling price", "Item Selling Can't be empty", MessageBoxIcon.Information)
                    Txt_Selling.Focus()
                    Return False
                End If

                If Val(Txt_Mrp.Text) = 0 Then
                    Bp_Confirm("Invalid Mrp ", "Item Mrp Can't be empty", MessageBoxIcon.Information)
                    Txt_Mrp.Focus()
                    Return False
                End If

                If Val(Txt_Qty.Text) = 0 Then
                    Bp_Confirm("Invalid Qty ", "Item Qty Can't be empty", MessageBoxIcon.Information)
                    Txt_Qty.Focus()
                    Return False
                End If
            Else
                For i As Integer = 0 To Dgv_Item.Rows.Count - 1
                    Sql = "select count(*) from Mast_Dist_Item_Offer With (nolock) "
                    ' This is the overlap test: an existing offer clashes if it ends on or after
                    ' the chosen start and starts on or before the chosen end. For example, an
                    ' existing 1–10 against a chosen 5–20 clashes. The yyyyMMdd strings sort in
                    ' date order.
                    Sql &= " where Dist_Off_Item_code=" & Val(Dgv_Item.Item(FlexDisOff_Item_code, i).Value) & " And Dist_Off_To_Date>='" & Format(DtpFrmdt.Value, "yyyyMMdd") & "' and Dist_Off_From_Date<='" & Format(DtpTodt.Value, "yyyyMMdd") & "'"
                    ' Excluding the row's own offer number lets an offer being edited avoid
                    ' matching itself.
                    Sql &= " And Dist_Off_no<>" & Val(Dgv_Item.Item(FlexDisOff_No, i).Value)
                    Dim counts As Integer = Con.GetValue(Sql)
                    If counts > 0 Then
                        Bp_Confirm("Item Already Found With this period", "Item Already found with this period", MessageBoxIcon.Information)
                        Return False
                    End If
                Next
            End If

            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_Fill_Dist_Offer_Details", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function


    Private Function Validate_Production_plan_Add() As Boolean
        Try
            ' The recipe is held in the Uom code and name controls, and a zero code clears the
            ' name, as the item validators do.
            If Val(Txt_Uomcode.Text) = 0 Then
                Bp_Confirm("Incorrect Recipe Please select the Corret Recipe", "Incorret Recipe", MessageBoxIcon.Information)
                Txt_Uomname.Text = ""
                Txt_Uomname.Focus()
                Return False
            End If

            If Txt_Uomname.Text = "" Then
                Bp_Confirm("Please select the Corret Recipe", "Recipe Can't be empty", MessageBoxIcon.Information)
                Return False
            End If

            If Val(Txt_Qty.Text) = 0 Then
                Bp_Confirm("Recipe Planned Qty Can't be empty", "Qty Can't be empty", MessageBoxIcon.Information)
                Txt_Qty.Focus()
                Return False
            End If
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_Production_plan_Add", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
    Private Function Validate_Trade_Price_Update() As Boolean
        Try

            With Me.Dgv_Item
                For k As Integer = 0 To .RowCount - 1
                    ' Blank cells count as 0, so a blank selling always passes, and a selling with
                    ' a blank MRP fails.
                    If Val(.Item(FlexTrade_NewSelling, k).Value) > Val(.Item(FlexTrade_NewMrp, k).Value) Then
                        Bp_Confirm("New Selling Must be less than or equal to New MRP", "Validate_Trade_Price_Update", MessageBoxIcon.Information)
                        ' Selecting the MRP cell of the first failing row shows the user where to
                        ' correct it.
                        .CurrentCell = .Item(FlexTrade_NewMrp, k)
                        .Focus()
                        Return False
                    End If
                Next
            End With
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_Trade_Price_Update", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
    Private Sub Remove_Selected()
        Try
            With Me.Dgv_Item
                For k As Integer = 0 To .RowCount - 1
                    ' If the cell is not a checkbox cell, TryCast gives Nothing, the next line
                    ' throws, and the error is shown with any earlier rows already updated.
                    Dim lchkposting As DataGridViewCell = TryCast(.Item(FlexTrade_select, k), DataGridViewCheckBoxCell)
                    If lchkposting.Value = True Then
                        ' This only clears the trade flag in the database; the grid rows are left
                        ' as they are.
                        Sql = "Update Mast_Item Set Item_Is_Trade=0 Where Item_code=" & Val(.Item(FlexTrade_ItemCode, k).Value) & ""
                        Con.Execute(Sql)
                    End If
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Remove_Selected", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Set_Cmb_Bank_Ledger()
        Dim i As Integer
        Try
            Dim currentitem As ComboBox = cmb_Bank
            ' The current text is captured before refilling, because the refill replaces the list
            ' and would lose the selection.
            Dim cbotext As String = currentitem.Text
            Fill_Combo_with_binding(cmb_Bank, "Mast_Bank_Account_Type", "Acc_TypeName", "Acc_Typecode", " where Acc_Status = 1")
            ' The first entry is selected before the old text is restored, so an empty previous
            ' text ends on the first account type.
            currentitem.SelectedIndex = 0
            If cbotext.Trim() <> "" Then
                currentitem.Text = cbotext
                ' If assigning the old text leaves the box empty, that text was not matched, and
                ' the first entry is used instead.
                If currentitem.Text = String.Empty Then
                    currentitem.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Cmb_Bank_Ledger", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Set_Cmb_Driver()
        Dim i As Integer
        Try
            Dim currentitem As ComboBox = CmbDriver
            Dim cbotext As String = currentitem.Text
            Fill_Combo_with_binding(CmbDriver, "Mast_Delivery_Boy", "DelBoy_Name", "DelBoy_Code", " where Delboy_Status = 1")
            ' Unlike the bank combo, nothing is selected first, so with empty previous text the
            ' selection is whatever the fill leaves.
            If cbotext.Trim() <> "" Then
                currentitem.Text = cbotext
                If currentitem.Text = String.Empty Then
                    currentitem.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Cmb_Driver", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim grid_name As String = String.Empty
        Dim grid_title As String = String.Empty
        Dim RPTName As String = String.Empty
        Try
            With sender
                ' Exports only when the grid has rows, using fixed names and titles.
                If Dgv_Item.RowCount > 0 Then
                    grid_name = "GSTR2A Reconcilation"
                    grid_title = "Invoice Details With Reconcilation"
                    Call Export_DataGridView(Dgv_Item, Dgv_Item.DataSource, "", "GSTR2A", "GSTR2", grid_name, grid_title, RPTName, "")
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "MenuItem_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Reset_Datetime_Value()
        Try
            ' A zero or non-numeric configured day turns this reset off.
            If Val(Cfg_Dist_offer_Day) = 0 Then Exit Sub
            ' The start date becomes the configured day of the previous month when the picker's
            ' day is on or before it, and of the current month otherwise. For example, with day
            ' 10, a start of 5 March and today in March, it becomes 10 February. The month comes
            ' from Now, not from the picker.
            If DtpFrmdt.Value.Day <= Cfg_Dist_offer_Day Then
                Dim prevMonth As Date = Now.AddMonths(-1)
                ' The y/m/d string is converted to Date on assignment. A day that the month lacks,
                ' such as 31 in February, throws and leaves the picker unchanged.
                DtpFrmdt.Value = prevMonth.Year & "/" & (prevMonth.Month) & "/" & Cfg_Dist_offer_Day
            Else
                DtpFrmdt.Value = Now.Year & "/" & (Now.Month) & "/" & Cfg_Dist_offer_Day
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Reset_Datetime_Value", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Function Validate_Offer_Date_Selection() As Boolean
        Dim offer_count As Integer = 0
        Dim Tmp_dv As New DataView
        Try
            Sql = "select Distinct Dist_Off_From_Date,Dist_Off_To_Date from Mast_Dist_Item_Offer With (nolock) "
            ' This uses the same overlap test as Validate_Fill_Dist_Offer_Details, but against
            ' every saved offer rather than one item.
            Sql &= " where Dist_Off_To_Date>='" & Format(DtpFrmdt.Value, "yyyyMMdd") & "' and Dist_Off_From_Date<='" & Format(DtpTodt.Value, "yyyyMMdd") & "'"
            ' The table left by a previous call is dropped so the view sees only this query's
            ' rows.
            Con.Remove_DataTable("Offer_Period_Exists", False)
            Con.Fill_DataSet(Sql, "Offer_Period_Exists", False)
            Tmp_dv = New DataView(Con.Con_DataSet.Tables("Offer_Period_Exists"), "", "", DataViewRowState.CurrentRows)
            If Tmp_dv.Count > 0 Then
                ' The pickers snap to the first overlapping period returned; with no ORDER BY,
                ' which period comes first is set by the database.
                DtpFrmdt.Value = Tmp_dv(0)("Dist_Off_From_Date") & ""
                DtpTodt.Value = Tmp_dv(0)("Dist_Off_To_Date") & ""
                Return False
            End If
            Return True
        Catch ex As Exception
            ' After an error, the function reaches its end without Return and gives the Boolean
            ' default, False.
            ShowErrorMsg(Me.Name, "Validate_Offer_Date_Selection", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    Private Sub Fill_Dist_Offer_Ext_Item_Details(ByVal result As Object, ByVal Tmp_dv As DataView)
        Try
            Dim k As Integer
            ' result is late-bound and must expose Count and indexable rows with named cells. Each
            ' row is added through Add_Dist_Item_Offer_Details in the order given.
            For k = 0 To result.Count - 1
                Add_Dist_Item_Offer_Details(result(k).cells("Dist_Off_Item_code").Value, result(k).cells("Item_Name").Value, result(k).cells("Dist_Off_Selling").Value, result(k).cells("Dist_Off_Mrp").Value, result(k).cells("Dist_Off_Qty").Value)
            Next
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "OfferItem_Exsiting_Lov_Sellected", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
