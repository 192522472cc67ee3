''' <summary>
''' The shape of the small dialogs (FrmPurge, FrmCheckin, FrmAccPosting, FrmLoyaltyGift,
''' FrmEasyReach, FrmViewJobcard): a few inputs each screen adds in Init_Dialog, an optional list,
''' and an OK button that runs the screen's Do_Action.
''' </summary>
Public Class FrmDlgBase

#Region "Screen set-up"
    ''' <summary>Each screen adds its inputs (Add_Input) and fills its list here.</summary>
    Protected Overridable Sub Init_Dialog()
    End Sub

    ''' <summary>The screen's job, run by OK; True closes the dialog (or refreshes a list screen).</summary>
    Public Overridable Function Do_Action() As Boolean
        Return True
    End Function

    ''' <summary>Adds a captioned input to the top panel and returns it.</summary>
    Protected Function Add_Input(Of T As Control)(ByVal Caption As String, ByVal Ctl As T, Optional ByVal Width As Integer = 200) As T
        Ctl.Width = Width
        ' A caption and its input stay on one line when the inputs wrap.
        Dim Pair As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False, .Margin = New Padding(0)}
        Pair.Controls.AddRange({New Label With {.Text = Caption, .AutoSize = False, .Width = 120, .TextAlign = ContentAlignment.MiddleRight}, Ctl})
        PanInputs.Controls.Add(Pair)
        Return Ctl
    End Function

    ''' <summary>Fills a drop-down list from a query: value the first column, text the second.</summary>
    Protected Sub Fill_Combo(ByVal Cmb As ComboBox, ByVal Query As String, ByVal ParamArray Values() As Object)
        Dim Tbl As String = Me.Name & "_" & Cmb.Name
        Con.Remove_DataTable(Tbl, False)
        Con.Fill_DataSet_Params(Query, Tbl, Values)
        Dim Dt As DataTable = Con.Con_DataSet.Tables(Tbl)
        Cmb.DropDownStyle = ComboBoxStyle.DropDownList
        Cmb.DataSource = Nothing
        Cmb.DisplayMember = Dt.Columns(1).ColumnName
        Cmb.ValueMember = Dt.Columns(0).ColumnName
        Cmb.DataSource = Dt
    End Sub

    ''' <summary>Shows the rows of a query in the list below the inputs.</summary>
    Protected Sub Fill_List(ByVal Query As String, ByVal ParamArray Values() As Object)
        Dim Tbl As String = "List_" & Me.Name
        Con.Remove_DataTable(Tbl, False)
        Con.Fill_DataSet_Params(Query, Tbl, Values)
        DgvList.DataSource = New DataView(Con.Con_DataSet.Tables(Tbl), "", "", DataViewRowState.CurrentRows)
        DgvList.Visible = True
    End Sub
#End Region

#Region "Events"
    Private Sub FrmDlgBase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Init_Dialog()
            LblHead.Text = "  " & Me.Text
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Init_Dialog", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Obj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOk.Click, BtnCancel.Click
        Try
            If sender Is BtnCancel Then
                Me.DialogResult = DialogResult.Cancel
                Me.Close()
            ElseIf Do_Action() AndAlso Not DgvList.Visible Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub FrmDlgBase_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then BtnOk.PerformClick()
        If e.KeyCode = Keys.Escape Then BtnCancel.PerformClick()
    End Sub
#End Region

End Class
