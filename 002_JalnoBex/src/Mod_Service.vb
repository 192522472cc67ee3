' Handles the module's JSON requests for device registration, KOT tickets, login and master lists,
' stock taking, sales orders, web reports and barcode lookups. Each function parses the request
' text with Newtonsoft's untyped DeserializeObject and reads fields by key. It then either runs a
' stored procedure or inline SQL through Con, or passes the parsed values to an update routine
' declared outside this module. Query results land in a named table of Con.Con_DataSet, are read
' through a DataView, and are returned as a JSON array, or as an empty string when there are no
' rows. Each catch turns an exception into RunTimeErrorMsg followed by the message. Variables such
' as Sql, Till_Name and Login_ID are declared outside these functions and are written here, so
' their last assigned value is what later code sees.
Imports System.Data.SqlClient
Imports System.ServiceModel.Web
Imports Microsoft.VisualBasic.Interaction

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module Mod_Service
    ''' <summary>
    ''' Registers a device: machine and imeino must both be non-empty, and both are checked before
    ''' any database call. Whatever rows Sp_Elvilin_Register returns are sent back unchanged as a
    ''' JSON array, and no column of them is inspected here. get_user calls the same procedure and
    ''' accepts only a first row whose status is 1.
    ''' </summary>
    Function register_ctr(ByVal res As String) As String
        Dim Reply As String = ""
        Dim MachineName As String = ""
        Dim ImeiNo As String = ""

        Dim Dv As New DataView
        Try
            ' For an object body, untyped DeserializeObject yields a JObject, and indexing it with
            ' an absent key gives Nothing, which "" & Nothing & "" turns into "". For an empty
            ' request the result is Nothing, so the first index throws and the catch returns the
            ' message.
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)

            MachineName = "" & Invoice_Result("machine") & ""
            ImeiNo = "" & Invoice_Result("imeino") & ""

            If MachineName = "" Then Throw New System.Exception("Machine Name cannot be empty ...")
            If ImeiNo = "" Then Throw New System.Exception("Imei Name cannot be empty ...")

            ' Every query in this module follows the same three steps under one table name:
            ' Remove_DataTable, a fill into Con.Con_DataSet, then a DataView over the CurrentRows
            ' of that table with no filter and no sort.
            Con.Remove_DataTable("Register_Ctr")
            ' Parameter names, SQL types and values are passed as three comma-separated lists in
            ' matching order: here two Varchar parameters, machine name first and IMEI second.
            Con.Fill_DataSet_Sp("Sp_Elvilin_Register", "Register_Ctr", "@name,@imei", "Varchar,Varchar", MachineName & "," & ImeiNo)
            Dv = New DataView(Con.Con_DataSet.Tables("Register_Ctr"), "", "", DataViewRowState.CurrentRows)

            ' ToTable copies the view's rows into a new DataTable, which JsonConvert writes as an
            ' array of objects keyed by column name. With no rows, Reply stays an empty string
            ' rather than "[]".
            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            ' A failure reaches the caller as a string that begins with RunTimeErrorMsg, not as an
            ' exception, and this pattern repeats in every function below.
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    Function get_table(ByVal res As String) As String
        Dim Reply As String = ""
        Dim Jvalue As String = ""

        Dim Dv As New DataView
        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)
            Jvalue = "" & Invoice_Result("table") & ""

            If Jvalue = "" Then Throw New System.Exception("Machine Name cannot be empty ...")

            Con.Remove_DataTable("Mast_Table_Time")

            Con.Fill_DataSet_Sp("sp_table_status", "Mast_Table_Time", "@Table_No", "int", Jvalue)

            Dv = New DataView(Con.Con_DataSet.Tables("Mast_Table_Time"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''' <summary>
    ''' Returns every row of Sp_JalnoBexProduct. The procedure is called with no parameters, so the
    ''' result does not depend on the request.
    ''' </summary>
    Function get_product(ByVal res As String) As String
        Dim Reply As String = ""

        Dim Dv As New DataView
        Try

            Con.Remove_DataTable("Kot_Product")
            Con.Fill_DataSet_Sp("Sp_JalnoBexProduct", "Kot_Product")
            Dv = New DataView(Con.Con_DataSet.Tables("Kot_Product"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''' <summary>
    ''' Same shape as get_product, but over Sp_JalnoBexCategory and the Kot_Category table name.
    ''' </summary>
    Function get_category(ByVal res As String) As String
        Dim Reply As String = ""

        Dim Dv As New DataView
        Try
            Con.Remove_DataTable("Kot_Category")
            Con.Fill_DataSet_Sp("Sp_JalnoBexCategory", "Kot_Category")
            Dv = New DataView(Con.Con_DataSet.Tables("Kot_Category"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function


    '''' Kot list for Table
    Function get_kotitemlist(ByVal res As String) As String
        ' Returns the KOT item lines of one bill through the int parameter @billno of
        ' Sp_Elvilin_LoadKot.
        Dim Reply As String = ""
        Dim Bill_no As Long = 0

        Dim Dv As New DataView
        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)
            ' Val reads the leading number of the text and gives 0 for empty or non-numeric input:
            ' "125" gives 125, "12A" gives 12, and "" gives 0. The zero test therefore rejects a
            ' missing, non-numeric or zero bill number in one check.
            Bill_No = Val("" & Invoice_Result("billno") & "")
            If Val(Bill_No) = 0 Then Throw New System.Exception("Bill Number cannot be empty ...")

            Con.Remove_DataTable("Kot_KotItemList")
            Con.Fill_DataSet_Sp("Sp_Elvilin_LoadKot", "Kot_KotItemList", "@billno", "int", Bill_No)
            Dv = New DataView(Con.Con_DataSet.Tables("Kot_KotItemList"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''Ticket Details

    Function get_showticketdetails(ByVal res As String) As String
        ' Returns the ticket details of one table through the int parameter @tableno of
        ' Sp_Elvilin_ShowTicketDetails.
        Dim Reply As String = ""

        Dim Table_no As Long = 0

        Dim Dv As New DataView
        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)

            ' Uses the same Val rule as the bill number: a table of 0, or text that does not start
            ' with a digit, is refused before the procedure runs.
            Table_no = Val("" & Invoice_Result("table") & "")

            If Val(Table_no) = 0 Then Throw New System.Exception("Table Number cannot be empty ...")

            Con.Remove_DataTable("Kot_ShowTicketDetails")

            Con.Fill_DataSet_Sp("Sp_Elvilin_ShowTicketDetails", "Kot_ShowTicketDetails", "@tableno", "int", Table_no)

            Dv = New DataView(Con.Con_DataSet.Tables("Kot_ShowTicketDetails"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''Getsteward
    Function get_steward(ByVal res As String) As String
        ' Looks up a steward by the steward text. Each request is first written as a log row to
        ' Tmp_Elvilin, and then the rows of Sp_Elvilin_GetSteward are returned.
        Dim Reply As String = ""

        Dim Steward As String = ""
        Dim Dv As New DataView
        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)
            Steward = "" & Invoice_Result("steward") & ""
            Dim str As String = ""
            ' The log insert lists no columns, so its seven values are positional: steward name,
            ' an empty text, three zeros, the raw request, and the server time from getdate(). Any
            ' change to the Tmp_Elvilin column order breaks all the inserts of this kind in this
            ' module.
            str = "Insert into Tmp_Elvilin values "
            ' Single quotes are doubled so the text stays inside its SQL literal; for example,
            ' it's becomes it''s.
            str = str & "('" & Replace(Steward, "'", "''") & "'"
            str = str & ",''"
            str = str & "," & 0
            str = str & "," & 0
            str = str & "," & 0
            str = str & ",'" & Replace(res, "'", "''") & "'"
            str = str & ",getdate()"
            str = str & ")"
            ' The log row is written before the lookup, so it exists even when the lookup then
            ' fails. If this insert itself throws, no lookup is made.
            Con.Execute(str)

            Con.Remove_DataTable("Kot_GetSteward")
            Con.Fill_DataSet_Sp("Sp_Elvilin_GetSteward", "Kot_GetSteward", "@steward", "varchar", Steward)

            Dv = New DataView(Con.Con_DataSet.Tables("Kot_GetSteward"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            ' On failure, a row with the literal name Error and the exception message is logged in
            ' the same column layout. Here single quotes are replaced by double-quote characters
            ' instead of being doubled, which also keeps the literal closed.
            Dim str As String = ""
            str = "Insert into Tmp_Elvilin values "
            str = str & "('" & "Error" & "'"
            str = str & ",''"
            str = str & "," & 0
            str = str & "," & 0
            str = str & "," & 0
            str = str & ",'" & Replace(ex.Message, "'", """") & "'"
            str = str & ",getdate()"
            str = str & ")"
            Con.Execute(str)

            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''' KotUpdateData

    Function get_KotUpdate(ByVal res As String) As String

        ' Saves a batch of KOT lines for a bill. The data field is read as a DataTable and passed
        ' to UpdateData together with steward code, table, bill, bill note, IMEI and job id, all
        ' between BeginTransaction and CommitTransaction on ElvilinCon.
        Dim Reply As String = ""
        Dim Data As String = ""
        Dim Bill_No As Long = 0
        Dim Table_No As Long = 0
        Dim Stw_Code As Long = 0
        Dim Bill_Note As String = ""
        Dim Imei As String = ""
        Dim Job_Id As String = ""
        Dim Dv As New DataView
        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)
            Data = "" & Invoice_Result("data") & ""
            Imei = "" & Invoice_Result("imei") & ""
            Job_Id = "" & Invoice_Result("jobid") & ""
            ' Bill, table and steward code go through Val, so a missing or non-numeric value
            ' becomes 0 rather than an error. Unlike get_kotitemlist, no zero check follows.
            Bill_No = Val("" & Invoice_Result("billno") & "")
            Table_No = Val("" & Invoice_Result("table") & "")
            Stw_Code = Val("" & Invoice_Result("stewcode") & "")

            ' Till_Name is not declared in this function. The request's tillname overwrites its
            ' current value before UpdateData runs.
            Till_Name = "" & Invoice_Result("tillname") & ""
            Bill_Note = "" & Invoice_Result("billnote") & ""

            Dim Str As String = ""

            ' Open and BeginTransaction come before the first statement on ElvilinCon.
            ' CommitTransaction is reached only if every later step returns without throwing; any
            ' exception goes to the rollback in the catch.
            ElvilinCon.Open()
            ElvilinCon.BeginTransaction()

            ' Setting Imei to itself changes no data. However, under SQL Server locking, this
            ' write holds a lock on the lowest-id row of Tmp_Elvilin for the rest of the
            ' transaction. A second request running this statement therefore waits until the first
            ' commits or rolls back.
            Str = "Update Tmp_Elvilin set Imei = Imei where id = (select min(id) from Tmp_Elvilin)"
            ElvilinCon.Execute(Str)

            ' The request is logged with IMEI, job id, bill, table and steward code in the
            ' positional layout get_steward uses. This insert is issued through Con, not through
            ' ElvilinCon.
            Str = "Insert into Tmp_Elvilin values "
            Str = Str & "('" & Replace(Imei, "'", "''") & "'"
            Str = Str & ",'" & Replace(Job_Id, "'", "''") & "'"
            Str = Str & "," & Bill_No
            Str = Str & "," & Table_No
            Str = Str & "," & Stw_Code
            Str = Str & ",'" & Replace(res, "'", "''") & "'"
            Str = Str & ",getdate()"
            Str = Str & ")"
            Con.Execute(Str)


            ' The empty-data check comes after the log insert, so an empty or "[]" payload is
            ' still logged before it is refused and rolled back.
            If Data = "" Or Data = "[]" Then Throw New System.Exception("Empty data cannot be updated")

            ' Newtonsoft reads a JSON array of objects into a DataTable, taking one column per
            ' property name.
            Dim Dt As DataTable = JsonConvert.DeserializeObject(Of DataTable)(Data)

            ' Reply is whatever UpdateData returns. An exception from it skips the commit and goes
            ' straight to the rollback.
            Reply = UpdateData(Stw_Code, Table_No, Bill_No, Bill_Note, Imei, Job_Id, Dt)

            ElvilinCon.CommitTransaction()

        Catch ex As System.Exception
            ' The transaction is rolled back and ElvilinCon closed first. The error row is then
            ' written through Con in the same layout get_steward uses for errors.
            ElvilinCon.RollBack()
            ElvilinCon.Close()

            Dim Str As String = ""
            Str = "Insert into Tmp_Elvilin values "
            Str = Str & "('" & "Error" & "'"
            Str = Str & ",''"
            Str = Str & "," & 0
            Str = Str & "," & 0
            Str = Str & "," & 0
            Str = Str & ",'" & Replace(ex.Message, "'", """") & "'"
            Str = Str & ",getdate()"
            Str = Str & ")"
            Con.Execute(Str)

            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''' kotbillprint
    Function get_KotBillPrint(ByVal res As String) As String
        ' Marks a bill for printing in two steps that each return an empty string on success. The
        ' first inserts a BILLPRINT notification for the bill, and the second calls
        ' Update_KotBillPrint. A non-empty result from either step is thrown, so it comes back
        ' with the RunTimeErrorMsg prefix, and the second step never runs after a failed first. On
        ' success, the reply is the empty string from the second step.
        Dim Reply As String = ""
        Dim Bill_no As Long = 0
        Dim Dv As New DataView
        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)
            Bill_no = Val("" & Invoice_Result("billno") & "")
            ' A bill number of 0 is refused before any notification row is inserted.
            If Val(Bill_no) = 0 Then Throw New System.Exception("Bill number cannot be empty")

            Reply = Insert_WebServ_Notification(New Cls_WebService_Notification, Bill_no, "BILLPRINT", 0)
            If Reply <> "" Then Throw New System.Exception(Reply)

            Reply = Update_KotBillPrint(Val(Bill_no))
            If Reply <> "" Then Throw New System.Exception(Reply)

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''Itemnote
    Function get_itemremarks(ByVal res As String) As String
        ' Returns all rows of Sp_Elvilin_GetItemNotes. The procedure is called with no parameters.
        Dim Reply As String = ""
        Dim iCode As Long = 0

        Dim Dv As New DataView
        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)
            iCode = Val("" & Invoice_Result("item") & "")

            Con.Remove_DataTable("Kot_GetItemRemarks")
            Con.Fill_DataSet_Sp("Sp_Elvilin_GetItemNotes", "Kot_GetItemRemarks")
            Dv = New DataView(Con.Con_DataSet.Tables("Kot_GetItemRemarks"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function


#Region "Master Service"

    ''' <summary>
    ''' Logs a device and a user in, and builds one JSON object from four parts: device number and
    ''' name, active companies, active locations, and the matching user rows. The device part runs
    ''' first and may register the IMEI as a new device. Registration therefore happens even when
    ''' the user id or password check below fails.
    ''' </summary>
    Function get_user(ByVal res As String) As String
        Dim Str_Complete As String = ""
        Dim Str_Company As String = ""
        Dim Str_Location As String = ""
        Dim Str_User As String = ""

        Dim MachineNo As String = ""

        Dim Login_ID As String = ""
        Dim Password As String = ""
        Dim ImeiNo As String = ""

        Dim Dv As New DataView
        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)

            ' This check follows DeserializeObject, so malformed JSON fails inside the
            ' deserializer with its own message before this text is reached.
            If res = "" Or res = "[]" Or res = "{}" Then Throw New System.Exception("User Id/Password cannot be empty")

            Login_ID = "" & Invoice_Result("userid") & ""
            Password = "" & Invoice_Result("password") & ""
            ImeiNo = "" & Invoice_Result("imeino") & ""

            ' Every Mast_Mobile row is read and then filtered in memory by IMEI. The same cached
            ' table is reused below to find a free device name.
            Sql = "Select Mobile_AutoId as refno, 3 as status"
            Sql = Sql & ", 'Found - Device is already registered' as statusmsg"
            Sql = Sql & ", Mobile_Name as mobilename"
            Sql = Sql & ", Mobile_Imei as imeino"
            Sql = Sql & ", Mobile_Status as mobilestatus"
            Sql = Sql & " From Mast_Mobile"
            Con.Remove_DataTable("get_mobileimei")
            Con.Fill_DataSet(Sql, "get_mobileimei")
            Dv = New DataView(Con.Con_DataSet.Tables("get_mobileimei"), "", "", DataViewRowState.CurrentRows)
            ' DataView filter expressions quote text with single quotes, like SQL does, so quotes
            ' in the IMEI are doubled the same way.
            Dv.RowFilter = "imeino = '" & Replace(ImeiNo, "'", "''") & "'"

            If Dv.Count > 0 Then
                ' SerializeObject of a string writes a quoted, escaped JSON string. This builds a
                ' fragment such as "deviceno":"12","devicename":"M0003" without outer braces,
                ' ready to be joined into the final object.
                MachineNo = """deviceno"":" & JsonConvert.SerializeObject(Dv(0)("refno") & "")
                MachineNo = MachineNo & "," & """devicename"":" & JsonConvert.SerializeObject(Dv(0)("mobilename") & "")
            Else
                'GET NEW CLIENT MACHINE NAME [MACHINE + RUNNING NO.]
                Dim K As Integer = 1
                Dim Tmp_Name As String = ""

                ' Candidate names run from M0001 to M9999, and the first name not already in
                ' Mast_Mobile is tried. For example, K = 7 gives "0000" & 7 = "00007", whose right
                ' four characters make M0007.
                For K = 1 To 9999
                    Tmp_Name = "M" & Microsoft.VisualBasic.Right(New String("0"c, 4) & K, 4)
                    Dv.RowFilter = "mobilename = '" & Tmp_Name & "'"
                    If Dv.Count = 0 Then
                        Con.Remove_DataTable("Register_Ctr")
                        ' Sp_Elvilin_Register decides whether the name is taken. Only a first
                        ' returned row with status 1 is accepted, and that row's refno and
                        ' mobilename end the loop.
                        Con.Fill_DataSet_Sp("Sp_Elvilin_Register", "Register_Ctr", "@name,@imei", "Varchar,Varchar", Tmp_Name & "," & ImeiNo)
                        Dv = New DataView(Con.Con_DataSet.Tables("Register_Ctr"), "", "", DataViewRowState.CurrentRows)
                        If Dv.Count > 0 Then
                            If Val("" & Dv(0)("status") & "") = 1 Then
                                MachineNo = """deviceno"":" & JsonConvert.SerializeObject(Dv(0)("refno") & "")
                                MachineNo = MachineNo & "," & """devicename"":" & JsonConvert.SerializeObject(Dv(0)("mobilename") & "")
                                Exit For
                            End If
                        End If
                        ' On any other result, the view is rebuilt over the cached device list so
                        ' that the next pass can set its own name filter, and K moves on to the
                        ' next name.
                        Dv = New DataView(Con.Con_DataSet.Tables("get_mobileimei"), "", "", DataViewRowState.CurrentRows)
                    End If
                Next
            End If

#Region "Company"

            ' Only companies with Comp_Status = 1 are returned, under the key company. When there
            ' are none, the key is left out of the reply entirely.
            Sql = "Select * from Mast_Company where Comp_Status = 1"

            Con.Remove_DataTable("get_multicomp")
            Con.Fill_DataSet(Sql, "get_multicomp")
            Dv = New DataView(Con.Con_DataSet.Tables("get_multicomp"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Str_Company = JsonConvert.SerializeObject(Dv.ToTable)
                Str_Company = """company"":" & Str_Company
            End If

#End Region
#Region "Location"

            ' Same rule as for companies: only locations with Loca_Status = 1 are returned, under
            ' the key location, and the key is omitted when there are none.
            Sql = "Select * from Mast_Location where Loca_Status = 1"

            Con.Remove_DataTable("get_multiloca")
            Con.Fill_DataSet(Sql, "get_multiloca")
            Dv = New DataView(Con.Con_DataSet.Tables("get_multiloca"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Str_Location = JsonConvert.SerializeObject(Dv.ToTable)
                Str_Location = """location"":" & Str_Location
            End If

#End Region
#Region "User"

            Con.Remove_DataTable("Eze_GetLogin")
            ' The user procedure is called with the login id alone. The password is checked
            ' afterwards, in memory, against the returned rows.
            Con.Fill_DataSet_Sp("Sp_Eze_GetUser", "Eze_GetLogin", "@id", "varchar", Login_ID)
            Dv = New DataView(Con.Con_DataSet.Tables("Eze_GetLogin"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                For Lcount As Integer = 0 To Dv.Count - 1
                    ' Every row for the id must be active. One row whose user_status is 0, empty
                    ' or non-numeric fails the whole login, even when another row would match the
                    ' password.
                    If Val("" & Dv(Lcount)("user_status") & "") = 0 Then Throw New System.Exception("In-Active user ...")
                Next
                ' The same input may match either User_Password or User_Pin, so a PIN works in
                ' place of the password. Only the matching rows are serialized.
                Dv.RowFilter = "User_Password = '" & Replace(Password, "'", "''") & "' or User_Pin = '" & Replace(Password, "'", "''") & "'"
                If Dv.Count > 0 Then
                    Str_User = JsonConvert.SerializeObject(Dv.ToTable)
                    Str_User = """user"":" & Str_User
                Else
                    Throw New System.Exception("Incorrect password ...")
                End If

            Else
                Throw New System.Exception("User Id not found ...")
            End If

#End Region

            ' Assembles a one-element array, for example
            ' [{"deviceno":"5","devicename":"M0001","company":[...],"location":[...],"user":[...]}].
            ' Company and location are joined only when found, while the user part is present on
            ' every path that reaches here, because a missing user or a wrong password throws
            ' above.
            Str_Complete = "[{" & MachineNo
            If Str_Company <> "" Then Str_Complete = Str_Complete & "," & Str_Company
            If Str_Location <> "" Then Str_Complete = Str_Complete & "," & Str_Location
            Str_Complete = Str_Complete & "," & Str_User & "}]"

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Str_Complete
    End Function

    ''' <summary>
    ''' Returns the menu entries under a parent id. Unlike the request handlers, it takes the
    ''' integer directly rather than reading it from JSON.
    ''' </summary>
    Function get_menu(ByVal ParentMenu As Integer) As String
        Dim Reply As String = ""

        Dim Dv As New DataView
        Try
            Con.Remove_DataTable("Eze_GetMenu")
            Con.Fill_DataSet_Sp("Sp_Eze_GetMenu", "Eze_GetMenu", "@parentmenu", "int", ParentMenu)
            Dv = New DataView(Con.Con_DataSet.Tables("Eze_GetMenu"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''' <summary>
    ''' get_item and the five functions after it share one shape. Each calls a parameterless Sp_Eze
    ''' procedure into its own table name and returns the rows as JSON, or an empty string when
    ''' there are none.
    ''' </summary>
    Function get_item() As String
        Dim Reply As String = ""

        Dim Dv As New DataView
        Try
            Con.Remove_DataTable("Eze_GetItem")
            Con.Fill_DataSet_Sp("Sp_Eze_GetItem", "Eze_GetItem")
            Dv = New DataView(Con.Con_DataSet.Tables("Eze_GetItem"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''' <summary>
    ''' Same shape as get_item, over Sp_Eze_GetDist.
    ''' </summary>
    Function get_dist() As String
        Dim Reply As String = ""

        Dim Dv As New DataView
        Try
            Con.Remove_DataTable("Eze_GetDist")
            Con.Fill_DataSet_Sp("Sp_Eze_GetDist", "Eze_GetDist")
            Dv = New DataView(Con.Con_DataSet.Tables("Eze_GetDist"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''' <summary>
    ''' Same shape as get_item, over Sp_Eze_GetMajor.
    ''' </summary>
    Function get_major() As String
        Dim Reply As String = ""

        Dim Dv As New DataView
        Try
            Con.Remove_DataTable("Eze_GetMajor")
            Con.Fill_DataSet_Sp("Sp_Eze_GetMajor", "Eze_GetMajor")
            Dv = New DataView(Con.Con_DataSet.Tables("Eze_GetMajor"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''' <summary>
    ''' Same shape as get_item, over Sp_Eze_GetMinor.
    ''' </summary>
    Function get_minor() As String
        Dim Reply As String = ""

        Dim Dv As New DataView
        Try
            Con.Remove_DataTable("Eze_GetMinor")
            Con.Fill_DataSet_Sp("Sp_Eze_GetMinor", "Eze_GetMinor")
            Dv = New DataView(Con.Con_DataSet.Tables("Eze_GetMinor"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''' <summary>
    ''' Same shape as get_item, over Sp_Eze_GetInter.
    ''' </summary>
    Function get_inter() As String
        Dim Reply As String = ""

        Dim Dv As New DataView
        Try
            Con.Remove_DataTable("Eze_GetInter")
            Con.Fill_DataSet_Sp("Sp_Eze_GetInter", "Eze_GetInter")
            Dv = New DataView(Con.Con_DataSet.Tables("Eze_GetInter"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''' <summary>
    ''' Same shape as get_item, over Sp_Eze_GetMfr.
    ''' </summary>
    Function get_mfr() As String
        Dim Reply As String = ""

        Dim Dv As New DataView
        Try
            Con.Remove_DataTable("Eze_GetMfr")
            Con.Fill_DataSet_Sp("Sp_Eze_GetMfr", "Eze_GetMfr")
            Dv = New DataView(Con.Con_DataSet.Tables("Eze_GetMfr"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''' <summary>
    ''' Same shape as get_item, over Sp_Eze_GetBrand.
    ''' </summary>
    Function get_brand() As String
        Dim Reply As String = ""

        Dim Dv As New DataView
        Try
            Con.Remove_DataTable("Eze_GetBrand")
            Con.Fill_DataSet_Sp("Sp_Eze_GetBrand", "Eze_GetBrand")
            Dv = New DataView(Con.Con_DataSet.Tables("Eze_GetBrand"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

#End Region

#Region "Stock Update"
    ''' <summary>
    ''' Lists the stock-taking jobs of a company and location with audited and unaudited item
    ''' counts, plus a synthetic job 0 for stock taken without a job. The counts for job 0 come from
    ''' an inline aggregate over Tran_Stkjob_Dtl. The audited counts of the listed jobs come from
    ''' Sp_StkJob_GetJobList, and the unaudited figure is recomputed per job from that job's full
    ''' item list.
    ''' </summary>
    Function get_StockUpdateJob(ByVal res As String) As String
        Dim Reply As String = ""

        Dim Dv_JobList As New DataView
        Dim Dv_AuditItemList As New DataView
        ' Company and location start at 1 but are overwritten from the request. Because Val turns
        ' a missing comp or loca into 0, an absent value gives 0, not 1.
        Dim S_Comp As Integer = 1
        Dim S_Loca As Integer = 1

        Dim Dt_JobList As New DataTable

        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)
            If res = "" Or res = "[]" Or res = "{}" Then Throw New System.Exception("Job type cannot be empty")

            S_Comp = Val("" & Invoice_Result("comp") & "")
            S_Loca = Val("" & Invoice_Result("loca") & "")

            '' GET JOBLIST
            Con.Remove_DataTable("StkJob_GetJobList")
            Con.Fill_DataSet_Sp("Sp_StkJob_GetJobList", "StkJob_GetJobList", "@comp,@loca", "int,int", S_Comp & "," & S_Loca)
            Dv_JobList = New DataView(Con.Con_DataSet.Tables("StkJob_GetJobList"), "", "", DataViewRowState.CurrentRows)

            Dim Sql As String = ""

            ' The inner query yields one row per item scanned under job 0, with its first and last
            ' ts. The outer query counts those items and takes the earliest first scan and the
            ' latest last scan. For example, item A scanned three times and item B once give two
            ' inner rows and an outer StkJob_Aud_Count of 2, not 4. The vbTab pieces only supply
            ' whitespace between clauses.
            Sql = Sql & "Select StkJob_No"
            Sql = Sql & ", max(StkJob_Date) as StkJob_Date"
            Sql = Sql & ", max(StkJob_Aud_Date) as StkJob_Aud_Date"
            Sql = Sql & ", count(StkJob_Aud_Count) as StkJob_Aud_Count"
            Sql = Sql & " from ("
            Sql = Sql & vbTab & "Select StkJob_No"
            Sql = Sql & vbTab & ", min(ts) as StkJob_Date"
            Sql = Sql & vbTab & ", max(ts) as StkJob_Aud_Date"
            Sql = Sql & vbTab & ", count(StkJob_No) as StkJob_Aud_Count"
            Sql = Sql & vbTab & "from Tran_Stkjob_Dtl with (nolock)"
            Sql = Sql & vbTab & "where StkJob_No = 0"
            Sql = Sql & vbTab & "Group by StkJob_No, StkJob_Item_Code"
            Sql = Sql & ") a"
            Sql = Sql & " Group by StkJob_No"

            Con.Remove_DataTable("StkJob_GetItemListCount")
            Con.Fill_DataSet(Sql, "StkJob_GetItemListCount")
            Dv_AuditItemList = New DataView(Con.Con_DataSet.Tables("StkJob_GetItemListCount"), "", "", DataViewRowState.CurrentRows)

            Dt_JobList = Con_DataSet.Tables("StkJob_GetJobList")

            'Add Direct Stock Updation
            Dim Dr As DataRow

            ' The synthetic row uses the job list's own columns. Every column name set below must
            ' therefore exist in what Sp_StkJob_GetJobList returns, or the assignment throws.
            Dr = Dt_JobList.NewRow()
            Dr.BeginEdit()
            Dr("StkJob_No") = 0
            ' These are the defaults when nothing was scanned under job 0: date 1900-01-01 and
            ' zero counts. They are given as text and converted to the column types on assignment.
            Dr("StkJob_Date") = "1900-01-01"
            Dr("StkJob_Name") = "Direct Stock Taking (Without JOB)"
            Dr("StkJob_Aud_Date") = "1900-01-01"
            Dr("StkJob_Aud_Count") = "0"
            Dr("StkJob_UnAud_Count") = "0"
            Dr("StkJob_Status") = "1"

            ' When job 0 has scans, the aggregate's dates and item count replace the defaults. The
            ' aggregate has at most one row, because it groups by a StkJob_No fixed at 0.
            If Dv_AuditItemList.Count > 0 Then
                Dr("StkJob_Date") = Dv_AuditItemList(0)("StkJob_Date")
                Dr("StkJob_Aud_Date") = Dv_AuditItemList(0)("StkJob_Aud_Date")
                Dr("StkJob_Aud_Count") = Dv_AuditItemList(0)("StkJob_Aud_Count")
            End If
            Dr.EndEdit()
            Dt_JobList.Rows.Add(Dr)

            If Dv_JobList.Count > 0 Then
                ' Sorting on StkJob_No fixes the row order for the loop. The loop writes only
                ' StkJob_UnAud_Count, so row positions do not shift while rows are addressed by
                ' index.
                Dv_JobList.Sort = "StkJob_No"

                For Rw As Integer = 0 To Dv_JobList.Count - 1
                    ' The per-job item list reuses the table name StkJob_GetItemListCount,
                    ' replacing the job-0 aggregate, which was already copied into the synthetic
                    ' row.
                    Con.Remove_DataTable("StkJob_GetItemListCount")
                    Con.Fill_DataSet_Sp("Sp_StkJob_GetItemList", "StkJob_GetItemListCount", "@JobNo,@comp", "int,int", Microsoft.VisualBasic.Val(Dv_JobList(Rw)("StkJob_No") & "") & "," & S_Comp)
                    Dv_AuditItemList = New DataView(Con.Con_DataSet.Tables("StkJob_GetItemListCount"), "", "", DataViewRowState.CurrentRows)

                    If Dv_AuditItemList.Count > 0 Then
                        ' Unaudited count = items in the job minus the audited count. For example,
                        ' 40 items with a StkJob_Aud_Count of 25 gives 15. A job whose item list
                        ' comes back empty keeps the value the job list already held.
                        Dv_JobList(Rw)("StkJob_UnAud_Count") = Dv_AuditItemList.Count - Microsoft.VisualBasic.Val(Dv_JobList(Rw)("StkJob_Aud_Count") & "")
                    End If

                Next
                ' ToTable copies the sorted rows into a new table before the Finally block drops
                ' the source table.
                Reply = JsonConvert.SerializeObject(Dv_JobList.ToTable)
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        Finally
            ' Finally runs on success and on error alike, so the job list table is dropped after
            ' the reply is built or after the error string is chosen.
            Con.Remove_DataTable("StkJob_GetJobAuditItemList")
            Con.Remove_DataTable("StkJob_GetJobList")
        End Try

        Return Reply
    End Function

    Function get_StockUpdateJob_Item(ByVal res As String) As String
        Dim Reply As String = ""
        Dim Dv As New DataView
        Dim JobType As String = ""
        Dim JobId As Long = 0
        Dim S_Comp As Integer = 1

        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)
            If res = "" Or res = "[]" Or res = "{}" Then Throw New System.Exception("Job No cannot be empty")

            JobType = "" & Invoice_Result("jobtype") & ""
            JobId = Val("" & Invoice_Result("jobid") & "")
            S_Comp = Val("" & Invoice_Result("comp") & "")

            If JobType.ToLower = "stkitemlist".ToLower Then
                Con.Remove_DataTable("StkJob_GetItemList")
                Con.Fill_DataSet_Sp("Sp_StkJob_GetItemList", "StkJob_GetItemList", "@JobNo,@comp", "int,int", JobId & "," & S_Comp)
                Dv = New DataView(Con.Con_DataSet.Tables("StkJob_GetItemList"), "", "", DataViewRowState.CurrentRows)
                If Dv.Count > 0 Then
                    Reply = JsonConvert.SerializeObject(Dv.ToTable)
                End If

            ElseIf JobType.ToLower = "stkitemaudit".ToLower Then
                Con.Remove_DataTable("StkJob_GetAuditItemList")
                Con.Fill_DataSet_Sp("Sp_StkJob_GetAuditItemList", "StkJob_GetAuditItemList", "@JobNo,@comp,@isAudit", "int,int,int", JobId & "," & S_Comp & ",1")
                Dv = New DataView(Con.Con_DataSet.Tables("StkJob_GetAuditItemList"), "", "", DataViewRowState.CurrentRows)
                If Dv.Count > 0 Then
                    Reply = JsonConvert.SerializeObject(Dv.ToTable)
                End If

            ElseIf JobType.ToLower = "stkitemunaudit".ToLower Then
                Con.Remove_DataTable("StkJob_GetUnAuditItemList")
                Con.Fill_DataSet_Sp("Sp_StkJob_GetAuditItemList", "StkJob_GetUnAuditItemList", "@JobNo,@comp,@isAudit", "int,int,int", JobId & "," & S_Comp & ",0")
                Dv = New DataView(Con.Con_DataSet.Tables("StkJob_GetUnAuditItemList"), "", "", DataViewRowState.CurrentRows)
                If Dv.Count > 0 Then
                    Reply = JsonConvert.SerializeObject(Dv.ToTable)
                End If
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''' <summary>
    ''' Takes no request. It returns the rows of Sp_StkJob_GetScanList as JSON, or an empty string
    ''' when there are none.
    ''' </summary>
    Function get_StockUpdateJob_ScanList() As String
        Dim Reply As String = ""
        Dim Dv As New DataView

        Try
            Con.Remove_DataTable("StkJob_GetScanList")
            Con.Fill_DataSet_Sp("Sp_StkJob_GetScanList", "StkJob_GetScanList")
            Dv = New DataView(Con.Con_DataSet.Tables("StkJob_GetScanList"), "", "", DataViewRowState.CurrentRows)

            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If
        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''' <summary>
    ''' Resolves a scanned barcode to one mast_item row for stock taking. The item must be active,
    ''' must belong to the selected company or to no company, and, for a real job, must appear in
    ''' that job's item list. Each failed check is thrown with the item's name, so the message
    ''' reaches the caller through the catch.
    ''' </summary>
    Function get_StkUpdtJobScanBarcode(ByVal res As String) As String
        Dim Reply As String = ""
        Dim Dv As New DataView
        Dim Dv_D As New DataView

        Dim Barcode As String = ""
        Dim V1 As New Cls_Variable
        Dim JobId As Long = 0
        Dim S_Comp As Integer = 1

        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)
            If res = "" Or res = "[]" Or res = "{}" Then Throw New System.Exception("Search data cannot be empty")

            JobId = Val("" & Invoice_Result("jobid") & "")
            S_Comp = Val("" & Invoice_Result("comp") & "")

            ' The barcode is trimmed before ScanBarCode. The returned Cls_Variable supplies the
            ' item code and batch value used below, and an item code of 0 or less ends in the
            ' not-found error.
            Barcode = Microsoft.VisualBasic.Trim("" & Invoice_Result("barcode") & "")
            V1 = ScanBarCode(Barcode)

            If V1.Var_Scanned_ItemCode > 0 Then
                If V1.Var_Scanned_ItemCode > 0 Then

                    Sql = "Select item_code, item_id, item_name, item_decimal, item_Comp, item_status"
                    ' A non-zero Var_Scanned_BatchSum is written into the query as a constant
                    ' batch_code column; otherwise batch_code is 0. Either way, only the item code
                    ' selects the row.
                    If Val(V1.Var_Scanned_BatchSum) <> 0 Then
                        Sql = Sql & ", " & Val(V1.Var_Scanned_BatchSum) & " as batch_code"
                    Else
                        Sql = Sql & ", 0 as batch_code"
                    End If
                    Sql = Sql & " from mast_item with (nolock)"
                    Sql = Sql & " where item_code = " & Val(V1.Var_Scanned_ItemCode)

                    Con.Remove_DataTable("Beze_ScanBarcode")
                    Con.Fill_DataSet(Sql, "Beze_ScanBarcode")
                    Dv = New DataView(Con_DataSet.Tables("Beze_ScanBarcode"), "", "", DataViewRowState.CurrentRows)
                    If Dv.Count > 0 Then

                        ' An item_status of 0, empty or non-numeric counts as inactive, because
                        ' Val gives 0 for all three.
                        If Val("" & Dv(0)("item_status") & "") = 0 Then
                            Throw New System.Exception("Item (" & Microsoft.VisualBasic.Trim("" & Dv(0)("item_name") & "") & ") is not ACTIVE ...")
                        End If

                        ' An item_Comp of 0 is accepted for any company; otherwise it must equal
                        ' the requested comp. For example, item_Comp 2 passes with comp 2 and
                        ' fails with comp 1.
                        If Val("" & Dv(0)("item_Comp") & "") = 0 Or Val("" & Dv(0)("item_Comp") & "") = Val(S_Comp) Then
                        Else
                            Throw New System.Exception("Item (" & Microsoft.VisualBasic.Trim("" & Dv(0)("item_name") & "") & ") not found in the selected Company ...")
                        End If

                        ' Job 0 (stock taking without a job) skips the job-list check, so any
                        ' active item of the company is accepted.
                        If Val(JobId) > 0 Then

                            Con.Remove_DataTable("StkJob_GetItemList")
                            Con.Fill_DataSet_Sp("Sp_StkJob_GetItemList", "StkJob_GetItemList", "@JobNo,@comp", "int,int", JobId & "," & S_Comp)
                            ' The view's row filter keeps only the scanned item's code out of the
                            ' job's full list.
                            Dv_D = New DataView(Con.Con_DataSet.Tables("StkJob_GetItemList"), "item_code = " & Val(Dv(0)("item_code") & ""), "", DataViewRowState.CurrentRows)

                            If Dv_D.Count = 0 Then
                                Throw New System.Exception("Item (" & Microsoft.VisualBasic.Trim("" & Dv(0)("item_name") & "") & ") not found in the selected Job List ...")
                            End If

                        End If

                        ' The reply is the single master row with its batch_code, not the row from
                        ' the job list.
                        Reply = JsonConvert.SerializeObject(Dv.ToTable)

                    Else
                        Throw New System.Exception("Item (" & Barcode & ") not found, Check the Item status is ACTIVE ...")
                    End If
                End If
            Else
                Throw New System.Exception("Item (" & Barcode & ") not found ...")
            End If


        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''' <summary>
    ''' Passes job, item, batch, company and location as five int parameters, in that order. Missing
    ''' values become 0 through Val, so comp and loca are 0 rather than the declared default of 1
    ''' when absent.
    ''' </summary>
    Function get_StockUpdateJob_ItemBatch(ByVal res As String) As String
        Dim Reply As String = ""
        Dim Dv As New DataView
        Dim JobId As Long = 0
        Dim Item_Code As Long = 0
        Dim Batch_Code As Long = 0
        Dim S_Comp As Integer = 1
        Dim S_Loca As Integer = 1

        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)
            If res = "" Or res = "[]" Or res = "{}" Then Throw New System.Exception("Input data cannot be empty")

            JobId = Val("" & Invoice_Result("jobid") & "")
            Item_Code = Val("" & Invoice_Result("itemcode") & "")
            Batch_Code = Val("" & Invoice_Result("batchcode") & "")
            S_Comp = Val("" & Invoice_Result("comp") & "")
            S_Loca = Val("" & Invoice_Result("loca") & "")

            Con.Remove_DataTable("StkJob_GetItemBatch")
            Con.Fill_DataSet_Sp("Sp_StkJob_GetItemBatch", "StkJob_GetItemBatch", "@JobNo,@ItemCode,@BatchCode,@comp,@loca", "int,int,int,int,int", JobId & "," & Item_Code & "," & Batch_Code & "," & S_Comp & "," & S_Loca)
            Dv = New DataView(Con.Con_DataSet.Tables("StkJob_GetItemBatch"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count > 0 Then
                Reply = JsonConvert.SerializeObject(Dv.ToTable)
            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''' <summary>
    ''' Hands a batch of stock-taking lines to StkJob_UpdateData and returns its reply as is. The
    ''' request's stkjobid goes into the Elvilin argument, and jobid is passed separately.
    ''' </summary>
    Function get_StkUpdateData(ByVal res As String) As String

        Dim Reply As String = ""
        Dim Imei As String
        Dim JobId As String = ""
        Dim Elvilin As String = ""
        Dim DeviceCode As String
        Dim UserCode As String = ""
        Dim Dv As New DataView
        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)
            If res = "" Or res = "[]" Or res = "{}" Then Throw New System.Exception("Empty data cannot be updated")

            Imei = "" & Invoice_Result("imei") & ""
            JobId = "" & Invoice_Result("jobid") & ""
            Elvilin = "" & Invoice_Result("stkjobid") & ""
            DeviceCode = "" & Invoice_Result("devicecode") & ""
            UserCode = "" & Invoice_Result("usercode") & ""

            ' The data field is turned back into JSON text with ToString and read as a DataTable.
            ' A request without data fails here, because ToString is called on Nothing, and the
            ' failure comes back as an error string.
            Dim Data As DataTable = JsonConvert.DeserializeObject(Of DataTable)(Invoice_Result("data").ToString)

            Reply = StkJob_UpdateData(Imei, JobId, Elvilin, DeviceCode, UserCode, Data)
        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

    ''' <summary>
    ''' Closes a stock-taking job through StkJob_JobClose, passing IMEI, job ids, and company and
    ''' location codes as text.
    ''' </summary>
    Function get_StkJobClose(ByVal res As String) As String

        Dim Reply As String = ""
        Dim Imei As String
        Dim JobId As String = ""
        Dim Elvilin As String = ""
        Dim CompCode As String
        Dim LocaCode As String = ""
        Dim Dv As New DataView
        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)
            If res = "" Or res = "[]" Or res = "{}" Then Throw New System.Exception("Empty data cannot be updated")

            Imei = "" & Invoice_Result("imei") & ""
            JobId = "" & Invoice_Result("jobid") & ""
            Elvilin = "" & Invoice_Result("stkjobid") & ""
            CompCode = "" & Invoice_Result("compcode") & ""
            LocaCode = "" & Invoice_Result("locacode") & ""

            ' Till_Name and Login_ID are not local. They take the request's devicename and userid
            ' before StkJob_JobClose runs, replacing any earlier values.
            Till_Name = "" & Invoice_Result("devicename") & ""
            Login_ID = "" & Invoice_Result("userid") & ""

            Reply = StkJob_JobClose(Imei, JobId, Elvilin, CompCode, LocaCode)

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

#End Region

#Region "Sales Order Update"
    ''' <summary>
    ''' Splits the request into a head object and a detail table. The head is read untyped, so its
    ''' fields are indexed by name. orderno must be present in head, otherwise ToString on Nothing
    ''' throws and the error comes back as a string. Val turns a non-numeric orderno into 0.
    ''' </summary>
    Function get_SalOrdUpdateData(ByVal res As String) As String
        Dim Reply As String = ""
        Dim IMEI As String = ""
        Dim ElvilinId As String = ""
        Dim Order_No As Long = 0
        Dim Dv As New DataView
        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)
            If res = "" Or res = "[]" Or res = "{}" Then Throw New System.Exception("Empty data cannot be updated")

            Dim Json_Header = JsonConvert.DeserializeObject(Invoice_Result("head").ToString)
            Dim Json_Detail As DataTable = JsonConvert.DeserializeObject(Of DataTable)(Invoice_Result("detail").ToString)

            Order_No = Val(Json_Header("orderno").ToString)
            Reply = SalOrd_UpdateData(Order_No, Json_Header, Json_Detail)

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function
#End Region

#Region "Web Report - Sales"
    ''' <summary>
    ''' Routes a web request by its method field, compared case-insensitively. login checks
    ''' credentials through WebReport_Login, and report picks a report builder by menu id. Every
    ''' report builder receives the same six arguments, so a new report needs one more case keyed by
    ''' an EnumDevMenu value.
    ''' </summary>
    Function get_WebReportData(ByVal res As String) As String
        Dim Reply As String = ""
        Dim Jvalue As String = ""
        Dim UserID As String = ""
        Dim Password As String = ""
        Dim H_MenuID As Integer
        Dim H_MenuName As String
        Dim dt_From, dt_To As DateTime
        Dim Rep_Name, Rep_Status As String

        Dim Dv As New DataView
        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)
            If res = "" Or res = "[]" Or res = "{}" Then Throw New System.Exception("Empty data cannot be updated")

            Jvalue = "" & Invoice_Result("method") & ""
            ' data is kept as an untyped object, so each field below is read by key through late
            ' binding.
            Dim Data As Object = Invoice_Result("data")

            Select Case Jvalue.ToUpper
                Case "login".ToUpper
                    UserID = "" & Data("userid") & ""
                    Password = "" & Data("password") & ""

                    Reply = WebReport_Login(UserID, Password)

                Case "report".ToUpper
                    ' H_MenuID is an Integer, so the text is converted on assignment. Text that is
                    ' not a number, including the "" from an absent menuid, throws
                    ' InvalidCastException, which is reported through the catch.
                    H_MenuID = "" & Data("menuid") & ""
                    H_MenuName = "" & Data("menuname") & ""
                    ' The dates are taken straight from the JSON values and converted to DateTime
                    ' on assignment.
                    dt_From = Data("fromdate")
                    dt_To = Data("todate")
                    Rep_Name = "" & Data("repname") & ""
                    Rep_Status = "" & Data("repstatus") & ""

                    ' Val of the Integer gives back the same number. A method other than login or
                    ' report, or a menu id matched by no case below, leaves Reply as an empty
                    ' string.
                    Select Case Val(H_MenuID)
                        Case EnumDevMenu.SalesBill
                            Reply = WebReport_SalesBillReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.SalesItem
                            Reply = WebReport_SalesItemReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.SalesReturnBill
                            Reply = WebReport_SalRetBillReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.SalesReturnItem
                            Reply = WebReport_SalRetItemReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.ScrapReturnBill
                            Reply = WebReport_ScrapRetBillReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.ScrapReturnItem
                            Reply = WebReport_ScrapRetItemReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.SalesEstimateBill
                            Reply = WebReport_SalEstBillReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.SalesEstimateItem
                            Reply = WebReport_SalEstItemReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.SalesDebitNoteBill
                            Reply = WebReport_SalDnBillReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.SalesDebitNoteItem
                            Reply = WebReport_SalDnItemReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.SalesAuditBill
                            Reply = WebReport_SalAudReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.SaleOrderBill
                            Reply = WebReport_SalSoBillReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.SaleOrderItem
                            Reply = WebReport_SalSoItemReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.SessionReport
                            Reply = WebReport_SessionReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.SalesFrequencyBill 'Frequently sold
                            Reply = WebReport_SalesFreqReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.SalesReturnFrequencyBill, EnumDevMenu.SalesReturnBill_Desp

                        Case EnumDevMenu.PurchasseBill
                            Reply = WebReport_PurcBillReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.PurchasseItem
                            Reply = WebReport_PurcItemReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.PurcRnBill
                            Reply = WebReport_PurcRnBillReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.PurcRnItem
                            Reply = WebReport_PurcRnItemReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.PurcReturnBill
                            Reply = WebReport_PurcRetBillReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.PurcReturnItem
                            Reply = WebReport_PurcRetItemReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.PurcAnnexure
                            Reply = WebReport_PurcAnnexureReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.PurcAuditBill
                            Reply = WebReport_PurcAuditReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.RnRackBill
                            Reply = WebReport_PurcRRReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        ' Both purchase statistics ids share one builder, which receives H_MenuID
                        ' unchanged.
                        Case EnumDevMenu.PurcStatistics, EnumDevMenu.PurcStatistics_Pend
                            Reply = WebReport_PurcStatusticReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.RepackReport
                            Reply = WebReport_RepackReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.BulkReport
                            Reply = WebReport_BulkReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.StockReport
                            Reply = WebReport_StockReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.WastageBill
                            Reply = WebReport_WastageReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.OpeningStockBill
                            Reply = WebReport_OpenReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.StockUpdateBill
                            Reply = WebReport_StockUpdateReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.PriceUpdateBill
                            Reply = WebReport_PriceUpdateReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.PriceConfirm
                            Reply = WebReport_PriceConfirmReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.LocationBill
                            Reply = WebReport_LocationReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.SplBill
                            Reply = WebReport_SplitStockReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.StoIBill
                            Reply = WebReport_StiBillReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.StoIItem
                            Reply = WebReport_StiItemReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.StoOBill
                            Reply = WebReport_StoBillReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.StoOItem
                            Reply = WebReport_StoItemReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.PaymentBill
                            Reply = WebReport_PaymentReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.ReceiptBill
                            Reply = WebReport_ReceiptReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.ReceiptDueBill
                            Reply = WebReport_DueReceiptReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.ExpenseBill
                            Reply = WebReport_ExpenseReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.IncomeBill
                            Reply = WebReport_IncomeReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.ChitsBill
                            Reply = WebReport_ChitReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                        Case EnumDevMenu.CustomerMaster
                            Reply = WebReport_MasterReport(H_MenuID, H_MenuName, dt_From, dt_To, Rep_Name, Rep_Status)

                    End Select

            End Select

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function

#End Region

#Region "Scan Barcode"
    ''' <summary>
    ''' Looks up price details for a scanned barcode: one row with item, batch, selling price and
    ''' MRP, plus UOM and weight for items of item_type 3. Unlike get_StkUpdtJobScanBarcode, an
    ''' unknown barcode is not an error here; Reply simply stays empty.
    ''' </summary>
    Function get_ScanBarcode(ByVal res As String) As String
        Dim Reply As String = ""
        Dim Jvalue As String = ""
        Dim Item_Code As Long = 0

        Dim Dv As New DataView
        Dim V1 As New Cls_Variable

        Try
            Dim Invoice_Result = JsonConvert.DeserializeObject(res)
            If res = "" Or res = "[]" Or res = "{}" Then Throw New System.Exception("Empty data cannot be scanned")

            Jvalue = "" & Invoice_Result("barcode") & ""

            V1 = ScanBarCode(Jvalue)

            If V1.Var_Scanned_ItemCode > 0 Then

                Sql = "Select top 1 item_code, item_name, batch_code, batch_selling as selling, batch_mrp as mrp"
                ' Fn_Get_UOM_Weight is applied to the item name only when item_type is 3. All
                ' other items get an empty Uom and Weight.
                Sql = Sql & ", case when item_type=3 then dbo.Fn_Get_UOM_Weight(item_name, 'UOM') else '' end as Uom"
                Sql = Sql & ", case when item_type=3 then dbo.Fn_Get_UOM_Weight(item_name, 'WEIGHT') else '' end as Weight"
                Sql = Sql & " from mast_item with (nolock)"
                Sql = Sql & " inner join ("
                Sql = Sql & "    Select batch_code, batch_item_code, batch_selling, batch_mrp from mast_item_batch with (nolock)"
                ' When the scan carries a batch value, the joined batches are limited to that
                ' batch_code. Without one, all of the item's batches join, and the descending
                ' order makes top 1 take the highest batch_code. For example, batches 101, 105 and
                ' 110 with no batch in the barcode give batch 110.
                If Val(V1.Var_Scanned_BatchSum) <> 0 Then
                    Sql = Sql & "    where batch_code = " & Val(V1.Var_Scanned_BatchSum)
                End If
                Sql = Sql & " ) b on batch_item_code = item_code"
                Sql = Sql & " where item_code = " & Val(V1.Var_Scanned_ItemCode)
                If Val(V1.Var_Scanned_BatchSum) = 0 Then
                    Sql = Sql & " order by batch_code desc"
                End If

                Con.Remove_DataTable("Mobile_ScanBarcode")
                Con.Fill_DataSet(Sql, "Mobile_ScanBarcode")
                Dv = New DataView(Con_DataSet.Tables("Mobile_ScanBarcode"), "", "", DataViewRowState.CurrentRows)
                ' There is no row-count test here, so a known item code with no matching batch
                ' serializes to an empty array [] rather than an empty string.
                Reply = JsonConvert.SerializeObject(Dv.ToTable)

            End If

        Catch ex As System.Exception
            Return RunTimeErrorMsg & ex.Message
        End Try

        Return Reply
    End Function
#End Region

End Module
