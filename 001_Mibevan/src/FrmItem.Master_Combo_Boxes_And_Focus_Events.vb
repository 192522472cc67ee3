' Loads the item form's lookup lists from master tables and gives several of its controls focus
' colours and Enter-to-advance handling. Most loaders follow one path: put a query in the shared
' Sql field, drop any cached table of the same name through Con.Remove_DataTable, refill it with
' Con.Fill_DataSet, copy the rows through the shared Temp_DataView into the combo as ItemData
' name/code pairs, then drop the table and dispose the view. The three category loaders instead
' hand the table, columns and filter to Fill_Combo_with_binding. Most loaders keep the combo's
' text before clearing it and try to restore it afterwards, so a reload keeps the user's choice
' when that name is still listed. Errors are reported through ShowErrorMsg rather than passed to
' the caller.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows
Imports System.Security.Cryptography
Imports C1.C1Excel
Imports System.IO.FileStream
Imports C1.C1Zip
Imports System.Math
Partial Public Class FrmItem
    Inherits System.Windows.Forms.Form



#Region "Combo Boxes"
#Region "Master Category Major"
    ''' <summary>
    ''' Fills the major category list with active rows through Fill_Combo_with_binding, which takes
    ''' the table, display column, value column and WHERE filter, then puts back the text the user
    ''' had.
    ''' </summary>
    Private Sub Set_Item_Major()
        Dim CurrIndex As Int32
        Try
            With Me.CmbItemMajor
                ' Saved before the refill, which would otherwise replace the visible choice.
                Dim Temp_Text As String = .Text
                Call Fill_Combo_with_binding(CmbItemMajor, "Mast_Category_Major", "Maj_Name", "Maj_code", " Where Maj_status=1")
                ' If no active rows come back, no entry is preselected.
                If .Items.Count > 0 Then .SelectedIndex = 0
                ' Only non-blank saved text is restored. Blank text leaves the refill's own
                ' selection. If assigning the saved text leaves Text empty, the first entry is
                ' chosen instead.
                If Trim(Temp_Text) <> "" Then
                    .Text = Temp_Text
                    If .Text = String.Empty Then .SelectedIndex = 0
                End If
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_Item_Major", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Master Category Minor"
    ''' <summary>
    ''' Same steps as the major list, for active minor categories.
    ''' </summary>
    Private Sub Set_Item_Minor()
        Dim CurrIndex As Int32
        Try
            With Me.CmbItemMinor
                Dim Temp_Text As String = .Text
                Call Fill_Combo_with_binding(CmbItemMinor, "Mast_Category_Minor", "Min_Name", "Min_code", " Where Min_status=1")
                ' Unlike the major list, no count check comes first. If the list is empty, setting
                ' index 0 throws, and the Catch reports it through ShowErrorMsg.
                .SelectedIndex = 0
                If Trim(Temp_Text) <> "" Then
                    .Text = Temp_Text
                    If .Text = String.Empty Then .SelectedIndex = 0
                End If
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_Item_Minor", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Master Category Inter"
    ''' <summary>
    ''' Same steps as the major list, for active Inter categories. The index is set without a count
    ''' check, as in the minor list.
    ''' </summary>
    Private Sub Set_Item_Inter()
        Dim CurrIndex As Int32
        Try
            With Me.CmbItemInter
                Dim Temp_Text As String = .Text
                Call Fill_Combo_with_binding(CmbItemInter, "Mast_Category_Inter", "Int_Name", "Int_code", " Where Int_status=1")
                .SelectedIndex = 0
                If Trim(Temp_Text) <> "" Then
                    .Text = Temp_Text
                    If .Text = String.Empty Then .SelectedIndex = 0
                End If
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_Item_Inter", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Master Serial Type"
    ''' <summary>
    ''' Loads active serial types, sorted by code rather than by name.
    ''' </summary>
    Private Sub Set_Item_SerialType()
        Dim CurrIndex As Int32
        Try
            Sql = "Select Sl_Mast_Name, Sl_Mast_Code from Mast_Serialized_head where Sl_Mast_Status = 1 Order by Sl_Mast_Code"
            ' Any table left under this name by an earlier load is dropped first, so each load
            ' starts from this query's rows alone.
            Call Con.Remove_DataTable("Item_SerialType_Mast", False)
            Call Con.Fill_DataSet(Sql, "Item_SerialType_Mast", False)
            ' The view has no filter or sort and shows current rows only. Its order therefore
            ' matches the table, so the loop can take its bound from the table's row count and
            ' index the view with the same number.
            Temp_DataView = New DataView(Con_DataSet.Tables("Item_SerialType_Mast"), "", "", System.Data.DataViewRowState.CurrentRows)
            With Me.CmbItemSerialType
                Dim Temp_Text As String = .Text
                .Items.Clear()
                For CurrIndex = 0 To Con_DataSet.Tables("Item_SerialType_Mast").Rows.Count - 1
                    ' Each entry pairs the shown name with its code as text.
                    .Items.Add(New ItemData(Temp_DataView(CurrIndex).Item("Sl_Mast_Name").ToString, Temp_DataView(CurrIndex).Item("Sl_Mast_Code").ToString))
                Next
                ' With no active serial types this throws before the saved text is looked at. The
                ' Catch then reports the error.
                .SelectedIndex = 0
                If Trim(Temp_Text) <> "" Then
                    .Text = Temp_Text
                    If .Text = String.Empty Then .SelectedIndex = 0
                End If
            End With
            ' Once the items are copied the cached table is no longer needed. If an exception is
            ' raised earlier, these two lines are skipped and the table stays cached until the
            ' next load removes it.
            Call Con.Remove_DataTable("Item_SerialType_Mast", False)
            Temp_DataView.Dispose()
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_Item_SerialType", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Master Floor"
    ''' <summary>
    ''' Loads active floors sorted by name. Unlike the serial type list, there is no default
    ''' selection. With blank saved text the list is left with nothing selected.
    ''' </summary>
    Private Sub Set_Item_Floor()
        Dim CurrIndex As Int32
        Try
            Sql = "Select Floor_Name, Floor_Code from Mast_Floor where Floor_Status = 1 Order by Floor_Name"
            Call Con.Remove_DataTable("Item_Floor_Mast", False)
            Call Con.Fill_DataSet(Sql, "Item_Floor_Mast", False)
            Temp_DataView = New DataView(Con_DataSet.Tables("Item_Floor_Mast"), "", "", System.Data.DataViewRowState.CurrentRows)
            With Me.CmbItemFloor
                Dim Temp_Text As String = .Text
                .Items.Clear()
                For CurrIndex = 0 To Con_DataSet.Tables("Item_Floor_Mast").Rows.Count - 1
                    .Items.Add(New ItemData(Temp_DataView(CurrIndex).Item("Floor_Name").ToString, Temp_DataView(CurrIndex).Item("Floor_Code").ToString))
                Next
                If Trim(Temp_Text) <> "" Then
                    .Text = Temp_Text
                    If .Text = String.Empty Then .SelectedIndex = 0
                End If
            End With
            Call Con.Remove_DataTable("Item_Floor_Mast", False)
            Temp_DataView.Dispose()
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_Item_Floor", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Master UOM"
    ''' <summary>
    ''' Loads active units of measure sorted by name. Like the floor list, nothing is preselected
    ''' unless earlier text is restored.
    ''' </summary>
    Private Sub Set_Item_Uom()
        Dim CurrIndex As Int32
        Try
            Sql = "Select Uom_Name, Uom_Code from Mast_Uom where Uom_Status = 1 Order by Uom_Name"
            Call Con.Remove_DataTable("Item_Uom_Mast", False)
            Call Con.Fill_DataSet(Sql, "Item_Uom_Mast", False)
            Temp_DataView = New DataView(Con_DataSet.Tables("Item_Uom_Mast"), "", "", System.Data.DataViewRowState.CurrentRows)
            With Me.CmbItemUom
                Dim Temp_Text As String = .Text
                .Items.Clear()
                For CurrIndex = 0 To Con_DataSet.Tables("Item_Uom_Mast").Rows.Count - 1
                    .Items.Add(New ItemData(Temp_DataView(CurrIndex).Item("Uom_Name").ToString, Temp_DataView(CurrIndex).Item("Uom_Code").ToString))
                Next
                If Trim(Temp_Text) <> "" Then
                    .Text = Temp_Text
                    If .Text = String.Empty Then .SelectedIndex = 0
                End If
            End With
            Call Con.Remove_DataTable("Item_Uom_Mast", False)
            Temp_DataView.Dispose()
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_Item_Uom", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Master Inventory Flow Type"
    ''' <summary>
    ''' Loads active inventory flow types. The query has no ORDER BY, so the list follows whatever
    ''' order the server returns.
    ''' </summary>
    Private Sub Set_Item_Inv_Flow_Type()
        Dim CurrIndex As Int32
        Try

            Sql = "Select Inv_type_Name, Inv_type_Code from Mast_Inv_Flow_Type where Inv_Type_Status = 1 "

            Call Con.Remove_DataTable("Item_Flow_Mast", False)
            Call Con.Fill_DataSet(Sql, "Item_Flow_Mast", False)
            Temp_DataView = New DataView(Con_DataSet.Tables("Item_Flow_Mast"), "", "", System.Data.DataViewRowState.CurrentRows)
            With Me.cmbinvflowtype
                Dim Temp_Text As String = .Text
                .Items.Clear()
                For CurrIndex = 0 To Con_DataSet.Tables("Item_Flow_Mast").Rows.Count - 1
                    .Items.Add(New ItemData(Temp_DataView(CurrIndex).Item("Inv_type_Name").ToString, Temp_DataView(CurrIndex).Item("Inv_type_Code").ToString))
                Next
                ' As in the serial type list, an empty result makes this throw, and the error is
                ' reported.
                .SelectedIndex = 0
                If Trim(Temp_Text) <> "" Then
                    .Text = Temp_Text
                    If .Text = String.Empty Then .SelectedIndex = 0
                End If

            End With
            Call Con.Remove_DataTable("Item_Flow_Mast", False)
            Temp_DataView.Dispose()
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_Item_Inv_Flow_Type", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Master Item outlet"
    ''' <summary>
    ''' Builds two fixed rows in SQL instead of reading a table: '&lt;&lt;All Outlet&gt;&gt;' then
    ''' 'Select', both with code 0, so code alone cannot tell them apart.
    ''' </summary>
    Private Sub Set_Item_Outlet()
        Dim CurrIndex As Int32
        Try

            Sql = "Select '<<All Outlet>>' as Out_Name, 0 as Out_Code"
            Sql = Sql & " union all "
            Sql = Sql & "Select 'Select' As Out_Name, 0 As Out_Code "
            Call Con.Remove_DataTable("Item_Out_Mast", False)
            Call Con.Fill_DataSet(Sql, "Item_Out_Mast", False)
            Temp_DataView = New DataView(Con_DataSet.Tables("Item_Out_Mast"), "", "", System.Data.DataViewRowState.CurrentRows)
            With Me.cmbItemoutlet
                Dim Temp_Text As String = .Text
                .Items.Clear()
                For CurrIndex = 0 To Con_DataSet.Tables("Item_Out_Mast").Rows.Count - 1
                    .Items.Add(New ItemData(Temp_DataView(CurrIndex).Item("Out_Name").ToString, Temp_DataView(CurrIndex).Item("Out_Code").ToString))
                Next
                ' The first entry is always selected after a load. The outlet list therefore
                ' always shows '<<All Outlet>>', whatever was chosen before.
                .SelectedIndex = 0
            End With
            Call Con.Remove_DataTable("Item_Out_Mast", False)
            Temp_DataView.Dispose()
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_Item_Outlet", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Master Tax"
    ''' <summary>
    ''' One query feeds both the purchase and sales tax lists.
    ''' </summary>
    Private Sub Set_Item_Tax()
        Dim CurrIndex As Int32
        Try
            Sql = "Select Tax_Name, Tax_Code from Mast_Tax where Tax_Status = 1 "

            ' Cfg_Vat_Format 1 limits the list to tax type 1. Any other value, 0 included, limits
            ' it to tax type 3.
            If Cfg_Vat_Format = 1 Then
                Sql = Sql & " and Tax_Type = 1 "
            Else
                Sql = Sql & " and Tax_type = 3"
            End If
            Sql = Sql & " Order by Tax_Name"
            Call Con.Remove_DataTable("Item_Tax_Mast", False)
            Call Con.Fill_DataSet(Sql, "Item_Tax_Mast", False)
            Temp_DataView = New DataView(Con_DataSet.Tables("Item_Tax_Mast"), "", "", System.Data.DataViewRowState.CurrentRows)
            With Me.CmbItemPurTax
                Dim Temp_Text As String = .Text
                .Items.Clear()
                For CurrIndex = 0 To Con_DataSet.Tables("Item_Tax_Mast").Rows.Count - 1
                    .Items.Add(New ItemData(Temp_DataView(CurrIndex).Item("Tax_Name").ToString, Temp_DataView(CurrIndex).Item("Tax_Code").ToString))
                Next
                If Trim(Temp_Text) <> "" Then
                    .Text = Temp_Text
                    If .Text = String.Empty Then .SelectedIndex = 0
                End If
            End With

            ' The same view is read a second time, so both tax lists hold the same entries in the
            ' same order. Each list restores its own earlier text.
            With Me.CmbItemSalTax
                Dim Temp_Text As String = .Text
                .Items.Clear()
                For CurrIndex = 0 To Con_DataSet.Tables("Item_Tax_Mast").Rows.Count - 1
                    .Items.Add(New ItemData(Temp_DataView(CurrIndex).Item("Tax_Name").ToString, Temp_DataView(CurrIndex).Item("Tax_Code").ToString))
                Next
                If Trim(Temp_Text) <> "" Then
                    .Text = Temp_Text
                    If .Text = String.Empty Then .SelectedIndex = 0
                End If
            End With
            ' The table is removed only after both lists are filled, since the second loop still
            ' reads it.
            Call Con.Remove_DataTable("Item_Tax_Mast", False)
            Temp_DataView.Dispose()
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_Item_Tax", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Master Company"
    ''' <summary>
    ''' Adds a fixed '&lt;&lt;All Company&gt;&gt;' row with code 0 ahead of the active companies.
    ''' </summary>
    Private Sub Set_Item_Company()
        Dim CurrIndex As Int32
        Try

            Sql = "Select '<<All Company>>' as Comp_Name, 0 as Comp_Code"
            Sql = Sql & " union all "
            ' In SQL Server an ORDER BY after UNION ALL sorts the combined result. The '<<All
            ' Company>>' row is therefore sorted by name with the others rather than pinned to the
            ' top.
            Sql = Sql & "Select Comp_Name, Comp_Code from Mast_Company where Comp_Status = 1 Order by Comp_Name"
            Call Con.Remove_DataTable("Item_Comp_Mast", False)
            Call Con.Fill_DataSet(Sql, "Item_Comp_Mast", False)
            Temp_DataView = New DataView(Con_DataSet.Tables("Item_Comp_Mast"), "", "", System.Data.DataViewRowState.CurrentRows)
            With Me.CmbItemCompany
                Dim Temp_Text As String = .Text
                .Items.Clear()
                For CurrIndex = 0 To Con_DataSet.Tables("Item_Comp_Mast").Rows.Count - 1
                    .Items.Add(New ItemData(Temp_DataView(CurrIndex).Item("Comp_Name").ToString, Temp_DataView(CurrIndex).Item("Comp_Code").ToString))
                Next
                ' Instead of restoring earlier text, the list is set to Multiple_Company_Name. If
                ' that leaves Text empty, the first entry in sorted order is selected.
                If .Items.Count > 0 Then .Text = Multiple_Company_Name
                If .Text = String.Empty Then .SelectedIndex = 0
            End With
            Call Con.Remove_DataTable("Item_Comp_Mast", False)
            Temp_DataView.Dispose()
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_Item_Company", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Master Distributor Department"
    ''' <summary>
    ''' Lists the distinct, non-blank departments recorded for the distributor currently chosen in
    ''' CmbItemDistributor. It must run after that list has a selection to give useful results.
    ''' </summary>
    Private Sub Set_Item_Distributor_Dept()
        Dim CurrIndex As Int32
        Try
            ' CInt turns a missing SelectedValue (Nothing) into 0, so with no distributor chosen
            ' the query asks for code 0. A value that cannot be converted throws before any query
            ' runs.
            Sql = "Select Distinct DistItem_Dept from Mast_Dist_Item_Dtl where DistItem_Dist_code=" & CInt(CmbItemDistributor.SelectedValue) & " And DistItem_Dept<>'' Order by 1"
            Call Con.Remove_DataTable("Item_DistDept_Mast", False)
            Call Con.Fill_DataSet(Sql, "Item_DistDept_Mast", False)
            Temp_DataView = New DataView(Con_DataSet.Tables("Item_DistDept_Mast"), "", "", System.Data.DataViewRowState.CurrentRows)

            With Me.CmbDistDept
                Dim Temp_Text As String = .Text
                .Items.Clear()
                If Temp_DataView.Count > 0 Then
                    For CurrIndex = 0 To Temp_DataView.Count - 1
                        ' Departments are added as plain values, not ItemData, because they have
                        ' no separate code.
                        .Items.Add(Temp_DataView(CurrIndex).Item("DistItem_Dept"))
                    Next
                End If
                ' The first department is selected only when there is one, so an empty result
                ' leaves the list blank without an error.
                If .Items.Count > 0 Then CmbDistDept.SelectedIndex = 0
            End With
            Call Con.Remove_DataTable("Item_DistDept_Mast", False)
            Call Temp_DataView.Dispose()
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_Item_Distributor_Dept", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Loads active kitchens sorted by name. It reads the table through Con.Con_DataSet, but
    ''' otherwise follows the same restore rules as the floor list.
    ''' </summary>
    Private Sub Set_Kitchen()
        Dim CurrIndex As Int32
        Try
            Sql = "Select Kn_Name, Kn_Code from Mast_Kitchen where Kn_Status = 1 Order by Kn_Name"
            Call Con.Remove_DataTable("Kitchen_Mast", False)
            Call Con.Fill_DataSet(Sql, "Kitchen_Mast", False)
            Temp_DataView = New DataView(Con.Con_DataSet.Tables("Kitchen_Mast"), "", "", System.Data.DataViewRowState.CurrentRows)
            With Me.CmbItemKitchen
                Dim Temp_Text As String = .Text
                .Items.Clear()
                For CurrIndex = 0 To Con.Con_DataSet.Tables("Kitchen_Mast").Rows.Count - 1
                    .Items.Add(New ItemData(Temp_DataView(CurrIndex).Item("Kn_Name").ToString, Temp_DataView(CurrIndex).Item("Kn_Code").ToString))
                Next
                If Trim(Temp_Text) <> "" Then
                    .Text = Temp_Text
                    If .Text = String.Empty Then .SelectedIndex = 0
                End If
            End With
            Call Con.Remove_DataTable("Kitchen_Mast", False)
            Call Temp_DataView.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Kitchen", ex, "", MsgBoxStyle.Critical)
        End Try


    End Sub
#End Region

#Region "Others Events"
#Region "Textbox GotFocus,LostFocus Events"
    ''' <summary>
    ''' Shared by text boxes, combos and check boxes. Because sender is an Object, the members used
    ''' inside With are resolved at run time.
    ''' </summary>
    Private Sub TextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbItemInter.GotFocus, TxtItemPrintName.GotFocus, ChkItemTaxInclusive.GotFocus, ChkItemTaxable.GotFocus, ChkItemStatus.GotFocus, CmbItemType.GotFocus, CmbItemSalTax.GotFocus, CmbItemPurTax.GotFocus
        Try
            With sender
                ' When the print name box gets focus while blank, it is filled with the first 20
                ' characters of the item name. For example, "Chocolate Chip Cookies Large" gives
                ' "Chocolate Chip Cooki".
                If .name = TxtItemPrintName.Name And Trim(TxtItemPrintName.Text) = "" Then TxtItemPrintName.Text = Mid(TxtItemName.Text, 1, 20)
                .BackColor = UserColourTextFocusBackColor
                .forecolor = UserColourTextFocusForeColor
                ' Only text boxes have a caret. This moves it to the end of the text.
                If TypeOf sender Is TextBox Then .SelectionStart = .TextLength + 1
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "TextBox_GotFocus", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the colours back when focus leaves.
    ''' </summary>
    Private Sub TextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbItemInter.LostFocus, ChkItemTaxInclusive.LostFocus, ChkItemTaxable.LostFocus, ChkItemStatus.LostFocus, CmbItemType.LostFocus, CmbItemSalTax.LostFocus, CmbItemPurTax.LostFocus
        Try
            With sender
                ' Check boxes get a transparent background so they blend with the form behind
                ' them. Other controls get the normal text colours.
                If TypeOf sender Is CheckBox Then
                    .BackColor = Color.Transparent
                    .forecolor = UserColourTextForeColor
                Else
                    .BackColor = UserColourTextBackColor
                    .forecolor = UserColourTextForeColor
                End If
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "TextBox_LostFocus", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>Enter on a list or a check box moves to the next field, as it does on the text boxes.</summary>
    Private Sub Obj_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ChkItemStatus.KeyDown, ChkItemTaxInclusive.KeyDown, ChkItemTaxable.KeyDown, CmbItemInter.KeyDown, CmbItemPurTax.KeyDown, CmbItemSalTax.KeyDown, CmbItemType.KeyDown
        Try
            ' Only Enter is handled. Every other key keeps its usual behaviour.
            If e.KeyCode <> Keys.Enter Then Exit Sub
            ' Marking the key as handled and suppressing its KeyPress stops the control from also
            ' acting on Enter itself.
            e.Handled = True : e.SuppressKeyPress = True
            ' The arguments move forward, visit only tab stops, include nested controls and wrap
            ' from the last field to the first.
            Me.SelectNextControl(sender, True, True, True, True)
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Obj_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region


#End Region
End Class
