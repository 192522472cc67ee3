''' <summary>
''' The item grid's surface that the screens and their designers use: its events, the mode it
''' works in (Transaction_type, Transaction_From_type, Purchase_Type) and the switches they set.
''' </summary>
Partial Public Class Bp_dataGridView
    Inherits DataGridView

#Region "Events"
    Public Event Batch_Selected As Batch_SelectedEventHandler
    Public Event ConvQty_PriceLevel As ConvQty_PriceLevelEventHandler
    Public Event Item_Calculation As Item_CalculationEventHandler
    Public Event Item_Finish As Item_FinishEventHandler
    Public Event Item_ResetSno As Item_ResetSnoEventHandler
    Public Event Item_Selected As Item_SelectedEventHandler
    Public Event Item_ShowMsg As Item_ShowMsgEventHandler
    Public Event Item_ShowStatus As Item_ShowStatusEventHandler
    Public Event NewRow As NewRowEventHandler
    Public Event SalesMan_ShowLOV As SalesMan_ShowLOVEventHandler
    Public Event Selling_Selected As Selling_SelectedEventHandler
    Public Event Serialized_Selected As Serialized_SelectedEventHandler
    Public Event ValueChanged As ValueChangedEventHandler
    Public Event Varaint_Selected As Varaint_SelectedEventHandler
    Public Event Variant_Inward As Variant_InwardEventHandler
    Public Event Variant_Selected As Variant_SelectedEventHandler
#End Region

    ''' <summary>
    ''' Starts as 002's copy of this grid does: no row added by the user and one row, so a layout
    ''' can number its first row; 30 rows unless the screen sets Define_RowCount.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        AllowUserToAddRows = False
        Rows_Count = 30
        RowCount = 1
    End Sub

#Region "Properties"
    Private Prop_From_Transaction As ClsTransaction.FromTransaction
    Private Prop_Allow_Delete_Line_Item As Boolean
    Private MovedToNextRow As Boolean

    ''' <summary>
    ''' Setting it loads the grid's columns from Mast_transaction_layout (Set_Grid_Layout), as
    ''' the screens' Set_GridStyle expects.
    ''' </summary>
    Public Property Transaction_type As ClsTransaction.Transaction
        Get
            Return Prop_Transaction
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            Prop_Transaction = value
            Set_Grid_Layout()
        End Set
    End Property
    Public Property Transaction_From_type As ClsTransaction.FromTransaction
        Get
            Return Prop_From_Transaction
        End Get
        Set(ByVal value As ClsTransaction.FromTransaction)
            Prop_From_Transaction = value
        End Set
    End Property
    Public Property Purchase_Type As Integer
        Get
            Return Prop_Purchase_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Purchase_Type = value
        End Set
    End Property
    Public Property Track_Current_Row As Boolean
        Get
            Return Prop_Track_CurrentRow
        End Get
        Set(ByVal value As Boolean)
            Prop_Track_CurrentRow = value
        End Set
    End Property
    Public Property Allow_Line_Item_Maximum_Qty As Double
        Get
            Return Prop_Allow_Line_Item_Maximum_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Allow_Line_Item_Maximum_Qty = value
        End Set
    End Property
    Public Property Allow_Delete_Line_Item As Boolean
        Get
            Return Prop_Allow_Delete_Line_Item
        End Get
        Set(ByVal value As Boolean)
            Prop_Allow_Delete_Line_Item = value
        End Set
    End Property
    Public Property Allow_Focus_Zero_Qty As Boolean
        Get
            Return Prop_Focus_Zero_Qty
        End Get
        Set(ByVal value As Boolean)
            Prop_Focus_Zero_Qty = value
        End Set
    End Property
    Public Property Allow_Focus_Zero_Mtr As Boolean
        Get
            Return Prop_Focus_Zero_Mtr
        End Get
        Set(ByVal value As Boolean)
            Prop_Focus_Zero_Mtr = value
        End Set
    End Property
    Public Property Define_RowCount As Integer
        Get
            Return Rows_Count
        End Get
        Set(ByVal value As Integer)
            Rows_Count = value
        End Set
    End Property
    Public Property Redraw As Boolean
        Get
            Return Allow_RowCol_Change
        End Get
        Set(ByVal value As Boolean)
            Allow_RowCol_Change = value
        End Set
    End Property
    Public Property Set_CurrentCellPosition As DataGridViewCell
        Get
            Return PreviousCellPosition
        End Get
        Set(ByVal value As DataGridViewCell)
            PreviousCellPosition = value
        End Set
    End Property
    ''' <summary>
    ''' Switches the screens' designers set; the grid keeps them for the screens.
    ''' </summary>
    Public Property Allow_Neg_Qty As Boolean
    Public Property Allow_Empty_Qty As Boolean
    Public Property Allow_Edit_Qty As Boolean
    Public Property Allow_Itemwise_SalesMan As Boolean
    Public Property Repack_PkdDt_Format As Integer
    Public Property SwapRows As Boolean
    Public Property Theme As ZendeNo.Cls_ColorTheme.Color_Theme

    ''' <summary>
    ''' The rows deleted since the last full Fill_Audit_Data, as audit text.
    ''' </summary>
    Public ReadOnly Property Get_Audit_Delete_Details As String
        Get
            Return Audit_Delete_Details
        End Get
    End Property

    ''' <summary>
    ''' The current column's name in upper case ("" with no current cell): the grid's handlers
    ''' compare it with upper-case names.
    ''' </summary>
    Public ReadOnly Property Get_Column_Name As String
        Get
            If CurrentCell Is Nothing Then Return ""
            Return Columns(CurrentCell.ColumnIndex).Name.ToUpper
        End Get
    End Property
#End Region

#Region "Grid functions"
    ''' <summary>
    ''' The index of the named column, -1 when the layout has no such column.
    ''' </summary>
    Public Function Get_Column_Index(ByVal Column_Name As String) As Integer
        If Column_Name Is Nothing OrElse Not Columns.Contains(Column_Name) Then Return -1
        Return Columns(Column_Name).Index
    End Function

    ''' <summary>
    ''' Empties one row (RowCount), keeping its Sno; with -1 all rows go and the grid starts again
    ''' with Define_RowCount empty rows, Sno 1 on the first and the cursor on Focus_Column.
    ''' </summary>
    Public Sub Clear_Rows(Optional ByVal RowCount As Integer = -1, Optional ByVal Focus_Column As String = "")
        Try
            If RowCount > -1 Then
                For Col As Integer = 0 To ColumnCount - 1
                    If Columns(Col).Name.ToUpper <> "SNO" Then Item(Col, RowCount).Value = Nothing
                Next
                Exit Sub
            End If
            Allow_RowCol_Change = False
            Me.RowCount = 0
            Me.RowCount = Math.Max(Rows_Count, 1)
            If Get_Column_Index("Sno") > -1 Then Item("Sno", 0).Value = 1
            If Get_Column_Index(Focus_Column) > -1 Then CurrentCell = Item(Focus_Column, 0)
            Allow_RowCol_Change = True
            PreviousCellPosition = Nothing
            Capture_CurrentPosition()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Clear_Rows", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Remembers the current cell as the position the next move starts from.
    ''' </summary>
    Private Sub Capture_CurrentPosition()
        If PreviousCellPosition IsNot Nothing OrElse CurrentCell Is Nothing Then Exit Sub
        PreviousCellPosition = Item(CurrentCell.ColumnIndex, CurrentCell.RowIndex)
    End Sub

    ''' <summary>
    ''' Moves the current row up (-1) or down (1), values and tags, renumbering Sno.
    ''' </summary>
    Private Sub SwapRow(ByVal Direction As Integer)
        Dim Row_From As Integer = CurrentRow.Index, Row_To As Integer = CurrentRow.Index + Direction
        For Col As Integer = 0 To ColumnCount - 1
            If Columns(Col).Name.ToUpper = "SNO" Then Continue For
            Dim Tmp_Value As Object = Item(Col, Row_To).Value, Tmp_Tag As Object = Item(Col, Row_To).Tag
            Item(Col, Row_To).Value = Item(Col, Row_From).Value : Item(Col, Row_To).Tag = Item(Col, Row_From).Tag
            Item(Col, Row_From).Value = Tmp_Value : Item(Col, Row_From).Tag = Tmp_Tag
        Next
        CurrentCell = Item(CurrentCell.ColumnIndex, Row_To)
    End Sub
#End Region

End Class
