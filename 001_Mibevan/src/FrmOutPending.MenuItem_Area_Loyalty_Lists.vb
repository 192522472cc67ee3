' Handles the outstanding form's export menu and fills its filter combos. MenuItem_Click picks a
' report title and party line from Prop_Tran_Type, then routes the clicked item's tag to a grid or
' data view export in ModGridView. Cmb_Loyalty is shared: the two area fills load it with areas
' plus a Show All entry of id -1, Fill_Loyalty loads it with loyalty programs, and
' Get_Loy_From_Date reads the selected item's id as a program code. Each fill queries into a named
' table of Con_DataSet, rebuilds the combo, keeps the earlier text where it can and removes the
' table again.
Imports Mibevan.ClsTransaction

Partial Public Class FrmOutPending
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set once when the form instance is created, so every later use on this form sees that same
    ''' date rather than a fresh one.
    ''' </summary>
    Private Prop_SystemDate As Date = GetSqlDate()

    ''' <summary>
    ''' Dispatches on the sender's Tag, upper-cased on both sides so the match ignores case; sender
    ''' is Object, so .tag is resolved late at run time.
    ''' </summary>
    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '*************************** SUMMARY VIEW ACTIONS *********************************
        '    ExportSum
        '    PrintSum
        '*************************** DETAIL VIEW ACTIONS *********************************
        '    ExportDtl
        '    PrintDtl
        '*************************** ALL VIEW ACTIONS *********************************
        '    ExportAll
        '    PrintAll
        Dim Title As String = String.Empty
        ' Str1 carries the party line, such as "Customer : " plus the label text; Str2 stays empty
        ' and is passed unchanged to every export.
        Dim Str1 As String = String.Empty
        Dim Str2 As String = String.Empty
        Try
            With sender
                ' Only these five transaction types set a title; any other type exports with an
                ' empty title and party line.
                If Prop_Tran_Type = Transaction.Nt_CustomerReceipt Then
                    Title = "Customer wise Outstanding"
                    Str1 = "Customer : " & LblDistName.Text
                ElseIf Prop_Tran_Type = Transaction.Nt_DueReceipt Then
                    Title = "Customer wise Due Bills"
                    Str1 = "Customer : " & LblDistName.Text
                ElseIf Prop_Tran_Type = Transaction.Nt_DistributorPayment Or Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then
                    Title = "Distributor wise Outstanding"
                    Str1 = "Distributor : " & LblDistName.Text
                ElseIf Prop_Tran_Type = Transaction.Nt_LoylatyManagement Then
                    Title = "Loyalty Status"
                    Str1 = "Customer : " & LblDistName.Text
                ElseIf Prop_Tran_Type = Transaction.Nt_Agent_Payment Then
                    Title = "Agent wise Outstanding"
                    Str1 = "Agent : " & LblDistName.Text
                End If
                ' For loyalty reports ID and MOBILE are made visible before the export so they
                ' appear in the output; afterwards only ID is hidden again, so MOBILE stays
                ' visible.
                If Prop_Tran_Type = Transaction.Nt_LoylatyManagement Then
                    With Bp_OutSum
                        .Columns("ID").Visible = True
                        .Columns("MOBILE").Visible = True
                    End With
                End If
                Select Case .tag.ToString().ToUpper
                    '*************************** SUMMARY VIEW ACTIONS *********************************
                    Case "PrintSum".ToUpper
                    Case "ExportSum".ToUpper
                        ' Summary exports drop the party line, and under outstanding approval the
                        ' summary action exports the detail grid instead.
                        Str1 = ""
                        If Prop_Tran_Type = Transaction.Nt_Outstanding_Approval Then
                            ModGridView.Export_DataGridView(Bp_OutDtl, Dv_OutDtl, "Sno", "Detail", "OutStanding_Detail", Title, Str1, Str2, "")
                        Else
                            ModGridView.Export_DataGridView(Bp_OutSum, Dv_OutSum, "Sno", "Summary", "OutStanding_Summary", Title, Str1, Str2, "")
                        End If
                    '*************************** DETAIL VIEW ACTIONS *********************************
                    Case "PrintDtl".ToUpper
                    Case "ExportDtl".ToUpper
                        ' Detail export keeps Str1, so the output is headed with the party name.
                        ModGridView.Export_DataGridView(Bp_OutDtl, Dv_OutDtl, "Sno", "Detail", "OutStanding_Detail", Title, Str1, Str2, "")
                    '*************************** ALL VIEW ACTIONS *********************************
                    Case "PrintAll".ToUpper
                    Case "ExportAll".ToUpper
                        ' Export all drops the party line, reloads details through
                        ' Fill_Outstanding_Dtl with 0L and False, then hands both grids and views
                        ' to Export_DataView with the filter template "Code = {0}" and the key
                        ' column "Code".
                        Str1 = ""
                        Fill_Outstanding_Dtl(0L, False)
                        ModGridView.Export_DataView(Bp_OutSum, Bp_OutDtl, Dv_OutSum, Dv_OutDtl, "Code = {0}", "Code", "", "Summary", "OutStanding_Detail", Title, Str1, Str2)
                End Select
                ' Runs after any tag, including ones that match no case.
                If Prop_Tran_Type = Transaction.Nt_LoylatyManagement Then
                    With Bp_OutSum
                        .Columns("ID").Visible = False
                    End With
                End If
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "MenuItem_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Get_Loy_From_Date()
        Dim Loy_Code As Long = 0
        Try
            ' Val turns the item's id string into a number; area items, including Show All with
            ' -1, share this combo, and a non-positive id leaves both dates untouched.
            Loy_Code = Val(Cmb_Loyalty.Items(Cmb_Loyalty.SelectedIndex).itemdata_id)
            If Val(Loy_Code) <= 0 Then Exit Sub
            ' The code is numeric after Val, so only a number goes into the SQL text. The from
            ' date comes from the program row, and the to date is reset to Prop_SystemDate.
            Dtp_From.Value = con.GetValue("Select LoyPrg_From_Date from Mast_LoyaltyPrg where LoyPrg_Code = " & Val(Loy_Code))
            Dtp_To.Value = Prop_SystemDate
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Loy_From_Date", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Fill_Distributor_Area()
        Dim Dv_Area As New DataView
        Try
            ' Lists only areas with status 1, sorted by name.
            Sql = "Select Dist_Area_Name, Dist_Area_Code from Mast_Dist_Area where Dist_Area_Status = 1 Order by Dist_Area_Name"
            ' The same table name is removed before the fill and again after the combo is built.
            con.Remove_DataTable("Dist_Area_Mast", False)
            con.Fill_DataSet(Sql, "Dist_Area_Mast", False)
            Dv_Area = New DataView(Con_DataSet.Tables("Dist_Area_Mast"), "", "", DataViewRowState.CurrentRows)

            With Cmb_Loyalty
                Dim I As Integer, txt As String
                ' The earlier text is saved before clearing so a refill can reselect it; Show All
                ' with id -1 is always the first item.
                txt = .Text
                .Items.Clear()
                .Items.Add(New ItemData("Show All", CStr(-1)))
                ' Counts the table's rows but reads through the view; the view has no filter and
                ' takes current rows, so both hold the same rows.
                For I = 0 To Con_DataSet.Tables("Dist_Area_Mast").Rows.Count - 1
                    .Items.Add(New ItemData(Dv_Area(I).Item("Dist_Area_Name").ToString, Dv_Area(I).Item("Dist_Area_Code").ToString))
                Next
                If txt.Trim <> "" Then .Text = txt
                ' When no text was restored, the first item, Show All, is selected.
                If .Text = String.Empty Then If .Items.Count > 0 Then .SelectedIndex = 0
            End With
            con.Remove_DataTable("Dist_Area_Mast", False)
            Dv_Area.Dispose()

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Distributor_Area", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fixed weekday list numbered Sunday 1 through Saturday 7, so Wednesday carries id
    ''' "4", with Show All as -1.
    ''' </summary>
    Private Sub Fill_Distributor_Pdays()
        Try
            With Cmb_PaymDays
                Dim txt As String
                txt = .Text
                .Items.Clear()
                .Items.Add(New ItemData("Show All", CStr(-1)))
                .Items.Add(New ItemData("Sunday", CStr(1)))
                .Items.Add(New ItemData("Monday", CStr(2)))
                .Items.Add(New ItemData("Tuesday", CStr(3)))
                .Items.Add(New ItemData("Wednesday", CStr(4)))
                .Items.Add(New ItemData("Thursday", CStr(5)))
                .Items.Add(New ItemData("Friday", CStr(6)))
                .Items.Add(New ItemData("Saturday", CStr(7)))
                If txt.Trim <> "" Then .Text = txt
                If .Text = String.Empty Then If .Items.Count > 0 Then .SelectedIndex = 0
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Distributor_Pdays", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as Fill_Distributor_Area, but it reads active customer areas from Mast_Area
    ''' into the same Cmb_Loyalty combo.
    ''' </summary>
    Private Sub Fill_Customer_Area()
        Dim Dv_Area As New DataView
        Try
            Sql = "Select Area_Name, Area_Code from Mast_Area where Area_Status = 1 Order by Area_Name"
            con.Remove_DataTable("Area_Mast", False)
            con.Fill_DataSet(Sql, "Area_Mast", False)
            Dv_Area = New DataView(Con_DataSet.Tables("Area_Mast"), "", "", DataViewRowState.CurrentRows)

            With Cmb_Loyalty
                Dim I As Integer, txt As String
                txt = .Text
                .Items.Clear()
                .Items.Add(New ItemData("Show All", CStr(-1)))
                For I = 0 To Con_DataSet.Tables("Area_Mast").Rows.Count - 1
                    .Items.Add(New ItemData(Dv_Area(I).Item("Area_Name").ToString, Dv_Area(I).Item("Area_Code").ToString))
                Next
                If txt.Trim <> "" Then .Text = txt
                If .Text = String.Empty Then If .Items.Count > 0 Then .SelectedIndex = 0
            End With

            con.Remove_DataTable("Area_Mast", False)
            Dv_Area.Dispose()

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Customer_Area", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Fill_Loyalty()
        Dim Dv_Loyalty As New DataView
        Dim I As Integer, txt As String
        Try
            Sql = "Select LoyPrg_Code, LoyPrg_Name"
            ' Remarks shows a dd/mm/yyyy date range (style 103) for type 0 programs, otherwise the
            ' recurring month count.
            Sql = Sql & ", case when LoyPrg_Type = 0 then 'Period : ' + convert(varchar(10), LoyPrg_From_Date, 103) + ' - ' +  + convert(varchar(10), LoyPrg_To_Date, 103)"
            Sql = Sql & " else 'Recurring Months : ' + convert(varchar(10), LoyPrg_Rec_Period) end as Remarks"
            Sql = Sql & ", Case when LoyPrg_Status = 1 then 'Active' else 'In-Active' end Status"
            Sql = Sql & " From Mast_LoyaltyPrg"
            ' Programs with status 1 are listed first, and within each status higher codes come
            ' first.
            Sql = Sql & " Order by LoyPrg_Status desc, LoyPrg_Code desc"
            con.Remove_DataTable("Loyalty_Mast", False)
            con.Fill_DataSet(Sql, "Loyalty_Mast", False)
            Dv_Loyalty = New DataView(Con_DataSet.Tables("Loyalty_Mast"), "", "", DataViewRowState.CurrentRows)
            With Cmb_Loyalty
                txt = .Text
                .Items.Clear()
                ' No Show All entry is added here, so every item id is a program code; an item
                ' reads like "Gold (Recurring Months : 3, Status : Active)".
                For I = 0 To Con_DataSet.Tables("Loyalty_Mast").Rows.Count - 1
                    .Items.Add(New ItemData(Dv_Loyalty(I).Item("LoyPrg_Name").ToString & " (" & Dv_Loyalty(I).Item("Remarks").ToString & ", Status : " & Dv_Loyalty(I).Item("Status").ToString & ")", Dv_Loyalty(I).Item("LoyPrg_Code").ToString))
                Next
                If txt.Trim <> "" Then .Text = txt
                ' With no saved text, the first row in the sort order is selected.
                If .Text = String.Empty Then If .Items.Count > 0 Then .SelectedIndex = 0
            End With

            con.Remove_DataTable("Loyalty_Mast", False)
            Dv_Loyalty.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Loyalty", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
