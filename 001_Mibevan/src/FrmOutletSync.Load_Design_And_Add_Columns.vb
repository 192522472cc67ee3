' Builds the sync screen at load: it docks a source label, the status grid and a start button,
' then uses Outlet_Sync_Action to pick column names and columns and to fill the grid with one of
' three loaders. The FlexSync_ and FlexSelling_ fields set here must match the names passed to
' Add_Columns, because other methods look cells up by those names.
Partial Public Class FrmOutletSync

    Friend WithEvents Btn_Sync As New Button

#Region "Design"
    ''' <summary>
    ''' Lays the screen out for its Outlet_Sync_Action and lists what it works on: the Sync_Master
    ''' tables (master and CRM download, CRM upload), the pending notices (upload data) or the
    ''' changed prices (price update). Btn_Sync runs the action (Button_Click).
    ''' </summary>
    Private Sub FrmOutletSync_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            ' A new HQ connection object is made on each load, and Outlet_Sync_Master later builds
            ' its connection string and opens it.
            Con_Hq = New ZendeNo.ClsConnection
            Width = 900 : Height = 560 : StartPosition = FormStartPosition.CenterScreen
            ' The action's numeric value indexes the five titles, so a value outside 0 to 4 throws
            ' and the Catch below reports it.
            Text = {"Download Master", "Upload Data", "Price Update", "Loyalty Data Download", "Loyalty Data Upload"}(Prop_OutletSync_Action)
            Hq_Source.Dock = DockStyle.Top
            Btn_Sync.Dock = DockStyle.Bottom
            Btn_Sync.Height = 32
            Btn_Sync.Text = "&Start"
            Dgv_Status.Dock = DockStyle.Fill
            Dgv_Status.Restrict_New_Rows = True
            ' Dgv_Status is first in the collection, so docking lays it out last and it fills the
            ' space between the top label and the bottom button.
            Controls.AddRange({Dgv_Status, Hq_Source, Btn_Sync})
            AddHandler Btn_Sync.Click, AddressOf Button_Click
            AddHandler Dgv_Status.CellFormatting, AddressOf Dgv_CellFormatting
            FlexSync_Sno = "Sno"
            Select Case Prop_OutletSync_Action
                Case OutletSync_Action.OutletSync_Action_Notify_Transaction
                    FlexSync_Head_Tran_Type = "Tran_Type" : FlexSync_Head_Tran_Desc = "Tran_Desc" : FlexSync_Head_Count = "Tran_Count" : FlexSync_Head_Action_Taken = "Action_Taken"
                    FlexSync_Sto_no = "Tran_No" : FlexSync_Tran_Type = "Notify_Type" : FlexSync_Branch_Code = "Outlet_Code" : FlexSync_Sto_Status = "Send"
                    Dgv_Head.Dock = DockStyle.Top
                    Dgv_Head.Height = 200
                    Dgv_Head.Restrict_New_Rows = True
                    Controls.Add(Dgv_Head)
                    ' Bringing Dgv_Head and then Dgv_Status to the front keeps the head grid under
                    ' the label and lets the status grid fill what remains.
                    Dgv_Head.BringToFront() : Dgv_Status.BringToFront()
                    ' Action_Taken has no caption, so it is hidden; it holds the 99 or 0 that
                    ' Fill_Sync_Pending_Tran_Dtl reads back.
                    Add_Columns(Dgv_Head, "Sno|No,Tran_Type|Type,Tran_Desc|Status,Tran_Count|Count,Action_Taken|")
                    Add_Columns(Dgv_Status, "Sno|No,Tran_No|Tran No,Notify_Type|Type,Outlet_Code|Outlet")
                    Dgv_Status.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "Send", .HeaderText = "Send again"})
                    ' The handler is attached before the first fill, so entering any head row,
                    ' from code or by the user, reloads its notices.
                    AddHandler Dgv_Head.RowEnter, AddressOf Dgv_RowEnter
                    Fill_Sync_Pending_Tran()
                Case OutletSync_Action.OutletSync_Action_SinglePrice_Update
                    FlexSelling_Sno = "Sno" : FlexSelling_ItemCode = "Item_Code" : FlexSelling_ItemName = "Item_Name"
                    FlexSelling_Selling = "Selling" : FlexSelling_Mrp = "Mrp" : FlexSelling_WS1 = "WS1" : FlexSelling_WS2 = "WS2" : FlexSelling_WS3 = "WS3"
                    FlexSelling_NewSelling = "New_Selling" : FlexSelling_NewMrp = "New_Mrp" : FlexSelling_NewWS1 = "New_WS1" : FlexSelling_NewWS2 = "New_WS2" : FlexSelling_NewWS3 = "New_WS3"
                    Add_Columns(Dgv_Status, "Sno|No,Item_Code|Code,Item_Name|Item,Selling|Selling,New_Selling|New Selling,Mrp|Mrp,New_Mrp|New Mrp,WS1|WS 1,New_WS1|New WS 1,WS2|WS 2,New_WS2|New WS 2,WS3|WS 3,New_WS3|New WS 3")
                    Fill_Sync_SellingData()
                Case Else
                    FlexSync_DispName = "Disp_Name" : FlexSync_Table_Name = "Table_Name" : FlexSync_Table_Pk = "Table_Pk" : FlexSync_Table_Exception = "Table_Exception"
                    FlexSync_Table_Ts = "Table_Ts" : FlexSync_Table_Is_Restrict_Update = "Is_Restrict_Update" : FlexSync_Table_Is_HQ = "Is_HQ" : FlexSync_Table_Is_Parent = "Is_Parent"
                    FlexSync_Api_Name = "Api_Name" : FlexSync_Table_Response = "Table_Response" : FlexSync_Table_Response_query = "Table_Response_Query" : FlexSync_Table_SQL = "Table_SQL" : FlexSync_Status = "Status"
                    ' Only No, Table, Last Sync and Status are shown; the hidden columns carry
                    ' each Sync_Master row's settings to the download and upload loops.
                    Add_Columns(Dgv_Status, "Sno|No,Disp_Name|Table,Table_Name|,Table_Pk|,Table_Exception|,Table_Ts|Last Sync,Is_Restrict_Update|,Is_HQ|,Is_Parent|,Api_Name|,Table_Response|,Table_Response_Query|,Table_SQL|,Status|Status")
                    Fill_Sync_MasterData()
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmOutletSync_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Adds the columns "Name|Caption,..." to Dgv; a column without a caption is hidden.</summary>
    Private Sub Add_Columns(ByVal Dgv As DataGridView, ByVal Columns As String)
        For Each Column As String In Columns.Split(","c)
            ' An entry without '|' has no Part(1), so the call throws, and the exception reaches
            ' the caller's Catch.
            Dim Part() As String = Column.Split("|"c)
            Dgv.Columns.Add(Part(0), Part(1))
            Dgv.Columns(Part(0)).Visible = (Part(1) <> "")
            ' The Send check box column is added outside this method, so this line does not make
            ' it read-only.
            Dgv.Columns(Part(0)).ReadOnly = True
        Next
    End Sub
#End Region

End Class
