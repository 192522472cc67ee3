''' <summary>
''' The pick-list dialog (menu search, outlet login, ledger / batch / serial pickers, 003's offer
''' confirmation): a window around ZendeNo's Bp_Lov list. The caller sets the query or view and
''' the columns, then ShowDialog; Enter on a row gives Result (the DataGridViewRow, or the
''' comma list of keys when Column_MultiSelect is set) and closes; Escape closes with Nothing.
''' </summary>
Public Class Cls_Lov
    Inherits System.Windows.Forms.Form

    Private WithEvents Lov As New ZendeNo.Bp_Lov
    Private Prop_Result As Object
    Private Prop_Skip_Selection As Boolean
    Private Prop_Allow_AlternateColour As Boolean
    Private Prop_Search_Text As String = ""

#Region "Properties"
    Public Property Sql_Query As String
        Get
            Return Lov.Sql_Query
        End Get
        Set(ByVal value As String)
            Lov.Sql_Query = value
        End Set
    End Property
    Public Property Sql_DataView As DataView
        Get
            Return Lov.Sql_DataView
        End Get
        Set(ByVal value As DataView)
            Lov.Sql_DataView = value
        End Set
    End Property
    Public Property DataTableName As String
        Get
            Return Lov.DataTableName
        End Get
        Set(ByVal value As String)
            Lov.DataTableName = value
        End Set
    End Property
    Public Property Column_Caption As String
        Get
            Return Lov.Column_Caption
        End Get
        Set(ByVal value As String)
            Lov.Column_Caption = value
        End Set
    End Property
    Public Property Column_Width As String
        Get
            Return Lov.Column_Width
        End Get
        Set(ByVal value As String)
            Lov.Column_Width = value
        End Set
    End Property
    Public Property Column_Sort As String
        Get
            Return Lov.Column_Sort
        End Get
        Set(ByVal value As String)
            Lov.Column_Sort = value
        End Set
    End Property
    Public Property Column_Sort_Order As String
        Get
            Return Lov.Column_Sort_Order
        End Get
        Set(ByVal value As String)
            Lov.Column_Sort_Order = value
        End Set
    End Property
    Public Property Column_MultiSelect As String
        Get
            Return Lov.Column_MultiSelect
        End Get
        Set(ByVal value As String)
            Lov.Column_MultiSelect = value
        End Set
    End Property
    Public Property Selected_Rows As String
        Get
            Return Lov.Selected_Rows
        End Get
        Set(ByVal value As String)
            Lov.Selected_Rows = value
        End Set
    End Property
    Public Property Display_SearchFilter As Boolean
        Get
            Return Lov.Display_SearchFilter
        End Get
        Set(ByVal value As Boolean)
            Lov.Display_SearchFilter = value
        End Set
    End Property
    Public Property ChildLOV_AlignLeft As Boolean
        Get
            Return Lov.ChildLOV_AlignLeft
        End Get
        Set(ByVal value As Boolean)
            Lov.ChildLOV_AlignLeft = value
        End Set
    End Property
    ''' <summary>
    ''' The window's caption.
    ''' </summary>
    Public Property Title As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Kept as the callers set it; the list is shown and picked from in every case.
    ''' </summary>
    Public Property Skip_Selection As Boolean
        Get
            Return Prop_Skip_Selection
        End Get
        Set(ByVal value As Boolean)
            Prop_Skip_Selection = value
        End Set
    End Property
    ''' <summary>
    ''' Every other row of the list in the theme's alternate colour.
    ''' </summary>
    Public Property Allow_AlternateColour As Boolean
        Get
            Return Prop_Allow_AlternateColour
        End Get
        Set(ByVal value As Boolean)
            Prop_Allow_AlternateColour = value
        End Set
    End Property
    ''' <summary>
    ''' The text the search box starts with.
    ''' </summary>
    Public Property Search_Text As String
        Get
            Return Prop_Search_Text
        End Get
        Set(ByVal value As String)
            Prop_Search_Text = value
        End Set
    End Property
    ''' <summary>
    ''' The picked row (or key list); Nothing when the dialog was closed without a pick.
    ''' </summary>
    Public ReadOnly Property Result As Object
        Get
            Return Prop_Result
        End Get
    End Property
#End Region

    Public Sub New()
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Lov.Dock = DockStyle.Fill
        Me.Controls.Add(Lov)
    End Sub

    Private Sub Cls_Lov_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            Prop_Result = Nothing
            Lov.Display()
            If Prop_Allow_AlternateColour Then
                For Each Grid As DataGridView In Lov.Controls.OfType(Of DataGridView)()
                    Grid.AlternatingRowsDefaultCellStyle.BackColor = UserColourGridAlternateRow2Color
                Next
            End If
            Lov.TxtSearch.Text = Prop_Search_Text
            Lov.TxtSearch.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Cls_Lov_Shown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Lov_Selected_ByRow(ByVal sender As Object, ByVal LOV_Name As String, ByVal e As System.EventArgs) Handles Lov.Selected_ByRow
        Prop_Result = sender
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cls_Lov_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            e.Handled = True
            Prop_Result = Nothing
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub
End Class
