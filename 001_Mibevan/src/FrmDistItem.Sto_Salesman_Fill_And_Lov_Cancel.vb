' Fills the item grid in three ways: from transfer rows picked in a search, from a saved transport
' entry reloaded by its number, and from a filtered list of salesman commission items. It also
' manages the pop-up list panels and loads month and year pickers from sales bills. Each query
' drops a named table from the shared connection's dataset, refills it with the SQL and wraps it
' in a DataView of current rows. Hide_Panel_ForLov stores the focused control in Obj_Bfr_Lov and
' disables the three panels. Each cancel handler hides its list and calls Show_Panel_ForLov, which
' re-enables the panels and refocuses that stored control, so the two must be paired. Every method
' except Fill_salesman_Filter_Item_List catches its errors and reports them through Mod_Message
' instead of raising them.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Partial Public Class FrmDistItem
    Inherits System.Windows.Forms.Form

#Region "Filling"
    ''' <summary>
    ''' Copies each row of result into Dgv_Item, reading values from its cells by column name and
    ''' numbering the rows from 1. The Trans_no column is set to 0, whereas
    ''' Fill_Edit_Sto_Entry_Details stores the entry's number there.
    ''' </summary>
    Private Sub Add_Sto_Details(ByVal result As Object, ByVal Tmp_dv As DataView)
        Dim StoDrow As Object
        Try
            With Dgv_Item
                .Rows.Clear()

                ' Setting RowCount after Clear gives exactly one grid row per result row. With a
                ' count of zero the grid stays empty and the loop does not run.
                .RowCount = result.count
                ' StoDrow is late-bound under Option Strict Off and serves both as the row index
                ' and, plus one, as the serial number: index 2 shows 3.
                For StoDrow = 0 To result.count - 1
                    .Item(FlexSto_SNo, StoDrow).Value = StoDrow + 1
                    .Item(FlexSto_No, StoDrow).Value = result(StoDrow).cells("Sto_No").Value
                    .Item(FlexSto_RefNo, StoDrow).Value = result(StoDrow).cells("Sto_Ref_No").Value
                    .Item(FlexSto_Date, StoDrow).Value = result(StoDrow).cells("Sto_Date").Value
                    .Item(FlexSto_Amount, StoDrow).Value = result(StoDrow).cells("Sto_Net_Amt").Value
                    .Item(FlexSto_Location, StoDrow).Value = result(StoDrow).cells("Branch_Name").Value
                    .Item(FlexSto_Trans_no, StoDrow).Value = 0
                Next
            End With
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Add_Sto_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads a saved transport entry by joining the transfer head to the branch master for the
    ''' branch name and to the transport detail on the transfer number, filtered by the entry
    ''' number.
    ''' </summary>
    Private Sub Fill_Edit_Sto_Entry_Details(ByVal Transno As Integer)
        Dim Tmp_dv As New DataView
        Try
            sql = "Select Trans_no,Trans_Date,Trans_Sto_No,Trans_Veichle_No,Trans_Driver_Id,Sto_No,Sto_Ref_No,sto_Date,Sto_Net_Amt,Branch_Name from Tran_STO_Head With (nolock) "
            sql += " Inner join Mast_Branch On Branch_code=Sto_Branch_Code "
            sql += " inner join Tran_Sto_Transport_Dtl on Trans_Sto_No=sto_no"
            ' Val turns the number into text placed directly in the SQL, so 15 gives "Where
            ' Trans_no=15".
            sql += " Where Trans_no=" & Val(Transno)
            ' Dropping the named table first means each load starts from an empty table before the
            ' view is built.
            con.Remove_DataTable("Sto_Entry_Exists", False)
            con.Fill_DataSet(sql, "Sto_Entry_Exists", False)
            Tmp_dv = New DataView(con.Con_DataSet.Tables("Sto_Entry_Exists"), "", "", DataViewRowState.CurrentRows)
            ' When no row matches, both the grid and the header controls keep their previous
            ' contents.
            If Tmp_dv.Count > 0 Then
                With Dgv_Item

                    ' Setting RowCount trims or extends the grid to exactly the row count, and the
                    ' loop below overwrites every kept row.
                    .RowCount = Tmp_dv.Count
                    ' Every row shares the one Trans_no filtered on, so the first row supplies the
                    ' driver (its code as stored: Mono's combo finds only a value of the same type), vehicle and date.
                    CmbDriver.SelectedValue = Tmp_dv.Item(0)("Trans_Driver_id")
                    Txt_Veichle.Text = Tmp_dv.Item(0)("Trans_Veichle_No") & ""
                    ' Appending "" turns a null date into an empty string, which then fails the
                    ' implicit conversion to Date, and the error is reported.
                    DtpFrmdt.Value = (Tmp_dv.Item(0)("Trans_Date") & "")
                    For i As Integer = 0 To Tmp_dv.Count - 1
                        .Item(FlexSto_SNo, i).Value = i + 1
                        ' Every row carries the entry number, tying it to this saved entry;
                        ' Add_Sto_Details stores 0 instead.
                        .Item(FlexSto_Trans_no, i).Value = Val(Transno)
                        .Item(FlexSto_RefNo, i).Value = Tmp_dv.Item(i)("Sto_Ref_No") & ""
                        .Item(FlexSto_No, i).Value = Tmp_dv.Item(i)("Sto_No") & ""
                        .Item(FlexSto_Date, i).Value = Tmp_dv.Item(i)("Sto_Date") & ""
                        .Item(FlexSto_Amount, i).Value = Tmp_dv.Item(i)("Sto_Net_Amt") & ""
                        .Item(FlexSto_Location, i).Value = Tmp_dv.Item(i)("Branch_Name") & ""
                    Next
                End With
            End If

        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Fill_Edit_Sto_Entry_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one item into the grid's current row, taken either from the first row of tmpdw (when
    ''' Fill_Direct is True) or from the current row of the sender grid's "Item_Code" and
    ''' "Item_Name" cells. It then stamps the commission type and value currently shown in the
    ''' controls. With Fill_Direct True, an empty or missing tmpdw raises an error, which is
    ''' reported under the name Lov_Selected.
    ''' </summary>
    Private Sub Fill_Salesman_Direct_Item(ByVal sender As Object, ByVal Fill_Direct As Boolean, Optional ByVal tmpdw As DataView = Nothing)
        Try
            With Dgv_Item
                If Fill_Direct = True Then
                    ' The item name goes into the FlexSman_Tag_No column, the same column the
                    ' filtered list fill uses for names.
                    .Item(FlexSman_Item_code, .CurrentRow.Index).Value = tmpdw(0)("Item_code") & ""
                    .Item(FlexSman_Tag_No, .CurrentRow.Index).Value = tmpdw(0)("Item_Name") & ""
                Else
                    .Item(FlexSman_Item_code, .CurrentRow.Index).Value = sender.Item("Item_Code", sender.CurrentRow.Index).Value
                    .Item(FlexSman_Tag_No, .CurrentRow.Index).Value = sender.Item("Item_Name", sender.CurrentRow.Index).value
                End If
                .Item(FlexSman_Comm_Type, .CurrentRow.Index).Value = CmbComType.SelectedValue
                .Item(FlexSman_Comm_Values, .CurrentRow.Index).Value = TxtCmbValues.Text
            End With
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Lov_Selected", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Lists the items that pass Get_Default_Filter. The inner joins to manufacturer, brand, three
    ''' category levels and floor drop any item lacking a match in one of those masters. This method
    ''' has no Try, so errors reach the caller.
    ''' </summary>
    Private Sub Fill_salesman_Filter_Item_List()
        Dim Joins As String = ""
        Dim Tmp_dv As New DataView
        Joins = Get_Default_Filter()
        Dim Qry As String = ""
        Qry = "select Item_Code, Item_Id as Id, Item_Name "
        Qry += " from Mast_Item with (nolock)"
        Qry += " inner join (Select Mfr_Code, Mfr_Name from Mast_Mfr) Mfr on Mfr_Code = Item_Mfr"
        Qry += " inner join (Select Brand_Code, Brand_Name from Mast_Brand) Brand on Brand_Code = Item_Brand"
        Qry += " inner join (Select Maj_Code, Maj_Name from Mast_Category_Major) Maj on Maj_Code = Item_Cat_Major"
        Qry += " inner join (Select Min_Code, Min_Name from Mast_Category_Minor) Min on Min_Code = Item_Cat_Minor"
        Qry += " inner join (Select Int_Code, Int_Name from Mast_Category_Inter) Int on Int_Code = Item_Cat_Inter"
        Qry += " Inner join (Select Floor_Code,Floor_Name From Mast_Floor)Floor On Floor_Code=Item_Floor"
        ' An empty filter adds no WHERE clause, so every joined item is listed.
        If Joins <> "" Then
            Qry = Qry & " Where " & Joins
        End If

        con.Remove_DataTable("Salesman_Items_List", False)
        con.Fill_DataSet(Qry, "Salesman_Items_List", False)
        Tmp_dv = New DataView(con.Con_DataSet.Tables("Salesman_Items_List"), "", "", DataViewRowState.CurrentRows)
        ' When nothing matches, the grid is cleared.
        If Tmp_dv.Count > 0 Then
            With Dgv_Item
                ' The grid keeps its new row below the items.
                .RowCount = Tmp_dv.Count + 1
                ' Every row receives the commission type and value shown at load time. For
                ' example, three items fill rows 0 to 2, numbered 1 to 3, with RowCount 4.
                For i As Integer = 0 To Tmp_dv.Count - 1
                    .Item(FlexSm_Sno, i).Value = i + 1
                    .Item(FlexSman_Item_code, i).Value = Tmp_dv.Item(i)("Item_code") & ""
                    .Item(FlexSman_Tag_No, i).Value = Tmp_dv.Item(i)("Item_Name") & ""
                    .Item(FlexSman_Comm_Type, i).Value = CmbComType.SelectedValue
                    .Item(FlexSman_Comm_Values, i).Value = TxtCmbValues.Text
                Next
            End With
        Else
            Dgv_Item.Rows.Clear()
        End If
    End Sub
#End Region
#Region "LOVs"
    ''' <summary>
    ''' Hides the shared Pan_Lov and its own list, then restores the panels and focus through
    ''' Show_Panel_ForLov.
    ''' </summary>
    Private Sub Dist_Lov_Canceled()
        Try
            Pan_Lov.Visible = False
            Lov_Dist.Visible = False
            Show_Panel_ForLov()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Dist_Lov_Canceled", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Item_Lov_Canceled()
        Try
            Pan_Lov.Visible = False
            Lov_Item.Visible = False
            Show_Panel_ForLov()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Item_Lov_Canceled", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Lov_Production is hidden here as well, so that list also closes when this cancel runs.
    ''' </summary>
    Private Sub Uom_Lov_Cancelled()
        Try
            Pan_Lov.Visible = False
            Lov_Uom.Visible = False
            Lov_Production.Visible = False

            Show_Panel_ForLov()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Uom_Lov_Cancelled", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Commission_Lov_cancelled()
        Try
            Pan_Lov.Visible = False
            Lov_Commission.Visible = False

            Show_Panel_ForLov()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Commission_Lov_cancelled", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Production_Edit_Lov_cancelled()
        Try
            Pan_Lov.Visible = False
            Lov_Edit.Visible = False

            Show_Panel_ForLov()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Production_Edit_Lov_cancelled", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Kitchennote_Lov_cancelled()
        Try
            Pan_Lov.Visible = False
            Lov_Kitchen.Visible = False

            Show_Panel_ForLov()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Kitchennote_Lov_cancelled", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Focus is captured before disabling, because once the panels are disabled the active control
    ''' is no longer the one the user was working in.
    ''' </summary>
    Private Sub Hide_Panel_ForLov()
        Try
            Get_Focus_Ctrl_BfrLOV()
            Pan_Top.Enabled = False
            Pan_Fill.Enabled = False
            Pan_Bot.Enabled = False
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Hide_Panel_ForLov", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Show_Panel_ForLov()
        Try
            ' The panels are enabled before focusing, since a control inside a disabled panel
            ' cannot take focus.
            Pan_Top.Enabled = True
            Pan_Fill.Enabled = True
            Pan_Bot.Enabled = True
            Focus_Ctrl_BfrLOV()
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Show_Panel_ForLov", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Get_Focus_Ctrl_BfrLOV()
        Try
            Obj_Bfr_Lov = Me.ActiveControl
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Get_Focus_Ctrl_BfrLOV", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Focus_Ctrl_BfrLOV()
        Try
            ' While a grid cell is being edited, the active control is the cell's editing textbox,
            ' so the grid itself is focused instead.
            If TypeOf Obj_Bfr_Lov Is DataGridViewTextBoxEditingControl Then
                Dgv_Item.Focus()
            Else
                ' If Obj_Bfr_Lov was never set, this late-bound call on Nothing raises an error,
                ' which is then reported.
                Obj_Bfr_Lov.focus()
            End If
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Focus_Ctrl_BfrLOV", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Filling Month list and Year list in mainreport_filter"
    ''' <summary>
    ''' Month names come from sales bill dates with the years ignored, so each month appears at most
    ''' once, however many years contain it.
    ''' </summary>
    Private Sub Fill_Month_List()
        Dim Dv As New DataView
        Try
            sql = "Select Distinct datename(month, bill_Date) As Month, month(bill_Date) As Month_No from tran_sales_head order by 2"
            Con.Remove_DataTable("Get_Month_List", False)
            con.Fill_DataSet(sql, "Get_Month_List", False)
            Dv = New DataView(Con.Con_DataSet.Tables("Get_Month_List"), "", "", DataViewRowState.CurrentRows)
            With cmb_Month
                .Items.Clear()
                For i As Integer = 0 To Dv.Count - 1
                    .Items.Add(Dv.Item(i)("Month"))
                    ' Val compares the month number with today's month; in March, the entry with
                    ' Month_No 3 becomes selected.
                    If Val(Dv.Item(i)("Month_No") & "") = Now.Month Then .SelectedIndex = i
                Next
                ' The month names come in calendar order, and their language follows the database
                ' session. The current month is picked when present, otherwise the first entry.
                If .SelectedIndex < 0 AndAlso .Items.Count > 0 Then .SelectedIndex = 0
            End With
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Fill_Month_List", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Lists each year that has at least one sales bill.
    ''' </summary>
    Private Sub Fill_Year_List()
        Dim Dv As New DataView
        Try
            ' The descending order puts the newest year first, which is the entry selected below.
            sql = "Select distinct year(bill_date) As Year from tran_sales_head order by 1 desc"
            Con.Remove_DataTable("Get_years_List", False)
            con.Fill_DataSet(sql, "Get_years_List", False)
            Dv = New DataView(Con.Con_DataSet.Tables("Get_years_List"), "", "", DataViewRowState.CurrentRows)
            With Cmb_Year
                .Items.Clear()
                For i As Integer = 0 To Dv.Count - 1
                    .Items.Add(Dv.Item(i)("Year"))
                Next
                ' This picks the first entry. With years listed newest first, it selects the
                ' newest. With no entries, nothing is selected.
                If .Items.Count > 0 Then .SelectedIndex = 0
            End With
        Catch ex As Exception
            Mod_Message.ShowErrorMsg(Me.Name, "Fill_Year_List", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
End Class
