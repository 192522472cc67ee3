Partial Module ModTransaction

#Region "Notifications, EAN codes, hold tables"
    ''' <summary>
    ''' Queues a Notify_Transaction row for an outlet (or supplier) about a transaction, as the
    ''' outlet sync reads them: Action_Taken 99 waits for upload, 0 is ready.
    ''' </summary>
    Public Function Insert_Notify_Transaction(ByVal Notify_Tran As Cls_Notify_Transaction, ByVal Outlet_Code As Long, ByVal Tran_No As Long,
                                              ByVal Tran_Type As String, ByVal Tran_Status As String, ByVal Action_Taken As Integer) As String
        With Notify_Tran
            .Notify_Outlet_Code = Val(Outlet_Code)
            .Notify_Tran_No = Val(Tran_No)
            .Notify_Action_Taken = Action_Taken
            .Notify_Status = Tran_Status
            .Notify_Tran_Type = Tran_Type
            Return .Insert_Notification(Con)
        End With
    End Function

    ''' <summary>
    ''' Gives the item the EAN code (Mast_Item_Eancode) unless it already has it; an empty code
    ''' adds nothing. Returns the error text, empty on success.
    ''' </summary>
    Public Function Insert_Item_Eancode(ByVal Item_Code As Long, ByVal Eancode As String, ByVal Batch_Code As Long) As String
        Try
            Eancode = Trim(Eancode)
            If Eancode = String.Empty Then Return String.Empty
            If Val(Con.GetValue_Params("Select count(*) from Mast_Item_Eancode where Item_Code = @P0 and Item_Eancode = @P1", Item_Code, Eancode) & "") = 0 Then
                Con.Execute_Params("Insert into Mast_Item_Eancode (Item_Code, Item_Eancode, Item_BatchCode, Ts) values (@P0, @P1, @P2, getdate())", Item_Code, Eancode, CStr(Batch_Code))
            End If
            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Names the screen's hold tables, Tmp_Hs_(screen) for the heads and Tmp_Hd_(screen) for the
    ''' lines, and creates them on the first hold.
    ''' </summary>
    Public Sub Check_Temp_Save(ByRef Hold_TableName_Head As String, ByRef Hold_TableName_Dtl As String, ByVal Screen_Code As Integer)
        Try
            Hold_TableName_Head = "Tmp_Hs_" & Screen_Code
            Hold_TableName_Dtl = "Tmp_Hd_" & Screen_Code
            Con.Execute("If Object_Id('" & Hold_TableName_Head & "') is null Create Table " & Hold_TableName_Head &
                        " (Hold_Screen_Code int, Hold_Ctr varchar(100), Hold_No bigint, Hold_Dt datetime, Hold_Amount decimal(18,3), Hold_Ref_Name varchar(100), Hold_All_Control_Data nvarchar(max), Ts datetime)")
            Con.Execute("If Object_Id('" & Hold_TableName_Dtl & "') is null Create Table " & Hold_TableName_Dtl &
                        " (Hold_Screen_Code int, Hold_No bigint, Hold_Sno int, Hold_Grid_Data nvarchar(max), Ts datetime)")
        Catch ex As Exception
            ShowErrorMsg("ModTransaction", "Check_Temp_Save", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Hold"
    ''' <summary>
    ''' Collects the values of the screen's controls for a hold, in the form
    ''' Assign_All_Control_Value_from_Hold reads back: "Name&lt;&lt;ValueSplit&gt;&gt;Value" entries
    ''' joined by &lt;&lt;ControlSplit&gt;&gt;; a grid's rows joined by &lt;&lt;GridRowSplit&gt;&gt;, each
    ''' cell "Column&lt;&lt;Column_Name_Value_Sep&gt;&gt;Value" joined by columnSplitter. The controls
    ''' named in Excep_Ctrl_List are left out.
    ''' </summary>
    Public Sub Collect_All_Control_Value_2_Hold(ByVal MyCtrl As Control, ByRef Data As String, ByVal Excep_Ctrl_List As String())
        For Each Ctrl As Control In MyCtrl.Controls
            If Excep_Ctrl_List.Contains(Ctrl.Name) Or Ctrl.Name = "" Then Continue For
            Dim Value As String = Nothing
            If TypeOf Ctrl Is DataGridView Then
                Dim Grid As DataGridView = Ctrl, Rows As New List(Of String)
                For Row As Integer = 0 To Grid.RowCount - 1
                    Dim Cells As New List(Of String)
                    For Each Col As DataGridViewColumn In Grid.Columns
                        Cells.Add(Col.Name & "<<Column_Name_Value_Sep>>" & Grid.Item(Col.Index, Row).Value & "")
                    Next
                    Rows.Add(String.Join(columnSplitter(0), Cells))
                Next
                Value = String.Join("<<GridRowSplit>>", Rows)
            ElseIf TypeOf Ctrl Is DateTimePicker Then
                Value = CType(Ctrl, DateTimePicker).Value.ToString
            ElseIf TypeOf Ctrl Is CheckBox Then
                Value = CInt(CType(Ctrl, CheckBox).CheckState).ToString
            ElseIf TypeOf Ctrl Is TextBox Or TypeOf Ctrl Is ComboBox Or TypeOf Ctrl Is Label Then
                Value = Ctrl.Text
            ElseIf Ctrl.HasChildren Then
                Collect_All_Control_Value_2_Hold(Ctrl, Data, Excep_Ctrl_List)
            End If
            If Value IsNot Nothing Then
                If Data <> String.Empty Then Data &= "<<ControlSplit>>"
                Data &= Ctrl.Name & "<<ValueSplit>>" & Value
            End If
        Next
    End Sub
#End Region

End Module
