' Supplies the transaction grid's shelf-life checks and its column layout. Get_Exp_ErrorMsg and
' Get_Pkd_ErrorMsg read one row's Shelf_Life, Shelf_Life_Min and Exp_Conf or Pkd_Conf cells. When
' the minimum is missing they fill it in as 20 percent of the shelf life, then return a message
' and the allowed date range as one string whose fields end with "!#%&". Set_Grid_Layout rebuilds
' the columns from the Mast_transaction_layout rows for the current Prop_Transaction, then places
' the current cell and restores the row count. Each of the three reports errors through
' ShowErrorMsg instead of rethrowing them.
Imports CButtonLib.CButton
Imports System.Data.SqlClient
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.C1Preview.Export
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Imaging
Imports C1.Win.C1BarCode
Imports ClsTransaction
Imports C1.Win.C1Report
Imports Bp_Panel

Partial Public Class Bp_dataGridView : Inherits DataGridView
    ''' <summary>
    ''' Callback signatures for the grid's events; the sender, row index or column they carry lets a
    ''' handler locate the row or control concerned.
    ''' </summary>
    Public Delegate Sub Batch_SelectedEventHandler(ByVal sender As Object)
    Public Delegate Sub ConvQty_PriceLevelEventHandler(ByVal RowNo As Integer)
    Public Delegate Sub Item_CalculationEventHandler(ByVal sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String)
    Public Delegate Sub Item_FinishEventHandler(ByVal sender As Object)
    Public Delegate Sub Item_ResetSnoEventHandler(ByVal sender As Object, ByVal RowIndex As Integer)
    Public Delegate Sub Item_SelectedEventHandler(ByVal sender As Object, ByVal Allow_Empty_Data As Boolean)
    Public Delegate Sub Item_ShowMsgEventHandler(ByVal MsgTitle As String, ByVal Message As String, ByVal Icon As MessageBoxIcon)
    Public Delegate Sub Item_ShowStatusEventHandler(ByVal Message As String)
    Public Delegate Sub NewRowEventHandler(ByVal RowIndex As Integer)
    Public Delegate Sub SalesMan_ShowLOVEventHandler(ByVal RowNo As Integer, ByVal SearchData As String)
    Public Delegate Sub Selling_SelectedEventHandler(ByVal sender As Object)
    Public Delegate Sub Serialized_SelectedEventHandler(ByVal Transaction_Type As Transaction, ByVal Item_Code As Long, ByVal Item_Name As String, ByVal Qty As Double, ByVal Serialized_Details As String)
    Public Delegate Sub ValueChangedEventHandler(ByVal ColName As String, ByVal RowIndex As Integer, ByVal Value As String)
    Public Delegate Sub Varaint_SelectedEventHandler(ByVal sender As Object, ByVal Variant_Type As String)
    Public Delegate Sub Variant_InwardEventHandler(ByVal RowIndex As Integer)
    Public Delegate Sub Variant_SelectedEventHandler(ByVal sender As Object, ByVal Allow_Empty_Data As Boolean, ByVal Column_Name As String, ByVal Variant_Conf As String)

#Region "Grid Data Functions"
    ''' <summary>
    ''' Layout rows loaded by Set_Grid_Layout, with no filter and no sort, so index N is the Nth row
    ''' returned in Layout_Column_Position order.
    ''' </summary>
    Private Temp_DataView As DataView
    ''' <summary>
    ''' False while Set_Grid_Layout rebuilds the columns and True once it finishes; an exception
    ''' during the rebuild leaves it False.
    ''' </summary>
    Private Allow_Manual_Grid_Allign As Boolean
    ''' <summary>
    ''' Row count put back onto the grid at the end of Set_Grid_Layout, after the columns are
    ''' rebuilt.
    ''' </summary>
    Private Rows_Count As Integer
    ''' <summary>
    ''' Cleared by Set_Grid_Layout before Capture_CurrentPosition runs, so no cell from the old
    ''' layout is kept.
    ''' </summary>
    Private PreviousCellPosition As DataGridViewCell

    'Transaction Related

#Region "Expiry Calculation"
    ''' <summary>
    ''' Builds the expiry-date prompt for one row and returns the message, begin date, end date and
    ''' unit index (1 day, 2 month, 0 otherwise), each followed by "!#%&amp;", so callers split on
    ''' that marker; the result is Nothing when an exception is caught.
    ''' </summary>
    Private Function Get_Exp_ErrorMsg(ByVal RowCount As Integer)
        Try
            Dim ErrMsg As String = ""
            Dim ShlfLife As String
            Dim ShlfLifeTypeIndex As Integer = 0
            Dim BegDate As Date
            Dim EndDate As Date
            Dim ShlfLifeType As String
            Dim MinVal As String
            Dim MinPercent As String
            Dim FormatMask As String

            ShlfLife = Val(Me.Item("Shelf_Life", RowCount).Value)
            MinVal = Val(Me.Item("Shelf_Life_Min", RowCount).Value)
            ' The minimum is fixed at 20 percent of the shelf life whenever the row has no minimum
            ' of its own.
            MinPercent = 20
            ' A zero or blank minimum is replaced in the grid cell itself, so later reads of
            ' Shelf_Life_Min see the computed value; for example, Shelf_Life 12 gives
            ' Math.Round(2.4) = 2, shown as "[20%] (2".
            If Val(MinVal) = 0 And Val(MinPercent) <> 0 Then
                Me.Item("Shelf_Life_Min", RowCount).Value = Math.Round(Val(ShlfLife) * (Val(MinPercent) / 100), 0)
                MinVal = "[" & Val(MinPercent) & "%] (" & Val(Me.Item("Shelf_Life_Min", RowCount).Value)
            Else
                ' An explicit minimum is shown as it is; the closing bracket is added when the
                ' message is assembled.
                MinVal = "(" & MinVal
            End If

            ' Both limits count from the day before GetSqlDate: a shelf life of 10 days with a
            ' minimum of 2 gives a range from today+1 to today+9.
            If Me.Item("Exp_Conf", RowCount).Value = "D" Then
                ShlfLifeTypeIndex = 1
                ShlfLifeType = " Day"
                EndDate = GetSqlDate().AddDays(-1).AddDays(CDbl(ShlfLife))
                BegDate = GetSqlDate().AddDays(-1).AddDays(Val(Me.Item("Shelf_Life_Min", RowCount).Value))
                FormatMask = "dd/MM/yyyy"
            ElseIf Me.Item("Exp_Conf", RowCount).Value = "M" Then
                ShlfLifeTypeIndex = 2
                ShlfLifeType = " Month"
                EndDate = GetSqlDate().AddMonths(-1).AddMonths(CInt(ShlfLife))
                BegDate = GetSqlDate().AddMonths(-1).AddMonths(Val(Me.Item("Shelf_Life_Min", RowCount).Value))
                FormatMask = "MM/yyyy"
            End If
            ' With any other Exp_Conf value, the unit text and mask stay unset, both dates keep
            ' Date's default value and the index stays 0.
            ErrMsg = ""
            ErrMsg &= "Shelf Life (" & ShlfLife
            ErrMsg &= ShlfLifeType
            ' The unit is made plural only above 1, so a count of 1 or 0 keeps the singular.
            If Val(ShlfLife) > 1 Then ErrMsg &= "s"
            ErrMsg &= ")"
            ErrMsg &= vbCrLf

            ErrMsg &= "Minimum Shelf Life " & MinVal
            ErrMsg &= ShlfLifeType
            If Val(Me.Item("Shelf_Life_Min", RowCount).Value) > 1 Then ErrMsg &= "s"
            ErrMsg &= ")"
            ErrMsg &= vbCrLf

            ' The visible range uses FormatMask, while the dates appended below use the default
            ' Date-to-String conversion of the current culture.
            ErrMsg &= "Expiry Date should be between" & " (" & Format(BegDate, FormatMask) & " - " & Format(EndDate, FormatMask) & ")"

            Get_Exp_ErrorMsg = ""
            Get_Exp_ErrorMsg = Get_Exp_ErrorMsg & ErrMsg
            ' The field order here is message, begin, end, index; Get_Pkd_ErrorMsg uses a
            ' different order, so a parser for one does not fit the other.
            Get_Exp_ErrorMsg = Get_Exp_ErrorMsg & "!#%&"
            Get_Exp_ErrorMsg = Get_Exp_ErrorMsg & BegDate
            Get_Exp_ErrorMsg = Get_Exp_ErrorMsg & "!#%&"
            Get_Exp_ErrorMsg = Get_Exp_ErrorMsg & EndDate
            Get_Exp_ErrorMsg = Get_Exp_ErrorMsg & "!#%&"
            Get_Exp_ErrorMsg = Get_Exp_ErrorMsg & ShlfLifeTypeIndex
            Get_Exp_ErrorMsg = Get_Exp_ErrorMsg & "!#%&"
            Return Get_Exp_ErrorMsg
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Exp_ErrorMsg", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
#End Region

#Region "Packed Date Calculation"
    ''' <summary>
    ''' Builds the packed-date prompt for one row. The earliest packing date is set so that at least
    ''' the minimum shelf life remains, and the latest is the GetSqlDate date. Returns the message,
    ''' unit index and begin date, each followed by "!#%&amp;".
    ''' </summary>
    Private Function Get_Pkd_ErrorMsg(ByVal RowCount As Integer)
        Try
            Dim ErrMsg As String = ""
            Dim ShlfLife As String
            Dim ShlfLifeTypeIndex As Integer = 0
            Dim BegDate As Date, EndDate As Date
            Dim ShlfLifeType As String
            Dim MinVal As String, MinPercent As String
            Dim FormatMask As String
            ShlfLife = Val(Me.Item("Shelf_Life", RowCount).Value)
            ' Kept as the begin date when Pkd_Conf is neither "D" nor "M".
            BegDate = GetSqlDate()
            MinVal = Val(Me.Item("Shelf_Life_Min", RowCount).Value)
            MinPercent = 20
            ' The same 20 percent default as the expiry check, also written back into the
            ' Shelf_Life_Min cell.
            If Val(MinVal) = 0 And Val(MinPercent) <> 0 Then
                Me.Item("Shelf_Life_Min", RowCount).Value = Math.Round(Val(ShlfLife) * (Val(MinPercent) / 100), 0)
                MinVal = "[" & Val(MinPercent) & "%] (" & Val(Me.Item("Shelf_Life_Min", RowCount).Value)
            Else
                MinVal = "(" & MinVal
            End If
            ' The begin date is today minus (shelf life - minimum): a shelf life of 10 days with a
            ' minimum of 2 allows packing from today-8 up to today.
            If Me.Item("Pkd_Conf", RowCount).Value = "D" Then
                ShlfLifeTypeIndex = 1
                ShlfLifeType = " Day"
                BegDate = GetSqlDate.AddDays(-((Val(Me.Item("Shelf_Life", RowCount).Value)) - (Val(Me.Item("Shelf_Life_Min", RowCount).Value))))
                FormatMask = "dd/MM/yyyy"
            ElseIf Me.Item("Pkd_Conf", RowCount).Value = "M" Then
                ShlfLifeTypeIndex = 2
                ShlfLifeType = " Month"
                ' In months: a shelf life of 12 with a minimum of 2 allows packing from 10 months
                ' ago up to the current month.
                BegDate = GetSqlDate.AddMonths(-((Val(Me.Item("Shelf_Life", RowCount).Value)) - (Val(Me.Item("Shelf_Life_Min", RowCount).Value))))
                FormatMask = "MM/yyyy"
            End If
            ErrMsg = ""
            ' Unlike the expiry prompt, this text carries <B>, <SIZE> and <COLOR> tags and bare
            ' line feeds, so it needs a display that interprets those tags; shown as plain text,
            ' the tags appear literally.
            ErrMsg &= "Shelf Life <B>(" & ShlfLife
            ErrMsg &= ShlfLifeType
            If Val(ShlfLife) > 1 Then ErrMsg &= "s"
            ErrMsg &= ")</B>"
            ErrMsg &= vbLf

            ErrMsg &= "Minimum Shelf Life <B>" & MinVal
            ErrMsg &= ShlfLifeType
            If Val(Me.Item("Shelf_Life_Min", RowCount).Value) > 1 Then ErrMsg &= "s"
            ErrMsg &= ")</B>"
            ErrMsg &= vbLf

            ' The upper bound is formatted straight from GetSqlDate and is not one of the returned
            ' fields.
            ErrMsg &= "Packed Date should be between <SIZE=11><COLOR=RED><B>" & "(" & Format(BegDate, FormatMask) & " - " & Format(GetSqlDate(), FormatMask) & ")</B></COLOR></SIZE>"
            ErrMsg = "<SIZE=10>" & ErrMsg & "</SIZE>"

            Get_Pkd_ErrorMsg = ""
            Get_Pkd_ErrorMsg = Get_Pkd_ErrorMsg & ErrMsg
            Get_Pkd_ErrorMsg = Get_Pkd_ErrorMsg & "!#%&"
            ' The field order is message, index, begin date; no end date is returned.
            Get_Pkd_ErrorMsg = Get_Pkd_ErrorMsg & ShlfLifeTypeIndex
            Get_Pkd_ErrorMsg = Get_Pkd_ErrorMsg & "!#%&"
            Get_Pkd_ErrorMsg = Get_Pkd_ErrorMsg & BegDate
            Get_Pkd_ErrorMsg = Get_Pkd_ErrorMsg & "!#%&"
            Return Get_Pkd_ErrorMsg
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Pkd_ErrorMsg", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Replaces the Text and Other properties of Grid Layout
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Set_Grid_Layout()
        ' Rebuilds every column from the layout table, then resets the current cell. It needs the
        ' layout to include columns named "Name" and "Sno" and row 0 to exist; otherwise the
        ' exception is reported and the remaining steps are skipped.
        Try
            Dim Column_Position As Integer
            Dim LoopCount As Integer
            ' Captured once, so each column width is a fraction of the grid's width at the time of
            ' the call.
            Dim TotalWidth As Long = Me.Width
#Region "Set Grid Layout"
            ' Nothing is loaded for Nt_None, so the existing columns stay as they are.
            If Prop_Transaction = Transaction.Nt_None Then Exit Sub
            Allow_Manual_Grid_Allign = False

            ' The screen code is the numeric value of Prop_Transaction; sorting by position keeps
            ' the loop order aligned with the DisplayIndex values set below.
            Sql = "Select * from Mast_transaction_layout where Layout_Screen_Code = " & CInt(Prop_Transaction)
            Sql &= " Order by Layout_Column_Position"
            ' The previous Transaction_Layout table is removed before it is refilled under the
            ' same name.
            Con.Remove_DataTable("Transaction_Layout", False)
            Con.Fill_DataSet(Sql, "Transaction_Layout", False)
            Temp_DataView = New DataView(Con_DataSet.Tables("Transaction_Layout"), "", "", DataViewRowState.CurrentRows)

            Me.DoubleBuffered = True
            Me.AllowUserToOrderColumns = False
            Me.AllowUserToResizeColumns = False
            ' Setting ColumnCount adds or removes columns until there is one per layout row; each
            ' column is then renamed and restyled.
            Me.ColumnCount = Con_DataSet.Tables("Transaction_Layout").Rows.Count
            For LoopCount = 0 To Con_DataSet.Tables("Transaction_Layout").Rows.Count - 1
                Me.Columns(LoopCount).Tag = String.Empty
                Me.Columns(LoopCount).Name = Temp_DataView(LoopCount)("Layout_Column_Name").ToString & ""
                Me.Columns(LoopCount).HeaderText = Temp_DataView(LoopCount)("Layout_Column_Display").ToString & ""
                Me.Columns(LoopCount).DisplayIndex = Val(Temp_DataView(LoopCount)("Layout_Column_Position").ToString & "")
                Me.Columns(LoopCount).DefaultCellStyle.WrapMode = If(Val(Temp_DataView(LoopCount)("Layout_Column_WordWrap").ToString & "") = 1, DataGridViewTriState.True, DataGridViewTriState.NotSet)
                ' Flags are appended into Tag as plain text; for example, disabled plus read-only
                ' gives "DisabledReadOnly".
                If Val(Temp_DataView(LoopCount)("Layout_Column_Disabled").ToString & "") = 1 Then Me.Columns(LoopCount).Tag = "Disabled"
                If Val(Temp_DataView(LoopCount)("Layout_Column_TabStop").ToString & "") = 1 Then Me.Columns(LoopCount).Tag &= "TabStop"
                If Val(Temp_DataView(LoopCount)("Layout_Column_ReadOnly").ToString & "") = 1 Then Me.Columns(LoopCount).Tag &= "ReadOnly"
                Me.Columns(LoopCount).SortMode = DataGridViewColumnSortMode.Programmatic
                ' Width is stored as a fraction: on an 800-pixel grid, a value of 0.25 gives 200
                ' pixels; zero or negative hides the column.
                If Val(Temp_DataView(LoopCount)("Layout_Column_Width").ToString & "") > 0 Then
                    ' Column_Position ends as the first visible column whose index is above 0,
                    ' because a visible column 0 leaves it at 0 and the next visible column
                    ' overwrites it; it stays 0 if no other column is visible.
                    If Column_Position = 0 Then Column_Position = LoopCount
                    Me.Columns(LoopCount).Visible = True
                    Me.Columns(LoopCount).Width = CInt(TotalWidth * Val(Temp_DataView(LoopCount)("Layout_Column_Width").ToString & ""))
                Else
                    Me.Columns(LoopCount).Visible = False
                End If
                ' Variant columns take their header from the Variant_Type_* values in place of
                ' Layout_Column_Display.
                Select Case Trim(Temp_DataView(LoopCount)("Layout_Column_Name").ToString & "")
                    Case "Var_Brand_Name"
                        Columns(LoopCount).HeaderText = Variant_Type_Brand_Name
                    Case "Var_Style_Name"
                        Columns(LoopCount).HeaderText = Variant_Type_Style_Name
                    Case "Var_Design_Code"
                        Columns(LoopCount).HeaderText = Variant_Type_Design_Name
                    Case "Var_Colour_Name"
                        Columns(LoopCount).HeaderText = Variant_Type_Colour_Name
                    Case "Var_Size_Name"
                        Columns(LoopCount).HeaderText = Variant_Type_Size_Name
                    Case "Var_Gender_Name"
                        Columns(LoopCount).HeaderText = Variant_Type_Gender_Name
                    Case "Var_Material_Name"
                        Columns(LoopCount).HeaderText = Variant_Type_Material_Name

                End Select
                ' Two-letter codes: the first letter is Top, Middle or Bottom and the second is
                ' Left, Center or Right; any other value leaves alignment NotSet.
                Select Case Trim(Temp_DataView(LoopCount)("Layout_Column_Allign").ToString & "")
                    Case "BC" : Me.Columns(LoopCount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomCenter
                    Case "BL" : Me.Columns(LoopCount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomLeft
                    Case "BR" : Me.Columns(LoopCount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
                    Case "TC" : Me.Columns(LoopCount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                    Case "TL" : Me.Columns(LoopCount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                    Case "TR" : Me.Columns(LoopCount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                    Case "MC" : Me.Columns(LoopCount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Case "ML" : Me.Columns(LoopCount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Case "MR" : Me.Columns(LoopCount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Case Else : Me.Columns(LoopCount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.NotSet

                End Select

            Next
            ' Freezing "Name" also freezes the columns displayed to its left, which keeps them in
            ' view during horizontal scrolling.
            Me.Columns("Name").Frozen = True
            Me.Item("Sno", 0).Value = 1
            ' Allow_RowCol_Change is cleared only around this programmatic move and switched back
            ' on straight after.
            Allow_RowCol_Change = False
            Me.CurrentCell = Me.Item(Column_Position, 0)
            Allow_RowCol_Change = True
            ' The last cell is forgotten before the new position is recorded.
            PreviousCellPosition = Nothing
            Capture_CurrentPosition()
            ' The row count is restored last, after the current cell has been placed on row 0.
            Me.RowCount = Rows_Count
            Me.CurrentCell.Selected = False
            ' Marks the layout as finished; this line is not reached when an exception is caught
            ' above.
            Allow_Manual_Grid_Allign = True
#End Region
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Grid_Layout", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Class
