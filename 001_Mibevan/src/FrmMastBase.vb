''' <summary>
''' The shape the small code/id/name masters share (FrmMfr, FrmBrand, FrmTax, FrmFloor ...): the
''' rows of one Mast_* table listed in a grid, a row picked from it to edit, a new row taking its
''' code from Ref_Number as FrmSubMaster does (id = prefix and code when left blank), a row deleted.
''' Each screen names its table and fields in Set_Master / Add_Field from its Set_Mode.
''' </summary>
Public Class FrmMastBase

#Region "Declarations"
    ''' <summary>
    ''' One entry field: the column, its caption, its kind (T text, N number, D date, C check 0/1,
    ''' L a list whose value is the first column of List_Sql, shown by its second) and its box.
    ''' </summary>
    Protected Class Mast_Field
        Public Column As String
        Public Caption As String
        Public Kind As String
        Public List_Sql As String
        Public Box As Control
    End Class

    Private Prop_FromMaster As Boolean
    ''' <summary>The master a screen of several works on (its Set_Mode reads it).</summary>
    Protected Prop_Transaction_Type As ClsTransaction.Transaction
    Protected Mast_Title As String = ""
    Protected Mast_Table As String = ""
    Protected Mast_Code_Column As String = ""
    Protected Mast_Ref_Type As String = ""
    Protected Mast_Id_Column As String = ""
    Protected Mast_Id_Prefix As String = ""
    Protected Mast_Name_Column As String = ""
    Protected Mast_Status_Column As String = ""
    Protected Mast_Ts_Column As String = ""
    ''' <summary>A column every row of this screen holds one value in (the variant type, the agent kind).</summary>
    Protected Mast_Filter_Column As String = ""
    Protected Mast_Filter_Value As Object = Nothing
    Protected Mast_Fields As New List(Of Mast_Field)
    ''' <summary>The code of the row being edited; 0 while a new row is typed.</summary>
    Protected Edit_Code As Long
    Protected Mast_Dv As DataView
    Private ChkStatus As CheckBox
#End Region

#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets this on the borderless modal copy; a clear then closes the screen.
    ''' </summary>
    Public Property FromMaster As Boolean
        Get
            Return Prop_FromMaster
        End Get
        Set(ByVal value As Boolean)
            Prop_FromMaster = value
        End Set
    End Property

    ''' <summary>
    ''' Selects the table a screen of several masters works on. Set on an open screen (FrmMain reuses
    ''' the default instance), the screen is built again for the new mode.
    ''' </summary>
    Public Property Transaction_Type As ClsTransaction.Transaction
        Get
            Return Prop_Transaction_Type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            Prop_Transaction_Type = value
            If Me.Created Then Init_Screen()
        End Set
    End Property
#End Region

#Region "Screen set-up"
    ''' <summary>Names the table of this screen and drops the fields of an earlier mode.</summary>
    Protected Sub Set_Master(ByVal Title As String, ByVal Table As String, ByVal Code_Column As String, ByVal Ref_Type As String,
                             ByVal Id_Column As String, ByVal Id_Prefix As String, ByVal Name_Column As String,
                             Optional ByVal Status_Column As String = "", Optional ByVal Ts_Column As String = "")
        Mast_Title = Title : Mast_Table = Table : Mast_Code_Column = Code_Column : Mast_Ref_Type = Ref_Type
        Mast_Id_Column = Id_Column : Mast_Id_Prefix = Id_Prefix : Mast_Name_Column = Name_Column
        Mast_Status_Column = Status_Column : Mast_Ts_Column = Ts_Column
        Mast_Filter_Column = "" : Mast_Filter_Value = Nothing
        Mast_Fields.Clear()
        If Id_Column <> "" Then Add_Field(Id_Column, "ID")
        If Name_Column <> "" Then Add_Field(Name_Column, "Name")
    End Sub

    Protected Sub Add_Field(ByVal Column As String, ByVal Caption As String, Optional ByVal Kind As String = "T", Optional ByVal List_Sql As String = "")
        Mast_Fields.Add(New Mast_Field With {.Column = Column, .Caption = Caption, .Kind = Kind, .List_Sql = List_Sql})
    End Sub

    ''' <summary>Each screen names its table and fields here (from its mode property).</summary>
    Protected Overridable Sub Set_Mode()
    End Sub

    ''' <summary>Runs in the save's transaction after the row of this code is written.</summary>
    Protected Overridable Sub After_Save(ByVal Code As Long)
    End Sub

    ''' <summary>
    ''' Builds the entry boxes of the current mode, lists the rows and clears the entry. Called on
    ''' load, and again when a caller changes the mode of a screen that is already open.
    ''' </summary>
    Public Sub Init_Screen()
        Try
            Set_Mode()
            LblHead.Text = "  " & Mast_Title
            Me.Text = Mast_Title
            PanFields.Controls.Clear()
            For Each Fld As Mast_Field In Mast_Fields
                Dim Lbl As New Label With {.Text = Fld.Caption, .AutoSize = False, .Width = 110, .TextAlign = ContentAlignment.MiddleRight}
                Select Case Fld.Kind
                    Case "D"
                        Fld.Box = New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy", .Width = 110}
                    Case "C"
                        Fld.Box = New CheckBox With {.Width = 30}
                    Case "L"
                        Dim Cmb As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 180}
                        Dim Tbl As String = Me.Name & "_" & Fld.Column
                        Con.Remove_DataTable(Tbl, False)
                        Con.Fill_DataSet(Fld.List_Sql, Tbl, False)
                        Dim Dt As DataTable = Con.Con_DataSet.Tables(Tbl)
                        Cmb.DisplayMember = Dt.Columns(1).ColumnName
                        Cmb.ValueMember = Dt.Columns(0).ColumnName
                        Cmb.DataSource = Dt
                        Fld.Box = Cmb
                    Case Else
                        Fld.Box = New ZendeNo.Bp_TextBox With {.Width = If(Fld.Kind = "N", 90, 220)}
                End Select
                Fld.Box.Name = "Txt_" & Fld.Column
                ' A caption and its box stay on one line when the fields wrap.
                Dim Pair As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False, .Margin = New Padding(0)}
                Pair.Controls.AddRange({Lbl, Fld.Box})
                PanFields.Controls.Add(Pair)
            Next
            ChkStatus = Nothing
            If Mast_Status_Column <> "" Then
                ChkStatus = New CheckBox With {.Text = "Active", .Name = "ChkStatus", .Width = 80}
                PanFields.Controls.Add(ChkStatus)
            End If
            Load_List()
            ClearAll(True)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Init_Screen", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "List, edit, save, delete"
    ''' <summary>Lists the rows of the table (of this screen's filter value) in the grid.</summary>
    Public Sub Load_List()
        Try
            Dim Cols As New List(Of String) From {Mast_Code_Column}
            For Each Fld As Mast_Field In Mast_Fields
                Cols.Add(Fld.Column)
            Next
            If Mast_Status_Column <> "" Then Cols.Add(Mast_Status_Column)
            If Mast_Filter_Column <> "" Then Cols.Add(Mast_Filter_Column)
            Dim Tbl As String = "List_" & Me.Name
            Con.Remove_DataTable(Tbl, False)
            Con.Fill_DataSet("Select " & String.Join(", ", Cols) & " from " & Mast_Table & " order by " & Mast_Code_Column, Tbl, False)
            Dim Filter As String = ""
            If Mast_Filter_Column <> "" Then Filter = Mast_Filter_Column & " = " & Val(Mast_Filter_Value & "")
            Mast_Dv = New DataView(Con.Con_DataSet.Tables(Tbl), Filter, Mast_Code_Column, DataViewRowState.CurrentRows)
            DgvList.DataSource = Mast_Dv
            If Mast_Filter_Column <> "" AndAlso DgvList.Columns.Contains(Mast_Filter_Column) Then DgvList.Columns(Mast_Filter_Column).Visible = False
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Load_List", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Empties the entry for a new row; a copy opened from another master closes instead.</summary>
    Public Sub ClearAll(Optional ByVal From_Form_Load As Boolean = False)
        If Prop_FromMaster And Not From_Form_Load Then
            Me.Close()
            Exit Sub
        End If
        Edit_Code = 0
        For Each Fld As Mast_Field In Mast_Fields
            Set_Field(Fld, Nothing)
        Next
        If ChkStatus IsNot Nothing Then ChkStatus.Checked = True
        BtnDelete.Enabled = False
        If Mast_Fields.Count > 0 AndAlso Mast_Fields(0).Box.CanFocus Then Mast_Fields(0).Box.Focus()
    End Sub

    ''' <summary>Puts the row of this code in the entry boxes for editing.</summary>
    Public Sub Load_Row(ByVal Code As Long)
        Try
            Dim Row() As DataRow = Mast_Dv.Table.Select(Mast_Code_Column & " = " & Code)
            If Row.Length = 0 Then Exit Sub
            Edit_Code = Code
            For Each Fld As Mast_Field In Mast_Fields
                Set_Field(Fld, Row(0)(Fld.Column))
            Next
            If ChkStatus IsNot Nothing Then ChkStatus.Checked = Val(Row(0)(Mast_Status_Column) & "") = 1
            BtnDelete.Enabled = True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Load_Row", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Sets an entry box of the screen by its column name (the tests and the callers type through it).</summary>
    Public Sub Set_Value(ByVal Column As String, ByVal Value As Object)
        For Each Fld As Mast_Field In Mast_Fields
            If String.Compare(Fld.Column, Column, True) = 0 Then Set_Field(Fld, Value)
        Next
    End Sub

    Private Sub Set_Field(ByVal Fld As Mast_Field, ByVal Value As Object)
        Select Case Fld.Kind
            Case "D"
                CType(Fld.Box, DateTimePicker).Value = If(IsDate(Value), CDate(Value), Today)
            Case "C"
                CType(Fld.Box, CheckBox).Checked = Val(Value & "") = 1
            Case "L"
                Dim Cmb As ComboBox = CType(Fld.Box, ComboBox)
                If Value Is Nothing OrElse IsDBNull(Value) Then
                    Cmb.SelectedIndex = If(Cmb.Items.Count > 0, 0, -1)
                Else
                    Cmb.SelectedValue = Value
                End If
            Case Else
                Fld.Box.Text = If(Value Is Nothing OrElse IsDBNull(Value), "", Value.ToString)
        End Select
    End Sub

    Private Function Get_Field(ByVal Fld As Mast_Field) As Object
        Select Case Fld.Kind
            Case "D" : Return CType(Fld.Box, DateTimePicker).Value.Date
            Case "C" : Return If(CType(Fld.Box, CheckBox).Checked, 1, 0)
            Case "L" : Return If(CType(Fld.Box, ComboBox).SelectedValue, DBNull.Value)
            Case "N" : Return CDec(Val(Fld.Box.Text))
            Case Else : Return Trim(Fld.Box.Text)
        End Select
    End Function

    ''' <summary>
    ''' Checks the name (filled, not on another row), then inserts a new row with the next
    ''' Ref_Number code or updates the row being edited, in one transaction, and lists again.
    ''' </summary>
    Public Function UpdateData() As Boolean
        Dim Name_Fld As Mast_Field = Mast_Fields.Find(Function(F) F.Column = Mast_Name_Column)
        If Name_Fld IsNot Nothing Then
            If Trim(Name_Fld.Box.Text) = "" Then
                Bp_Confirm(Name_Fld.Caption & " cannot be empty", Mast_Title, MessageBoxIcon.Error)
                If Name_Fld.Box.CanFocus Then Name_Fld.Box.Focus()
                Return False
            End If
            Dim Dup_Sql As String = "Select count(*) from " & Mast_Table & " where " & Mast_Name_Column & " = @P0 and " & Mast_Code_Column & " <> @P1"
            If Mast_Filter_Column <> "" Then Dup_Sql &= " and " & Mast_Filter_Column & " = @P2"
            If Val(Con.GetValue_Params(Dup_Sql, Trim(Name_Fld.Box.Text), Edit_Code, Mast_Filter_Value) & "") > 0 Then
                Bp_Confirm(Name_Fld.Caption & " already found", Mast_Title, MessageBoxIcon.Error)
                Return False
            End If
        End If
        Try
            Con.Open()
            Con.BeginTransaction()
            Dim Values As New List(Of Object)
            Dim Cols As New List(Of String)
            Dim Code As Long = Edit_Code
            If Edit_Code = 0 Then
                Code = Get_RefNum(Mast_Ref_Type, True)
                If Code = 0 Then
                    ' A counter this database doesn't hold yet starts from the codes already used.
                    Con.Execute_Params("Insert into Ref_Number (Ref_Type, Ref_Number) Select @P0, isnull(max(" & Mast_Code_Column & "), 0) from " & Mast_Table, Mast_Ref_Type)
                    Code = Get_RefNum(Mast_Ref_Type, True)
                End If
                Dim Id_Fld As Mast_Field = Mast_Fields.Find(Function(F) F.Column = Mast_Id_Column)
                If Id_Fld IsNot Nothing AndAlso Trim(Id_Fld.Box.Text) = "" Then Id_Fld.Box.Text = Mast_Id_Prefix & Code
            End If
            For Each Fld As Mast_Field In Mast_Fields
                Cols.Add(Fld.Column) : Values.Add(Get_Field(Fld))
            Next
            If Mast_Status_Column <> "" Then Cols.Add(Mast_Status_Column) : Values.Add(If(ChkStatus.Checked, 1, 0))
            If Mast_Filter_Column <> "" Then Cols.Add(Mast_Filter_Column) : Values.Add(Mast_Filter_Value)
            Values.Add(Code)
            Dim Code_Param As String = "@P" & (Values.Count - 1)
            If Edit_Code = 0 Then
                Sql = "Insert into " & Mast_Table & " (" & String.Join(", ", Cols) & ", " & Mast_Code_Column
                If Mast_Ts_Column <> "" Then Sql &= ", " & Mast_Ts_Column
                Sql &= ") values (" & String.Join(", ", Enumerable.Range(0, Values.Count).Select(Function(i) "@P" & i))
                If Mast_Ts_Column <> "" Then Sql &= ", getdate()"
                Sql &= ")"
                Con.Execute_Params(Sql, Values.ToArray)
                Set_RefNum(Mast_Ref_Type, Code)
            Else
                Sql = "Update " & Mast_Table & " set " & String.Join(", ", Cols.Select(Function(C, i) C & " = @P" & i))
                If Mast_Ts_Column <> "" Then Sql &= ", " & Mast_Ts_Column & " = getdate()"
                Sql &= " where " & Mast_Code_Column & " = " & Code_Param
                Con.Execute_Params(Sql, Values.ToArray)
            End If
            After_Save(Code)
            Con.CommitTransaction()
            Edit_Code = Code
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try
        Load_List()
        Return True
    End Function

    ''' <summary>Deletes the row being edited.</summary>
    Public Function DeleteData() As Boolean
        If Edit_Code = 0 Then Return False
        Try
            Con.Execute_Params("Delete from " & Mast_Table & " where " & Mast_Code_Column & " = @P0", Edit_Code)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DeleteData", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
        Load_List()
        Return True
    End Function
#End Region

#Region "Events"
    Private Sub FrmMastBase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Init_Screen()
    End Sub

    Private Sub DgvList_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DgvList.CellDoubleClick
        If e.RowIndex >= 0 Then Load_Row(CLng(Val(DgvList.Rows(e.RowIndex).Cells(Mast_Code_Column).Value & "")))
    End Sub

    Private Sub Obj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSave.Click, BtnClear.Click, BtnDelete.Click, BtnExit.Click
        Try
            If sender Is BtnSave Then
                If UpdateData() Then ClearAll()
            ElseIf sender Is BtnClear Then
                ClearAll()
            ElseIf sender Is BtnDelete Then
                If Bp_Confirm("Delete this " & Mast_Title & " entry ?", Mast_Title, MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.Yes Then
                    If DeleteData() Then ClearAll()
                End If
            Else
                Me.Close()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub FrmMastBase_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F2 : BtnSave.PerformClick()
            Case Keys.F3 : BtnClear.PerformClick()
            Case Keys.F8 : If BtnDelete.Enabled Then BtnDelete.PerformClick()
            Case Keys.Escape : BtnExit.PerformClick()
            Case Keys.Enter
                If Me.ActiveControl Is DgvList AndAlso DgvList.CurrentRow IsNot Nothing Then
                    Load_Row(CLng(Val(DgvList.CurrentRow.Cells(Mast_Code_Column).Value & "")))
                    e.Handled = True
                End If
        End Select
    End Sub
#End Region

End Class
