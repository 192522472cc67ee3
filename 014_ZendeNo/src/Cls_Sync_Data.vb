' Copies master-data tables between a central source and the local database through three public
' functions. All three share the two ClsConnection fields, the shop id and the CRM base URL set
' through the properties. Centralized_CRM_Download reads rows newer than a stored timestamp,
' either from the source connection or, when is_HQ is 1, from a JSON POST to the CRM URL. It then
' inserts or updates each row locally and calls itself for the child tables that Sync_Master lists
' under the current table. Centralized_CRM_Upload pages local rows changed since the timestamp in
' blocks of 200 and, when is_HQ is 2, posts them and writes fields from the reply back.
' Centralized_Update_Ref_Number resets the local Ref_Number counters to the highest codes now
' present, and each function returns an empty string on success or the exception message on
' failure.
Imports Newtonsoft.Json

Public Class Cls_Sync_Data
    ''' <summary>
    ''' Destination connection: every insert, update, delete, Sync_Master timestamp write and
    ''' code-counter lookup in this class runs through it, and Upload also reads its changed rows
    ''' from here.
    ''' </summary>
    Dim CRMDb_Con As ClsConnection = New ClsConnection()
    ''' <summary>
    ''' Source connection that Download fills its "Sync_"-prefixed working tables from whenever
    ''' is_HQ is not 1.
    ''' </summary>
    Dim CRMHq_Con As ClsConnection = New ClsConnection()
    ''' <summary>
    ''' Sent as the "shopid" member of every JSON request and substituted for the
    ''' &lt;&lt;shop_code&gt;&gt; placeholder in Download's query text.
    ''' </summary>
    Dim Prop_ShopID As String = ""
    ''' <summary>
    ''' The API file name is appended by plain concatenation, so this value must already end where a
    ''' file name can follow.
    ''' </summary>
    Dim Prop_CRM_URL As String = ""

    Public Property Sync_Db_Connection() As ClsConnection
        Get
            Return CRMDb_Con
        End Get
        Set(ByVal value As ClsConnection)
            CRMDb_Con = value
        End Set
    End Property
    Public Property Sync_Hq_Connection() As ClsConnection
        Get
            Return CRMHq_Con
        End Get
        Set(ByVal value As ClsConnection)
            CRMHq_Con = value
        End Set
    End Property
    Public Property Sync_CRM_URL() As String
        Get
            Return Prop_CRM_URL
        End Get
        Set(ByVal value As String)
            Prop_CRM_URL = value
        End Set
    End Property
    Public Property Sync_ShopID() As String
        Get
            Return Prop_ShopID
        End Get
        Set(ByVal value As String)
            Prop_ShopID = value
        End Set
    End Property

    ''' <summary>
    ''' Progress and error text for the caller; Download raises it only from the top-level call,
    ''' while recursive child calls stay silent.
    ''' </summary>
    Public Event Status(ByVal OMS_Message As String)
    ''' <summary>
    ''' Raised just before an API error is thrown, with the error message wrapped in font markup and
    ''' the JSON body that was posted.
    ''' </summary>
    Public Event Local_Identification(ByVal Mobile As String, ByVal Message As String)

    ''' <summary>
    ''' Date.Parse reads the text with the current culture, so a timestamp saved by this class and
    ''' read back must parse under the same culture settings.
    ''' </summary>
    Private Function Convert_yymmdd(Data As String) As String
        Return Format(Date.Parse(Data), "yyyy/MM/dd HH:mm:ss")
    End Function

    ''' <summary>
    ''' Concatenating with "" turns Nothing and DBNull into an empty string before single quotes are
    ''' doubled, so it's becomes it''s inside a quoted SQL literal.
    ''' </summary>
    Private Function Sql_Value(ByVal Value As Object) As String
        Return (Value & "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Wraps a column name in brackets and doubles any closing bracket, so a]b becomes [a]]b],
    ''' letting reserved or odd column names appear in insert and update lists.
    ''' </summary>
    Private Function Sql_Name(ByVal Name As String) As String
        Return "[" & (Name & "").Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Pulls one table's changes into CRMDb_Con and returns "" on success or an error message.
    ''' Top-level calls leave Table_Parent_List empty and select by timestamp. Recursive calls pass
    ''' the parent's rows in Table_Parent_DataView and the index Parent_Row, and select the child
    ''' rows tied to that parent. Table_Excp_List takes the form fields=values, and
    ''' is_Restrict_Update forces inserts. Table_Response_List and Table_Response_Query write values
    ''' back after each row.
    ''' </summary>
    Public Function Centralized_CRM_Download(ByVal Status_RowCount As Integer, ByVal API_Name As String, ByVal Table_Name As String, ByVal Table_SQL As String, ByVal Table_PK As String, ByVal Table_Excp_List As String, ByVal Table_Parent_DataView As DataView, _
                                             ByVal Parent_Row As Integer, ByVal Table_Parent_List As String, ByVal Table_Child_List As String, ByVal Table_Parent_Delete_List As String, ByVal Table_Child_Delete_List As String, ByVal Table_Ts As String, ByVal is_Restrict_Update As Integer, ByVal is_HQ As Integer, ByVal is_Parent As Boolean, ByVal Table_Response_List As String, ByVal Table_Response_Query As String) As String
        Dim SQL As String = String.Empty
        Dim Destination_SQL As String = String.Empty
        Dim Data As New DataView
        Dim Child_Data As New DataView
        Dim Master_Child As New DataView
        Dim Table_Ts_Data As String
        Dim Destination_Ts As String = String.Empty
        Dim Source_Data As DataTable
        Dim Batch_Source_Data As New DataTable
        Dim Static_Source_Data As New DataTable
        Dim i As Integer
        Dim Results As String = String.Empty
        Dim Where_SQL As String
        Dim strArray1, strArray2 As System.Array
        Dim Quer As String = ""
        Dim Row_Count As Integer
        Dim Batch_Counter As Long
        Dim BatchDtl_Counter As Long
        Dim Variant_Counter As Long
        Dim ex_Array(), ex_Array2() As String
        Dim ex_Field As String
        Dim ex_Paramter() As String
        Dim u_Value As String = String.Empty
        Dim Enc_Data As Byte()
        Dim Err_Message As String = ""
        Try
            ' Status messages are raised only when there is no parent list, which keeps child
            ' recursion from flooding the caller with progress lines.
            If Table_Parent_List = "" Then RaiseEvent Status(Table_Name & " - Collecting Data")

            ' Spaces are removed so names split from these lists match column names exactly,
            ' because a name such as " Item_Code" would not be found in the row.
            Table_Parent_List = Replace(Table_Parent_List, " ", "")
            Table_Child_List = Replace(Table_Child_List, " ", "")
            Table_Parent_Delete_List = Replace(Table_Parent_Delete_List, " ", "")
            Table_Child_Delete_List = Replace(Table_Child_Delete_List, " ", "")

            Quer = ""
            ' Child mode pairs the lists by position: parent list Item_Code with child list
            ' Batch_Item_Code and parent value 42 yields Batch_Item_Code = '42', so the child list
            ' needs at least as many entries as the parent list.
            If Table_Parent_List <> "" Then
                'Generate Parent And Child Conditional Query
                strArray1 = Split(Table_Parent_List, ",")
                strArray2 = Split(Table_Child_List, ",")
                For i = 0 To strArray1.Length - 1
                    If Quer <> "" Then
                        Quer &= " and "
                    End If
                    Quer &= strArray2(i) & " = '" & Sql_Value(Table_Parent_DataView(Parent_Row)(strArray1(i))) & "'"
                Next

                SQL = "Select * from " & Table_Name
                SQL &= " where " & Quer
                ' Ordering by ts keeps the fetched rows in change order, and the returned DataView
                ' is re-sorted on ts later anyway.
                SQL &= " order by ts"
            Else
                SQL = "Select * from " & Table_Name
                ' Timestamp mode takes only rows changed after the stored mark, with the mark
                ' rewritten in the fixed yyyy/MM/dd HH:mm:ss form.
                SQL &= " where ts > '" & Convert_yymmdd(Table_Ts) & "'"
                ' For Mast_Item_Batch the selection is narrowed to items whose Item_Selling_Type
                ' is 0, except when the stored timestamp text contains 1900, in which case every
                ' changed batch is taken.
                If Table_Name.ToUpper = "Mast_Item_Batch".ToUpper Then
                    If InStr(Table_Ts, "1900") = 0 Then
                        SQL &= " and Batch_Item_Code in (Select Item_Code from Mast_Item with (nolock) where Item_Selling_Type = 0)"
                    End If
                End If
                SQL &= " order by ts"
            End If

            ' With is_HQ = 1 the rows come from the API further down, so nothing is read from the
            ' source connection here.
            If is_HQ = 1 Then 'Hq No Need Source Data
            Else 'Db Need Source Data
                If Table_Name.ToUpper = "Mast_Item_Batch".ToUpper Then
                    ' Each counter starts at the local maximum plus one, and 0 plus one on an
                    ' empty table because of isnull. The insert loop increments all three before
                    ' each new batch, so the new batch, variant and detail rows receive codes that
                    ' move in step.
                    Batch_Counter = CRMDb_Con.GetValue("Select isnull(max(batch_code), 0) + 1 from mast_item_batch")
                    Variant_Counter = CRMDb_Con.GetValue("select isnull(max(Var_Code), 0) + 1 from Mast_Item_Variant_dtl")
                    BatchDtl_Counter = CRMDb_Con.GetValue("Select isnull(max(batchdtl_code), 0) + 1 from mast_item_batch_dtl")
                End If

                ' The old working table is removed first so Fill_DataSet does not mix earlier rows
                ' into this run.
                CRMHq_Con.Remove_DataTable("Sync_" & Table_Name)
                CRMHq_Con.Fill_DataSet(SQL, "Sync_" & Table_Name)

                If Table_Name.ToUpper = "Mast_Item_Batch".ToUpper Then
                    'To Maintain Current Stock, Batch Will Reference Last Batch Dtl Record
                    'Else Created Batch Dtl With Current Stock In Batch
                    SQL = "select * from Mast_Item_Batch_Dtl with (nolock)"
                    SQL &= " where BatchDtl_Code in ("
                    SQL &= " select max(BatchDtl_Code) BatchDtl_Code"
                    SQL &= " from mast_item_batch_dtl with (nolock)"
                    SQL &= " where batchdtl_batch_code in (select batch_code from mast_item_batch with (nolock) where ts > '" & Convert_yymmdd(Table_Ts) & "')"
                    SQL &= " group by batchdtl_batch_code"
                    SQL &= " )"

                    CRMHq_Con.Remove_DataTable("Sync_Manual_Mast_Item_Batch_Dtl")
                    CRMHq_Con.Fill_DataSet(SQL, "Sync_Manual_Mast_Item_Batch_Dtl")
                    ' For every batch changed since Table_Ts this table keeps only its detail row
                    ' with the highest BatchDtl_Code, which is the row copied when a new batch is
                    ' inserted.
                    Batch_Source_Data = CRMHq_Con.Con_DataSet.Tables("Sync_Manual_Mast_Item_Batch_Dtl")

                    'Batch Variant Requried Sync
                    SQL = "select * from Mast_Item_Variant_Dtl with (nolock)"
                    SQL &= " where Var_Code in ("
                    SQL &= " select batch_variant_code from mast_item_batch with (nolock) where ts > '" & Convert_yymmdd(Table_Ts) & "'"
                    SQL &= " )"

                    CRMHq_Con.Remove_DataTable("Sync_Manual_Mast_Item_Variant_Dtl")
                    CRMHq_Con.Fill_DataSet(SQL, "Sync_Manual_Mast_Item_Variant_Dtl")
                    ' Holds the variant rows referenced by changed batches. The insert loop looks
                    ' rows up here by Var_Code to clone them under a new code.
                    Static_Source_Data = CRMHq_Con.Con_DataSet.Tables("Sync_Manual_Mast_Item_Variant_Dtl")
                End If
            End If

            If Table_Parent_List = "" Then RaiseEvent Status(Table_Name & " - Processing Data")

            'Destination Connection Not Care Source ,Only Receive Last Ts For Next Comparision
            If is_HQ = 1 Then
                ' Defaults to sync_master.php and the query built above; a configured API name or
                ' table query from the caller overrides either one.
                Dim API_Code = "sync_master.php"
                Dim u_Sql As String = SQL
                If API_Name <> "" Then API_Code = API_Name
                If Table_SQL <> "" Then u_Sql = Table_SQL
                ' Placeholders in a configured query are replaced textually: <<shop_code>> by the
                ' shop id and <<table_ts>> by the formatted timestamp.
                u_Sql = Replace(u_Sql, "<<shop_code>>", Prop_ShopID)
                u_Sql = Replace(u_Sql, "<<table_ts>>", Convert_yymmdd(Table_Ts))

                ' The body has the form {"shopid":"...","sql":"..."}, built by string
                ' concatenation with no JSON escaping of the query text.
                Dim u_ShopID = """shopid"":""" & Prop_ShopID & """"
                u_Sql = """sql"":""" & u_Sql & """"
                Dim u_Content = "{" & u_ShopID & "," & u_Sql & "}"
                Enc_Data = System.Text.Encoding.UTF8.GetBytes(u_Content)

                ' The request is tried at most twice and stops as soon as the reply contains a
                ' brace, so a reply without any brace on both attempts is still passed to the JSON
                ' parser below.
                For z = 0 To 1
                    u_Value = SendRequest(Prop_CRM_URL & API_Code, Enc_Data, "application/json", "POST", New Label, "")
                    If InStr(u_Value, "{") = 0 And InStr(u_Value, "}") = 0 Then
                    Else
                        Exit For
                    End If
                Next

                ' The reply is read as a JSON object whose "status" member decides the path: 1
                ' means data, 0 means an API error.
                Dim Results_Status = JsonConvert.DeserializeObject(u_Value)
                If Val(Results_Status("status") & "") = 1 Then
                    Source_Data = Parse_API_Data_2_Table(Results_Status, Table_Name)
                    ' A table with no name from Parse_API_Data_2_Table is treated as nothing to
                    ' sync, and the call ends with an empty result and no timestamp update.
                    If Source_Data.TableName = "" Then
                        Centralized_CRM_Download = ""
                        Exit Function
                    End If

                ElseIf Val(Results_Status("status") & "") = 0 Then
                    ' The error text is reported through both events and then thrown, and the
                    ' Catch below turns it into the return value.
                    RaiseEvent Status(Table_Name & " - Error")
                    Err_Message = Parse_API_Error(Results_Status)
                    SQL = "<FONT=Verdana><SIZE=8>" & Err_Message & "</SIZE></FONT>"
                    RaiseEvent Local_Identification(SQL, u_Content)
                    Throw New Exception(Err_Message)
                End If
            Else
                ' For local syncs the source is the working table filled from CRMHq_Con above, so
                ' both branches leave Source_Data pointing at the same column layout.
                Source_Data = CRMHq_Con.Con_DataSet.Tables("Sync_" & Table_Name)
            End If

            ' Sorting by ts puts the newest row last, and that row's ts becomes the next
            ' high-water mark.
            Data = New DataView(Source_Data, "", "ts", DataViewRowState.CurrentRows)
            If Data.Count = 0 Then
                Centralized_CRM_Download = ""
                Exit Function
            Else
                Table_Ts_Data = Data(Data.Count - 1)("ts").ToString
            End If
            ' The new mark is written to this table's Sync_Master row for the same is_HQ before
            ' any row is applied, so the next run starts after the newest fetched row.
            CRMDb_Con.Execute("Update Sync_Master set Sync_Table_Ts = '" & Sql_Value(Table_Ts_Data) & "' where Sync_Table_Name = '" & Table_Name & "' and Sync_is_Hq = " & is_HQ)


            'Delete Child Details
            If Table_Parent_Delete_List <> "" Then
                ' In child mode the existing child rows of the current parent are deleted first,
                ' so the rows fetched for that parent replace them rather than adding to them.
                strArray1 = Split(Table_Parent_Delete_List, ",")
                strArray2 = Split(Table_Child_Delete_List, ",")
                Quer = ""
                For i = 0 To strArray1.Length - 1
                    If Quer <> "" Then
                        Quer &= " and "
                    End If
                    Quer &= strArray2(i) & " = '" & Sql_Value(Table_Parent_DataView(Parent_Row)(strArray1(i))) & "'"
                Next

                SQL = "delete from " & Table_Name
                SQL &= " where " & Quer

                CRMDb_Con.Execute(SQL)
            End If

            ' Each fetched row becomes either an insert or an update, depending on whether a local
            ' row with the same primary key values exists.
            For x = 0 To Data.Count - 1
                'Generate Update or Insert Query
                strArray1 = Split(Table_PK, ",")

                Where_SQL = ""
                ' Table_PK is a comma-separated list ANDed together, for example
                ' Item_Code,Batch_No gives Item_Code = '..' and Batch_No = '..'.
                For i = 0 To strArray1.Length - 1
                    If Where_SQL <> "" Then Where_SQL &= " and "
                    ' The batch expiry and packing dates are formatted as MM/dd/yyyy so the
                    ' comparison does not depend on how the DataRow date would convert to text.
                    If Table_Name.ToUpper = "Mast_Item_Batch".ToUpper And (strArray1(i).ToString.ToUpper = "Batch_Exp_Dt".ToUpper Or strArray1(i).ToString.ToUpper = "Batch_Pkd_Dt".ToUpper) Then
                        Where_SQL = Where_SQL & strArray1(i) & " = '" & Sql_Value(Format(Data(x).Item(strArray1(i)), "MM/dd/yyyy")) & "'"
                    Else
                        Where_SQL = Where_SQL & strArray1(i) & " = '" & Sql_Value(Data(x).Item(strArray1(i))) & "'"
                    End If
                Next

                SQL = "Select Count(ts) from " & Table_Name & " where " & Where_SQL
                ' Count(ts) returns 0 when no local row matches, and is_Restrict_Update forces
                ' that 0, so restricted tables always take the insert path.
                Row_Count = CRMDb_Con.GetValue(SQL)
                If is_Restrict_Update <> 0 Then Row_Count = 0

                If Val(Row_Count) = 0 Then
                    'Generate Insert Query
                    ex_Array = Split(Table_Excp_List, "=")
                    ex_Field = ex_Array(0)
                    Destination_SQL = ""
                    Destination_Ts = ""

                    For i = 0 To Source_Data.Columns.Count - 1
                        ' The ts column is skipped because getdate() is appended below, and
                        ' exception fields are handled by the ElseIf branch. The column name is
                        ' wrapped in commas before InStr so that Code does not match inside
                        ' Item_Code.
                        If Source_Data.Columns(i).ColumnName.ToUpper <> "TS".ToUpper And InStr(1, "," & Replace(ex_Field.ToUpper, " ", "") & ",", "," & Source_Data.Columns(i).ColumnName.ToUpper & ",", CompareMethod.Binary) = 0 Then
                            'Use Destination  Structure
                            If Table_Name.ToUpper = "Mast_Item_Batch".ToUpper And (Source_Data.Columns(i).ColumnName.ToUpper = "Batch_Code".ToUpper Or Source_Data.Columns(i).ColumnName.ToUpper = "Batch_Cur_Stock".ToUpper Or Source_Data.Columns(i).ColumnName.ToUpper = "Batch_Variant_Code".ToUpper) Then
                                'Data Insert Handling Be Done Below
                            ElseIf Table_Name.ToUpper = "Mast_iBarCode".ToUpper And (Source_Data.Columns(i).ColumnName.ToUpper = "ibar_Batch_Code".ToUpper Or Source_Data.Columns(i).ColumnName.ToUpper = "ibar_BatchDtl_Code".ToUpper) Then
                                'Data Insert Handling Be Done Below
                            Else
                                If Trim(Destination_SQL) <> String.Empty Then
                                    Destination_SQL &= ","
                                    Destination_Ts &= ","
                                End If

                                Destination_SQL &= Sql_Name(Source_Data.Columns(i).ColumnName)
                                'Use Source Data
                                If Table_Name.ToUpper = "Mast_Item".ToUpper And (Source_Data.Columns(i).ColumnName.ToUpper = "item_short_name".ToUpper Or Source_Data.Columns(i).ColumnName.ToUpper = "item_lngshort_name".ToUpper) Then
                                    Destination_Ts &= "N'" & Sql_Value(Data(x).Item(i).ToString) & "'"
                                Else
                                    Destination_Ts &= "'" & Sql_Value(Data(x).Item(i).ToString) & "'"
                                End If
                            End If
                        ElseIf (InStr(1, "," & Replace(ex_Field.ToUpper, " ", "") & ",", "," & Source_Data.Columns(i).ColumnName.ToUpper & ",", CompareMethod.Binary) > 0) Then
                            ' The matching exception field receives the value at the same position
                            ' after "=", inserted as written in the list.
                            ex_Array2 = Split(ex_Array(0), ",")
                            ex_Paramter = Split(ex_Array(1), ",")
                            For j = 0 To ex_Array2.Count - 1
                                If ex_Array2(j).ToUpper() = Source_Data.Columns(i).ColumnName.ToUpper Then
                                    If Trim(Destination_SQL) <> String.Empty Then
                                        Destination_SQL &= ","
                                        Destination_Ts &= ","
                                    End If

                                    Destination_SQL &= Sql_Name(Source_Data.Columns(i).ColumnName)
                                    Destination_Ts &= "'" & ex_Paramter(j).ToString & "'"
                                    Exit For
                                End If
                            Next
                        End If
                    Next

                    ' New batch codes come from the local counters instead of the source, so a
                    ' batch takes a code that follows the local maximum.
                    If Table_Name.ToUpper = "Mast_Item_Batch".ToUpper Then
                        Batch_Counter = Batch_Counter + 1
                        Variant_Counter = Variant_Counter + 1
                        BatchDtl_Counter = BatchDtl_Counter + 1

                        Destination_SQL &= ",Batch_Code"
                        Destination_SQL &= ",Batch_Variant_Code"

                        Destination_Ts &= "," & Batch_Counter

                        ' A source batch without a variant keeps variant code 0; otherwise it
                        ' points at the variant row cloned below under Variant_Counter.
                        If Val(Data(x).Item("Batch_Variant_Code").ToString & "") = 0 Then
                            Destination_Ts &= "," & 0
                        Else
                            Destination_Ts &= "," & Variant_Counter
                        End If
                    End If
                    ' Barcode rows never carry the source's batch links into the local table; both
                    ' link columns are written as 0.
                    If Table_Name.ToUpper = "Mast_iBarCode".ToUpper Then
                        Destination_SQL &= ",ibar_Batch_Code"
                        Destination_SQL &= ",ibar_BatchDtl_Code"

                        Destination_Ts &= ",0"
                        Destination_Ts &= ",0"
                    End If

                    ' ts is always set to the local server time, so local timestamps reflect when
                    ' the row was synced.
                    Destination_SQL &= ",ts"
                    Destination_Ts &= ",getdate()"

                    SQL = "Insert into " & Table_Name & "(" & Destination_SQL & ") values (" & Destination_Ts & ")"
                    CRMDb_Con.Execute(SQL)

                    If Table_Name.ToUpper = "Mast_Item_Batch".ToUpper Then
                        ' The filter is matched on the source Batch_Code against the latest-detail
                        ' table, so at most one detail row is found for each batch.
                        Child_Data = New DataView(Batch_Source_Data, "BatchDtl_Batch_Code = " & Data(x).Item("Batch_Code").ToString, "", DataViewRowState.CurrentRows)
                        If Child_Data.Count > 0 Then
                            Destination_SQL = ""
                            Destination_Ts = ""
                            For i = 0 To Batch_Source_Data.Columns.Count - 1
                                ' The empty branches drop transaction, code, link and quantity
                                ' columns from the copy; the lines below add them back with fixed
                                ' or new values.
                                If Batch_Source_Data.Columns(i).ColumnName.ToUpper = "TS".ToUpper Then
                                ElseIf Batch_Source_Data.Columns(i).ColumnName.ToUpper = "BatchDtl_Cur_Stock".ToUpper Then
                                ElseIf Batch_Source_Data.Columns(i).ColumnName.ToUpper = "BatchDtl_Recd_Qty".ToUpper Then
                                ElseIf Batch_Source_Data.Columns(i).ColumnName.ToUpper = "BatchDtl_Code".ToUpper Then
                                ElseIf Batch_Source_Data.Columns(i).ColumnName.ToUpper = "BatchDtl_Batch_Code".ToUpper Then
                                ElseIf Batch_Source_Data.Columns(i).ColumnName.ToUpper = "BatchDtl_Tran_Type".ToUpper Or Batch_Source_Data.Columns(i).ColumnName.ToUpper = "BatchDtl_Tran_Dt".ToUpper Or Batch_Source_Data.Columns(i).ColumnName.ToUpper = "BatchDtl_Tran_No".ToUpper Then
                                Else
                                    If Trim(Destination_SQL) <> String.Empty Then
                                        Destination_SQL &= ","
                                        Destination_Ts &= ","
                                    End If
                                    Destination_SQL &= Sql_Name(Batch_Source_Data.Columns(i).ColumnName)
                                    Destination_Ts &= "'" & Sql_Value(Child_Data(0).Item(i).ToString) & "'"
                                End If
                            Next
                            ' The cloned detail gets transaction type 0, today's date, transaction
                            ' number 0, the new detail and batch codes, and zero received and
                            ' current stock.
                            Destination_SQL &= ",BatchDtl_Tran_Type, BatchDtl_Tran_Dt, BatchDtl_Tran_No"
                            Destination_SQL &= ",BatchDtl_Code,BatchDtl_Batch_Code, BatchDtl_Recd_Qty, BatchDtl_Cur_Stock"

                            Destination_SQL &= ",ts"
                            Destination_Ts &= ",0, '" & Format(Date.Today, "MM/dd/yyyy") & "', 0"
                            Destination_Ts &= "," & BatchDtl_Counter & "," & Batch_Counter & ", 0, 0"

                            Destination_Ts &= ",getdate()"

                            SQL = "Insert into Mast_Item_Batch_Dtl (" & Destination_SQL & ") values (" & Destination_Ts & ")"
                            CRMDb_Con.Execute(SQL)
                        End If

                        'Static_Source_Data = Batch Variant Master
                        Child_Data = New DataView(Static_Source_Data, "Var_Code = " & Data(x).Item("Batch_Variant_Code").ToString, "", DataViewRowState.CurrentRows)
                        ' The variant row is cloned only if the source variant table holds that
                        ' Var_Code. With variant code 0 a row is cloned only if Var_Code 0 exists
                        ' there.
                        If Child_Data.Count > 0 Then
                            Destination_SQL = ""
                            Destination_Ts = ""
                            For i = 0 To Static_Source_Data.Columns.Count - 1
                                If Static_Source_Data.Columns(i).ColumnName.ToUpper = "TS".ToUpper Then
                                ElseIf Static_Source_Data.Columns(i).ColumnName.ToUpper = "Var_Code".ToUpper Then
                                ElseIf Static_Source_Data.Columns(i).ColumnName.ToUpper = "Var_BatchSum_Code".ToUpper Then
                                ElseIf Static_Source_Data.Columns(i).ColumnName.ToUpper = "Var_BatchDtl_Code".ToUpper Then
                                Else
                                    If Trim(Destination_SQL) <> String.Empty Then
                                        Destination_SQL &= ","
                                        Destination_Ts &= ","
                                    End If
                                    Destination_SQL &= Sql_Name(Static_Source_Data.Columns(i).ColumnName)
                                    Destination_Ts &= "'" & Sql_Value(Child_Data(0).Item(i).ToString) & "'"
                                End If
                            Next
                            Destination_SQL &= ",Var_Code, Var_BatchSum_Code,Var_BatchDtl_Code"
                            Destination_SQL &= ",ts"
                            ' The cloned variant is linked to the batch and detail codes just
                            ' inserted through the shared counter values.
                            Destination_Ts &= "," & Variant_Counter & "," & Batch_Counter & "," & BatchDtl_Counter
                            Destination_Ts &= ",getdate()"

                            SQL = "Insert into Mast_Item_Variant_dtl (" & Destination_SQL & ") values (" & Destination_Ts & ")"
                            CRMDb_Con.Execute(SQL)
                        End If
                    End If
                Else
                    'Update Command
                    ex_Array = Split(Table_Excp_List, "=")
                    ex_Field = ex_Array(0)
                    Destination_SQL = ""
                    ' Existing Mast_Item_Batch and Mast_iBarCode rows are never updated; only new
                    ' rows of these tables are written.
                    If Table_Name.ToUpper = "Mast_Item_Batch".ToUpper Then
                    ElseIf Table_Name.ToUpper = "Mast_iBarCode".ToUpper Then
                    Else
                        For i = 0 To Source_Data.Columns.Count - 1
                            If Source_Data.Columns(i).ColumnName.ToUpper <> "TS".ToUpper And (InStr(1, "," & Replace(ex_Field.ToUpper, " ", "") & ",", "," & Source_Data.Columns(i).ColumnName.ToUpper & ",", CompareMethod.Binary) = 0) Then
                                If Trim(Destination_SQL) <> String.Empty Then Destination_SQL &= ","
                                If Table_Name.ToUpper = "Mast_Item".ToUpper And (Source_Data.Columns(i).ColumnName.ToUpper = "item_short_name".ToUpper Or Source_Data.Columns(i).ColumnName.ToUpper = "item_lngshort_name".ToUpper) Then
                                    Destination_SQL = Destination_SQL & Sql_Name(Source_Data.Columns(i).ColumnName) & " = N'" & Sql_Value(Data(x).Item(i).ToString) & "'"
                                Else
                                    Destination_SQL = Destination_SQL & Sql_Name(Source_Data.Columns(i).ColumnName) & " = '" & Sql_Value(Data(x).Item(i).ToString) & "'"
                                End If
                            End If
                        Next

                        ' The update sets every non-ts column that is not an exception field,
                        ' matched on the same primary key condition used for the count.
                        SQL = "Update " & Table_Name & " set " & Destination_SQL & " where " & Where_SQL
                        CRMDb_Con.Execute(SQL)
                    End If
                End If

                ' After each row, either the configured response query runs with <<column>>
                ' placeholders filled from the row, or the listed columns are set to the row's
                ' values on the key match.
                If Table_Response_List <> "" Then
                    Dim Table_Response_Query_FE = Table_Response_Query
                    Dim Table_Response_Array As System.Array = Split(Table_Response_List, ",")
                    Destination_SQL = ""
                    For i = 0 To Table_Response_Array.Length - 1
                        If Destination_SQL <> "" Then Destination_SQL &= ", "
                        Destination_SQL &= Table_Response_Array(i) & " = '" & Sql_Value(Data(x).Item(Table_Response_Array(i))) & "'"

                        ' Placeholder names are compared in lower case, so <<Item_Code>> and
                        ' <<item_code>> are both replaced.
                        If Table_Response_Query_FE <> "" And InStr(Table_Response_Query_FE.ToLower, "<<" & Table_Response_Array(i).ToString.ToLower & ">>") > 0 Then
                            Table_Response_Query_FE = Replace(Table_Response_Query_FE.ToLower, "<<" & Table_Response_Array(i).ToString.ToLower & ">>", Sql_Value(Data(x).Item(Table_Response_Array(i))))
                        End If
                    Next
                    If Table_Response_Query_FE <> "" Then
                        SQL = Table_Response_Query_FE
                        CRMDb_Con.Execute(SQL)
                    Else
                        SQL = "Update " & Table_Name & " set " & Destination_SQL & " where " & Where_SQL
                        CRMDb_Con.Execute(SQL)
                    End If

                End If

                ' Child tables are found in Sync_Master through Sync_Table_Parent_Name and the
                ' same is_HQ, and each child is synced for the current row before the next row is
                ' processed.
                If is_Parent = True Then
                    SQL = "Select * from Sync_Master"
                    SQL &= " where Sync_Table_Parent_Name = '" & Table_Name & "'"
                    SQL &= " and Sync_is_Hq = " & is_HQ

                    CRMDb_Con.Remove_DataTable("Sync_Master_Child")
                    CRMDb_Con.Fill_DataSet(SQL, "Sync_Master_Child")
                    Master_Child = New DataView(CRMDb_Con.Con_DataSet.Tables("Sync_Master_Child"), "", "", DataViewRowState.CurrentRows)
                    For i = 0 To Master_Child.Count - 1
                        Results = ""
                        ' Children without restriction always run; restricted children run only
                        ' when this parent row took the insert path, because Row_Count is 0 only
                        ' there.
                        If Val(Master_Child(i).Item("Sync_is_Restrict_Update") & "") = 0 Or (Val(Master_Child(i).Item("Sync_is_Restrict_Update") & "") = 1 And Row_Count = 0) Then
                            ' The current Data view and row index x become the child's parent view
                            ' and Parent_Row, and the parent's Table_Ts is passed on unchanged.
                            Results = Centralized_CRM_Download(Status_RowCount, Master_Child(i).Item("Sync_Api_Name") & "", Master_Child(i).Item("Sync_Table_Name") & "", Master_Child(i).Item("Sync_Table_Query") & "", Master_Child(i).Item("Sync_Table_Pk_List") & "", Master_Child(i).Item("Sync_Table_Exc_FieldList") & "", Data, x, Master_Child(i).Item("Sync_Table_Parent_FieldList") & "", Master_Child(i).Item("Sync_Table_Child_Fieldist") & "", Master_Child(i).Item("Sync_Table_Parent_Del_FieldList") & "", Master_Child(i).Item("Sync_Table_Child_Del_FieldList") & "", _
                                    Table_Ts, CInt(Val(Master_Child(i).Item("Sync_is_Restrict_Update") & "")), is_HQ, Not (Val(Master_Child(i).Item("Sync_is_Parent") & "") = 0), Master_Child(i).Item("Sync_Table_Response_FieldList") & "", Master_Child(i).Item("Sync_Table_Response_Query") & "")
                        End If
                        ' A non-empty child result is rethrown, which stops the remaining rows and
                        ' makes this call return the child's message.
                        If Results <> String.Empty Then
                            Throw New Exception(Results)
                        End If
                    Next

                End If

                ' x is zero-based, so with 10 rows the last message reads 9/10.
                If Table_Parent_List = "" Then RaiseEvent Status(Table_Name & " - " & x & "/" & Data.Count)
            Next

            Centralized_CRM_Download = ""
        Catch ex As Exception
            ' The last SQL and the insert column and value lists are reported so the failing
            ' statement can be seen.
            RaiseEvent Status("Centralized_CRM_Download" & vbLf & SQL & vbNewLine & Destination_SQL & vbNewLine & Destination_Ts)
            Centralized_CRM_Download = ex.Message
        Finally
            ' Working tables are removed even after an error, so a later call for the same table
            ' starts from a fresh fill.
            CRMHq_Con.Remove_DataTable("Sync_" & Table_Name)
            CRMHq_Con.Remove_DataTable("Sync_Manual_Mast_Item_Batch_Dtl")
            Master_Child.Dispose()
            Data.Dispose()
            Child_Data.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Pushes local rows changed since Table_Ts to the CRM in pages and writes the listed response
    ''' fields back to those local rows, returning "" on success or the error message.
    ''' </summary>
    Public Function Centralized_CRM_Upload(ByVal Status_RowCount As Integer, ByVal API_Name As String, ByVal Table_Name As String, ByVal Table_SQL As String, ByVal Table_PK As String, ByVal Table_Ts As String, ByVal is_HQ As Integer, ByVal is_Parent As Boolean, ByVal Table_Response_List As String) As String
        Dim SQL As String = String.Empty
        Dim Source_Data As DataTable
        Dim UploadData As New DataView
        Dim Table_Ts_Data As String
        Dim i As Integer
        Dim Result_String As String = String.Empty
        Dim strArray1, strArray2 As System.Array
        Dim Err_Message As String = ""
        Dim Where_SQL As String = ""
        Dim u_Value As String = String.Empty
        Dim Enc_Data As Byte()
        Dim DataExchnage As Integer = 0, CurrentID As Integer = 0
        Try
            RaiseEvent Status(Table_Name & " - Collecting Data")
            ' Spaces are removed so the response field names match column names exactly when
            ' split.
            Table_Response_List = Replace(Table_Response_List, " ", "")

            SQL = "Select * from " & Table_Name
            SQL &= " where ts > '" & Convert_yymmdd(Table_Ts) & "'"
            CRMDb_Con.Remove_DataTable("Sync_" & Table_Name)
            CRMDb_Con.Fill_DataSet(SQL, "Sync_" & Table_Name)
            ' Sorted newest first, so row 0 carries the ts saved as the new mark.
            UploadData = New DataView(CRMDb_Con.Con_DataSet.Tables("Sync_" & Table_Name), "", "ts desc", DataViewRowState.CurrentRows)
            If UploadData.Count = 0 Then
                Centralized_CRM_Upload = ""
                Exit Function

            Else
                Table_Ts_Data = UploadData(0)("ts").ToString
            End If
            ' The mark is saved before any page is sent, so the next run picks up only rows
            ' changed after the newest row seen now.
            CRMDb_Con.Execute("Update Sync_Master set Sync_Table_Ts = '" & Sql_Value(Table_Ts_Data) & "' where Sync_Table_Name = '" & Table_Name & "' and Sync_is_Hq = " & is_HQ)

            ' The page count is a ceiling division by 200: 450 rows give Floor(2.25) = 2 plus 1
            ' for the remainder, so 3 pages.
            DataExchnage = Math.Floor(UploadData.Count / 200)
            CurrentID = 0
            If UploadData.Count Mod 200 > 0 Then DataExchnage += 1
            For r = 0 To DataExchnage - 1
                SQL = "select *"
                SQL &= " from ("
                ' ROW_NUMBER over Table_PK gives a stable sequence to cut pages from, read from
                ' Table_SQL when given, otherwise from the table itself.
                SQL &= " select ROW_NUMBER()Over(Order By " & Table_PK & ") as sn, * from " & IIf(Table_SQL <> "", Table_SQL, Table_Name)
                SQL &= " where ts > '" & Convert_yymmdd(Table_Ts) & "'"
                SQL &= " ) a"
                ' Page r covers row numbers r*200+1 to (r+1)*200, so the third page (r = 2) reads
                ' rows 401 to 600.
                SQL &= " where sn between " & r * 200 + 1 & " and " & (r + 1) * 200
                RaiseEvent Status(Table_Name & " - Processing Data (Page :" & r + 1 & "/" & DataExchnage & ")")

                ' Only is_HQ = 2 sends the page: the page query's rows go through Sql_2_Json and
                ' are posted with the shop id to API_Name plus ".php".
                If is_HQ = 2 Then 'Web Sync To HQ Concept Url Work
                    Dim HQ_Sql = Sql_2_Json(CRMDb_Con, SQL, "Hq_Mast_LoylatyPrg", "head")
                    Dim u_ShopID = """shopid"":""" & Prop_ShopID & """"
                    Dim u_Content = "{" & u_ShopID & "," & HQ_Sql & "}"
                    Enc_Data = System.Text.Encoding.UTF8.GetBytes(u_Content)
                    For z = 0 To 1
                        ' The same two-attempt retry as in Download: it stops at the first reply
                        ' containing a brace.
                        u_Value = SendRequest(Prop_CRM_URL & API_Name & ".php", Enc_Data, "application/json", "POST", New Label, "")
                        If InStr(u_Value, "{") = 0 And InStr(u_Value, "}") = 0 Then
                        Else
                            Exit For
                        End If
                    Next

                    Dim Results_Status = JsonConvert.DeserializeObject(u_Value)
                    ' A status of 1 makes the parsed reply the source of the write-back below; 0
                    ' reports the error through both events and throws.
                    If Val(Results_Status("status") & "") = 1 Then
                        Source_Data = Parse_API_Data_2_Table(Results_Status, Table_Name)
                    ElseIf Val(Results_Status("status") & "") = 0 Then
                        RaiseEvent Status(Table_Name & " - Error")
                        Err_Message = Parse_API_Error(Results_Status)
                        SQL = "<FONT=Verdana><SIZE=8>" & Err_Message & "</SIZE></FONT>"
                        RaiseEvent Local_Identification(SQL, u_Content)
                        Throw New Exception(Err_Message)
                    End If

                End If

                ' A page whose reply holds no rows is skipped, and the loop moves to the next
                ' page.
                UploadData = New DataView(Source_Data, "", "", DataViewRowState.CurrentRows)
                If UploadData.Count = 0 Then
                    Continue For
                End If

                ' The reply is sorted by the primary key columns before the write-back loop runs
                ' over it.
                UploadData = New DataView(Source_Data, "", Table_PK, DataViewRowState.CurrentRows)
                For x = 0 To UploadData.Count - 1
                    'Generate Update or Insert Query
                    strArray1 = Split(Table_PK, ",")

                    Where_SQL = ""
                    For i = 0 To strArray1.Length - 1
                        If Where_SQL <> "" Then Where_SQL &= " and "
                        ' Each reply row is matched to its local row on the Table_PK columns,
                        ' using the values the API returned.
                        Where_SQL = Where_SQL & strArray1(i) & " = '" & Sql_Value(UploadData(x).Item(strArray1(i))) & "'"
                    Next

                    'Generate Update Query
                    strArray2 = Split(Table_Response_List, ",")
                    ' The update sets each response field to the value returned by the API, so the
                    ' server decides what is written back locally.
                    Result_String = ""
                    For i = 0 To strArray2.Length - 1
                        If Result_String <> "" Then Result_String &= ", "
                        Result_String = Result_String & strArray2(i) & " = '" & Sql_Value(UploadData(x).Item(strArray2(i))) & "'"
                    Next

                    SQL = "Update " & Table_Name & " set " & Result_String & " where " & Where_SQL
                    CRMDb_Con.Execute(SQL)
                    RaiseEvent Status(Table_Name & " - Page :" & r + 1 & "/" & DataExchnage & " - " & x & "/" & UploadData.Count)
                Next
            Next

            ' An empty string tells the caller every page was sent and written back.
            Centralized_CRM_Upload = ""
        Catch ex As Exception
            RaiseEvent Status("Centralized_CRM_Upload" & vbLf & SQL & vbNewLine & Result_String)
            Centralized_CRM_Upload = ex.Message
        Finally
            ' The local working table is removed even after an error so the next upload reads
            ' fresh data.
            CRMDb_Con.Remove_DataTable("Sync_" & Table_Name)
            UploadData.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Sets each local Ref_Number counter to the highest code in its master table, so locally
    ''' created records continue after the codes that arrived by sync. The statements run one by one
    ''' without a transaction, and the first failure stops the rest and is returned as the message.
    ''' </summary>
    Public Function Centralized_Update_Ref_Number() As String
        Dim SQL As String = String.Empty
        Try
            'To Help Some Ref_Number  Checking Child Ref 
            SQL = "Update Ref_Number set Ref_Number = (Select max(Brand_Code) from Mast_Brand) where Ref_Type = 'Brand Master'"
            CRMDb_Con.Execute(SQL)

            SQL = "Update Ref_Number set Ref_Number = (Select max(Maj_Code) from Mast_Category_Major) where Ref_Type = 'CatMajor Master'"
            CRMDb_Con.Execute(SQL)

            SQL = "Update Ref_Number set Ref_Number = (Select max(Min_Code) from Mast_Category_Minor) where Ref_Type = 'CatMinor Master'"
            CRMDb_Con.Execute(SQL)

            SQL = "Update Ref_Number set Ref_Number = (Select max(Int_Code) from Mast_Category_Inter) where Ref_Type = 'CatInter Master'"
            CRMDb_Con.Execute(SQL)

            SQL = "Update Ref_Number set Ref_Number = (Select max(Item_Code) from Mast_Item) where Ref_Type = 'Item Master'"
            CRMDb_Con.Execute(SQL)

            SQL = "Update Ref_Number set Ref_Number = (Select max(Mfr_Code) from Mast_Mfr) where Ref_Type = 'Mfr Master'"
            CRMDb_Con.Execute(SQL)

            SQL = "Update Ref_Number set Ref_Number = (Select max(Tax_Code) from Mast_Tax) where Ref_Type = 'Tax Master'"
            CRMDb_Con.Execute(SQL)

            ' Batch Sum and Batch Dtl follow the codes that Download assigns to inserted batches
            ' and details.
            SQL = "Update Ref_Number set Ref_Number = (Select max(Batch_Code) from Mast_Item_Batch) where Ref_Type = 'Batch Sum'"
            CRMDb_Con.Execute(SQL)

            SQL = "Update Ref_Number set Ref_Number = (Select max(BatchDtl_Code) from Mast_Item_Batch_Dtl) where Ref_Type = 'Batch Dtl'"
            CRMDb_Con.Execute(SQL)

            ' isnull supplies 0 when the table is empty; the updates above it have no isnull, and
            ' an empty table there sets the counter to NULL.
            SQL = "Update Ref_Number set Ref_Number = (Select isnull(max(VarTypeDtl_Code), 0) from Mast_Variant_Type_Dtl) where Ref_Type = 'Variant Master'"
            CRMDb_Con.Execute(SQL)

            SQL = "Update Ref_Number set Ref_Number = (Select isnull(max(Var_Code), 0) from Mast_Item_Variant_Dtl) where Ref_Type = 'Variant Code'"
            CRMDb_Con.Execute(SQL)

            SQL = "Update Ref_Number set Ref_Number = (Select isnull(max(LoyPrg_Code), 0) from Mast_LoyaltyPrg) where Ref_Type = 'Loyalty Master'"
            CRMDb_Con.Execute(SQL)

            SQL = "Update Ref_Number set Ref_Number = (select isnull(max(Dist_Area_Code), 0) from Mast_Dist_Area) where ref_type like 'DistArea Master'"
            CRMDb_Con.Execute(SQL)

            SQL = "Update Ref_Number set Ref_Number = (select isnull(max(Dist_Type_Code), 0) from Mast_Dist_Type) where ref_type like 'DistType Master'"
            CRMDb_Con.Execute(SQL)

            ' Distributor codes fall back to 1000000 when Mast_Distributor is empty, not to 0 like
            ' the other counters.
            SQL = "Update Ref_Number set Ref_Number = (select isnull(max(Dist_Code), 1000000) from Mast_Distributor) where ref_type like 'Dist Master'"
            CRMDb_Con.Execute(SQL)

            SQL = "Update Ref_Number set Ref_Number = (Select isnull(max(Dist_Off_No), 0) from Mast_Dist_Item_Offer) where Ref_Type = 'Dist Offer Item'"
            CRMDb_Con.Execute(SQL)

            ' An empty string means all counters were updated.
            Centralized_Update_Ref_Number = ""
        Catch ex As Exception
            RaiseEvent Status("Centralized_Update_Ref_Number" & vbLf & SQL)
            Centralized_Update_Ref_Number = ex.Message
        End Try
    End Function

End Class
