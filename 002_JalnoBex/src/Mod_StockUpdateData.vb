' Saves mobile stock-taking counts and closes stock-taking jobs, returning an empty string on
' success or RunTimeErrorMsg followed by a message. StkJob_UpdateData copies each incoming
' DataTable row into the module's Bp_Item grid, validates the grid and inserts one job detail row
' per filled grid row in a single database transaction. StkJob_JobClose creates the job head when
' needed, writes a stock update head, runs the pending-stock procedure and records the reference
' and voucher numbers, also in one transaction. Both entry points call Initiate first, check the
' job with Check_JobId and call Close_JobId only after the database work succeeded. The grid, the
' Prop_ fields and ActionType are module-level state shared by every call.
Imports ZendeNo
Imports Newtonsoft
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports System.Security.Cryptography
Imports System.Web

Module Mod_StockUpdateData

    Private Tmp_Tran_Table_Name As String = String.Empty             '--- For Saving Temp Data
    Private XmlDir As String
    Private XmlFileName As String


    Private Prop_Voucher_Code As Integer
    Private Prop_Tran_Type As ClsTransaction.Transaction = ClsTransaction.Transaction.Nt_StockUpdate
    Private Prop_BookTypeCode As Integer = 1
    ''' <summary>
    ''' Set when the module is first used and refreshed from the server in UpdateData_StockJobClose
    ''' before numbers and heads are written.
    ''' </summary>
    Private Prop_SystemDate As Date = GetSqlDate()
    Private Prop_Multiple_Company_Code As Integer = CInt(1)
    Private Prop_Multiple_Location_Code As Integer = CInt(1)

    Private Prop_Cash_Disc_Perc As Double, Prop_Cash_Disc_Amt As Double
    Private Prop_SrvTax_Perc As Double, Prop_SrvTax_Amt As Double
    Private Prop_SrvChrg_Perc As Double, Prop_SrvChrg_Amt As Double

    Private ActionType As String = ""

    Private Formul_Id_Incl As Integer = 4, Formul_Id_Excl As Integer = 13
    ''' <summary>
    ''' Passed to every insert helper so detail and head rows are written through the same object.
    ''' </summary>
    Private StkUpdt_Tran As New Cls_Tran_StockUpdt

    Private DtpBillDt As New DateTimePicker
    Private Bp_Item As New Bp_DataGridView
    Private Bp_InvTotal As New Bp_dataGridViewTotal

    Private Sub Set_Configure_Value()
    End Sub

    ''' <summary>
    ''' Runs at the start of each public entry point, so the grid left over from an earlier call is
    ''' emptied before new rows are added.
    ''' </summary>
    Private Sub Initiate()
        Call Set_Configure_Value()
        With Bp_Item
            .Name = "Bp_Item"
            ' The grid holds at least one row while Transaction_type is set and is then cut to
            ' zero rows, so filling starts at row 0 and grid indexes match DataView indexes.
            If .RowCount = 0 Then .RowCount = 1
            .Transaction_type = Prop_Tran_Type
            .RowCount = 0
        End With

        With Bp_InvTotal
            .Name = "Bp_InvTotal"
            .RowCount = 115
            .ColumnCount = 2
        End With


        Call Check_Temp_Data_XML_Dir(XmlDir, XmlFileName, Prop_Tran_Type, 0, 0, "")       ' Since we have the transaction type now.

        Tmp_Tran_Table_Name = "StockJob_Tran_Process"
        ' The condition 1=-1 matches no rows, so only the column layout of Mast_Tran_Process is
        ' loaded into the dataset table.
        Con.Fill_DataSet("Select * from Mast_Tran_Process where 1=-1", Tmp_Tran_Table_Name, False)
    End Sub

    ''' <summary>
    ''' A failing step returns at once, so Close_JobId runs only after the rows were saved; Val
    ''' turns non-numeric batch or stock text into 0, for example "12A" gives 12 and "" gives 0.
    ''' </summary>
    Public Function StkJob_UpdateData(ByVal Imei As String, ByVal JobId As String, ByVal StkJobId As String, _
                                   ByVal DeviceCode As String, ByVal UserCode As String, _
                                   ByVal Dtl_Dt As DataTable) As String

        Dim ErrStr As String = ""
        Dim Dv As New DataView(Dtl_Dt, "", "", DataViewRowState.CurrentRows)
        Dim Row As Integer = 0

        Try
            Call Initiate()

            ErrStr = Check_JobId(Imei, JobId, ClsTransaction.Transaction.Nt_None)
            If ErrStr <> "" Then Return RunTimeErrorMsg & ErrStr

            '-- Start grid population
            With Bp_Item
                ' Each pass adds one grid row at index cnt, which is why Initiate must empty the
                ' grid first.
                For cnt As Integer = 0 To Dv.Count - 1
                    ErrStr = NewRow()
                    If ErrStr <> "" Then Return RunTimeErrorMsg & ErrStr

                    .Item("Sno", cnt).Value = cnt + 1
                    ' Appending "" turns a DBNull field into an empty string instead of failing.
                    .Item("Code", cnt).Value = Dv(cnt).Item("itemcode") & ""
                    .Item("UD_Id", cnt).Value = Dv(cnt).Item("itemid") & ""
                    .Item("Name", cnt).Value = Dv(cnt).Item("itemname") & ""
                    .Item("BatchSumId", cnt).Value = Val(Dv(cnt).Item("batchcode") & "")
                    ' A batch code that comes through as 0 later stops the save with "Batch cannot
                    ' be empty".
                    .Item("BatchDtlId", cnt).Value = 0
                    .Item("Qty", cnt).Value = Val(Dv(cnt).Item("phystock") & "")
                    .Item("Stock", cnt).Value = Val(Dv(cnt).Item("curstock") & "")
                Next
            End With

            ErrStr = UpdateData_StocJobkUpdate(Val(StkJobId), Val(DeviceCode), Val(UserCode))
            If ErrStr <> "" Then Return RunTimeErrorMsg & ErrStr

            ErrStr = Close_JobId(Imei, JobId)
            If ErrStr <> "" Then Return RunTimeErrorMsg & ErrStr

        Catch ex As Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return ErrStr
    End Function


    ''' <summary>
    ''' Same order as StkJob_UpdateData: check the job, do the database work, then close the job,
    ''' leaving it open if any step fails.
    ''' </summary>
    Public Function StkJob_JobClose(ByVal Imei As String, ByVal JobId As String, ByVal StkJobId As String, _
                                   ByVal CompCode As String, ByVal LocaCode As String) As String

        Dim ErrStr As String = ""

        Try
            Call Initiate()

            ErrStr = Check_JobId(Imei, JobId, ClsTransaction.Transaction.Nt_None)
            If ErrStr <> "" Then Return RunTimeErrorMsg & ErrStr

            ErrStr = UpdateData_StockJobClose(Val(StkJobId), Val(CompCode), Val(LocaCode))
            If ErrStr <> "" Then Return RunTimeErrorMsg & ErrStr

            ErrStr = Close_JobId(Imei, JobId)
            If ErrStr <> "" Then Return RunTimeErrorMsg & ErrStr

        Catch ex As Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return ErrStr
    End Function

    ''' <summary>
    ''' Grows the grid by one row and makes the UD_Id cell of the new last row current; returns ""
    ''' or the error text.
    ''' </summary>
    Private Function NewRow()
        Dim ErrStr As String = ""
        Dim CloseButNotToClose As String = ""
        Dim Row As Double = 0

        Try
            With Bp_Item
                .RowCount = .RowCount + 1
                .CurrentCell = .Item("UD_Id", .RowCount - 1)
            End With
        Catch ex As Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return ErrStr
    End Function

    ''' <summary>
    ''' Rows are read from the top until the first one whose Sno or Code is 0, which ends the list.
    ''' Errors are raised as exceptions only to carry their text into the returned message. If the
    ''' first row has both Code and Qty at 0, nothing may be saved.
    ''' </summary>
    Private Function Validate_StockJobUpdate() As String
        Try
            With Bp_Item
                For Row As Integer = 0 To .RowCount - 1

                    '***** Check whether Item Code is empty
                    If Val(.Item("Code", 0).Value) = 0 And _
                       Val(.Item("Qty", 0).Value) = 0 Then Throw New Exception("Empty data cannot be saved")

                    If Val(.Item("Sno", Row).Value) <> 0 And _
                       Val(.Item("Code", Row).Value) <> 0 Then
                        If Val(.Item("Code", Row).Value) = 0 And _
                           Val(.Item("Qty", Row).Value) <> 0 Then Throw New Exception("Item Code cannot be empty")

                        If Val(.Item("Code", Row).Value) = 0 And Trim(.Item("Name", Row).Value) <> String.Empty Then
                            Throw New Exception("Item Code cannot be empty")
                        End If

                        If Val(.Item("Code", Row).Value) > 0 And Trim(.Item("Name", Row).Value) = String.Empty Then
                            Throw New Exception("Item cannot be empty")
                        End If

                        ' Each listed row must carry a nonzero BatchSumId.
                        If Val(.Item("BatchSumId", Row).Value) = 0 Then Throw New Exception("Batch cannot be empty")

                    Else
                        Exit For
                    End If
                Next
            End With

        Catch ex As Exception
            Return RunTimeErrorMsg & ex.Message
        Finally
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Validation runs before the connection opens, so a bad grid never touches the database. Every
    ''' row insert shares one transaction, so one failed row rolls back all rows of the call.
    ''' </summary>
    Public Function UpdateData_StocJobkUpdate(ByVal JobId As Long, ByVal DeviceCode As Integer, ByVal UserCode As Integer) As String
        Dim Man_Ref_No As Long, DocNo As Long, ActRefNo As Long
        Dim Sno As Integer
        Dim ErrStr As String

        ErrStr = Validate_StockJobUpdate()
        If ErrStr <> "" Then Return ErrStr

        Try
            Con.Open()
            Con.BeginTransaction()

            If ActionType = "" Then
                Man_Ref_No = Get_RefNum("Stkjob Transaction", True)
                DocNo = Man_Ref_No
                ' A reference number of 0 means the transaction has no master settings, and the
                ' save is refused.
                If DocNo = 0 Then Throw New Exception("No Master settings for this Transaction")
                ' New rows are numbered after the highest serial already stored for this job: with
                ' a stored maximum of 5, grid rows 0, 1 and 2 get 6, 7 and 8.
                Dim SNo1 As Integer = CInt(Con.GetValue("select isnull(Max(StkJob_Sno), 0) from Tran_Stkjob_Dtl where StkJob_No = " & JobId))
                For Sno = 0 To Bp_Item.RowCount - 1
                    If Val(Bp_Item.Item("Sno", Sno).Value) <> 0 And Val(Bp_Item.Item("Code", Sno).Value) <> 0 Then

                        Bp_Item.Item("Sno", Sno).Value = SNo1 + (Sno + 1)
                        ErrStr = Insert_StockJob_Dtl(StkUpdt_Tran, Bp_Item.Rows(Sno), JobId, DeviceCode, UserCode)
                        If ErrStr <> String.Empty Then Throw New Exception(ErrStr)

                    Else
                        ' Stops at the first row with Sno or Code 0, the same end-of-list rule the
                        ' validation uses.
                        Exit For
                    End If
                Next
            End If

            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ' Timeout and lock messages are matched without regard to case and replaced by a busy
            ' message so the user can retry.
            If InStr(ex.Message.ToUpper, "Timeout Expired".ToUpper) <> 0 Or InStr(ex.Message.ToUpper, "Lock request time out".ToUpper) <> 0 Then
                Return RunTimeErrorMsg & "System resource is busy - Please try again later." & vbCrLf & "Transaction locked by another user. Press enter to continue ..."
            Else
                Return RunTimeErrorMsg & "DataStockUpdate ErrCatch : " & ex.Message
            End If
        Finally
            Con.Close()
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' StkJobId 0 means a stock take with no existing job: a new job number is drawn, its head is
    ''' written and detail rows saved under job 0 are moved to it. Every write and number update
    ''' shares one transaction, so any failure rolls all of them back.
    ''' </summary>
    Public Function UpdateData_StockJobClose(ByVal StkJobId As Long, ByVal CompCode As Integer, ByVal LocaCode As Integer) As String
        Dim ActRefNo As Long = 0
        Dim Dv As New DataView
        Dim ErrStr As String


        Try
            Con.Open()
            Con.BeginTransaction()

            If ActionType = "" Then
                ' The reference table is loaded into the shared dataset only when it is not
                ' already there.
                If Not Con.Con_DataSet.Tables.Contains("Tran_Ref_Master") Then
                    Sql = "Select * from Tran_Ref_Master"
                    Con.Remove_DataTable("Tran_Ref_Master", False)
                    Con.Fill_DataSet(Sql, "Tran_Ref_Master", False)
                End If

                If StkJobId = 0 Then
                    ActRefNo = Get_RefNum("Stkjob Transaction", True)
                Else
                    ActRefNo = StkJobId
                End If

                Prop_Voucher_Code = CInt(Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode))
                Prop_Multiple_Company_Code = CompCode
                Prop_Multiple_Location_Code = LocaCode
                Prop_SystemDate = GetSqlDate()

                Dim StkUpdt_No As Long = Get_RefNum("Stkupdt Transaction", True)

                ' The voucher number is drawn per voucher code, book type, company and till for
                ' the system date; 0 means no master settings and aborts the close.
                Dim VoucherNo As Long = GetSeqNo(Con, "Tran_StkUpdt_Head", "StkUpdt_Book_Type", "StkUpdt_Comp", "", "", _
                                                        "StkUpdt_Ref_No", "StkUpdt_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, _
                                                        0, Till_Name, Prop_SystemDate, "", "", "")
                If VoucherNo = 0 Then Throw New Exception("No Master settings for this Transaction")

                If StkJobId = 0 Then
                    ErrStr = Insert_Stkjob_Head(StkUpdt_Tran, ActRefNo, "Mobile direct stock taking (" & Till_Name & ")", _
                                                0, Prop_SystemDate, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                    If ErrStr <> String.Empty Then Throw New Exception(ErrStr)

                    ' Detail rows that UpdateData_StocJobkUpdate stored with job number 0 now
                    ' point at the new job.
                    Con.Execute("Update Tran_Stkjob_Dtl set StkJob_No = " & ActRefNo & " where StkJob_No = 0")
                End If


                ErrStr = Insert_StockUpdt_Head(StkUpdt_Tran, Prop_SystemDate, Prop_BookTypeCode, 0, ActRefNo, StkUpdt_No, _
                                            VoucherNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                If ErrStr <> String.Empty Then Throw New Exception(ErrStr)

                ' The procedure receives the job number and the new stock update number in that
                ' order.
                Con.Execute("Sp_Stock_Job_Pending " & ActRefNo & "," & StkUpdt_No)

                ' Links the job head to the stock update created above.
                Con.Execute("Update Tran_Stkjob_Head set StkUpdt_No = " & StkUpdt_No & " where StkJob_No = " & ActRefNo)

                ' The job reference counter is stored only when a new job number was drawn here;
                ' the stock update counter is stored on every close.
                If StkJobId = 0 Then Set_RefNum("Stkjob Transaction", ActRefNo)
                Set_RefNum("Stkupdt Transaction", StkUpdt_No)

                ' Records the voucher number used; a result of 0 throws and rolls back everything
                ' written above.
                VoucherNo = SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, VoucherNo, Prop_SystemDate, Till_Name, "")
                If VoucherNo = 0 Then Throw New Exception("No Master settings for this Transaction")

            End If

            Con.CommitTransaction()

        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            If InStr(ex.Message.ToUpper, "Timeout Expired".ToUpper) <> 0 Or InStr(ex.Message.ToUpper, "Lock request time out".ToUpper) <> 0 Then
                Return RunTimeErrorMsg & "System resource is busy - Please try again later." & vbCrLf & "Transaction locked by another user. Press enter to continue ..."
            Else
                Return RunTimeErrorMsg & "Data_JobClose ErrCatch : " & ex.Message
            End If
        Finally
            Con.Close()
        End Try

        Return ""
    End Function

End Module
