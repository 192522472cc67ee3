' Calls HTTP APIs from a Windows Forms app and turns their replies into usable values. SendRequest
' posts a byte body and GetRequest fetches a URL. Both show progress on a Label the caller passes
' in and pump the message loop so the text repaints, and both return an error string instead of
' throwing. Parse_API_Error and Parse_API_Data_2_Table read an already-parsed JSON object, while
' Sql_2_Json and Table_2_Json turn query results into a titled JSON fragment. GetGstCafeError and
' GetGstCafeResponse fill a response object by cutting the raw reply text at fixed key markers,
' and DownLoad_File uses the WebClient held by the module.
Imports System.IO
Imports System.Net
Imports Newtonsoft
Imports Newtonsoft.Json

Module Mod_WebConnect
    ''' <summary>
    ''' Only DownLoad_File uses this client; the other request methods build a fresh WebRequest each
    ''' call.
    ''' </summary>
    Dim httpclient As System.Net.WebClient = New System.Net.WebClient()
    ''' <summary>
    ''' Sends jsonDataBytes with the given method and content type and returns the reply body as
    ''' text. headers is a comma list of key=value pairs, e.g. "a=1,b=2" sets header a to 1 and b to
    ''' 2. On any exception the label shows the message and the result is "Error : " plus the
    ''' message, so callers must test for that prefix rather than catch.
    ''' </summary>
    Function SendRequest(uri As String, jsonDataBytes As Byte(), contentType As String, method As String, ByVal Lbl_Status As System.Windows.Forms.Label, Optional headers As String = "") As String
        Try
            ' ServicePointManager is process-wide, so setting TLS 1.2 here also applies to every
            ' later request in the process.
            If InStr(uri.ToLower, "https:") > 0 Then
                ' tls 1.2 security Protocol Type
                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
            End If
            Lbl_Status.Text = "Connection API ..."
            ' DoEvents lets the label repaint while the blocking calls below run on the UI thread.
            Application.DoEvents()
            Dim request As System.Net.WebRequest
            request = System.Net.WebRequest.Create(uri)
            request.Method = method
            If headers <> "" Then
                ' Each pair is split on "=", so for "a=b=c" the header a gets only b, and a pair
                ' with no "=" throws and ends in the Catch.
                For Each header As String In Split(headers, ",")
                    Dim keyval = Split(header, "=")
                    request.Headers(keyval(0)) = keyval(1)
                Next
            End If
            request.ContentType = contentType
            ' ContentLength must equal the bytes written below; the Using block closes the request
            ' stream before GetResponse is called.
            request.ContentLength = jsonDataBytes.Length
            Lbl_Status.Text = "Accessing API ..."
            Application.DoEvents()
            Using requestStream As Stream = request.GetRequestStream()
                requestStream.Write(jsonDataBytes, 0, jsonDataBytes.Length)
            End Using
            'get response
            Lbl_Status.Text = "getting response from API ..."
            Application.DoEvents()
            ' GetResponse throws a WebException on an error HTTP status, which the Catch turns
            ' into the error string.
            Dim responseStream As Stream = request.GetResponse().GetResponseStream()
            Dim sr As StreamReader = New StreamReader(responseStream)
            Dim datastring As String = sr.ReadToEnd()
            sr.Close()
            responseStream.Close()
            Application.DoEvents()
            datastring = Replace(datastring, "\/", "/")
            Return datastring
        Catch ex As Exception
            Lbl_Status.Text = ex.Message
            Return "Error : " + ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Fetches uri with the default GET and returns the body; on failure it returns just "Error",
    ''' unlike SendRequest's prefixed message.
    ''' </summary>
    Function GetRequest(uri As String, ByVal Lbl_Status As System.Windows.Forms.Label, Optional _DownLoad_File_Name As String = "") As String
        Try
            Dim DownLoad_File_Name As String
            ' The label name defaults to the last path segment, e.g. ".../files/a.json" shows
            ' a.json; a uri ending in "/" gives an empty name.
            DownLoad_File_Name = uri.Split("/")(uri.Split("/").Length - 1)
            If _DownLoad_File_Name <> "" Then
                DownLoad_File_Name = _DownLoad_File_Name
            End If
            Lbl_Status.Text = "Connection API ..."
            Application.DoEvents()
            Dim request As System.Net.WebRequest
            request = System.Net.WebRequest.Create(uri)
            Lbl_Status.Text = "Downloading data [" & DownLoad_File_Name & "] ..."
            Application.DoEvents()
            Dim responseStream As Stream = request.GetResponse().GetResponseStream()
            Dim myTime As DateTime = Now
            Dim sr As StreamReader = New StreamReader(responseStream)
            Dim datastring As String = sr.ReadToEnd()
            sr.Close()
            responseStream.Close()
            Return datastring
        Catch ex As Exception
            Lbl_Status.Text = ex.Message
            Return "Error"
        End Try
    End Function
    ''' <summary>
    ''' Builds one message from the runtime_errmsg, error and sql members, each under a bold
    ''' underlined HTML-style heading. JsonObj is late-bound, so error and sql must be present and
    ''' expose count and per-item value, or a runtime exception reaches the caller.
    ''' </summary>
    Function Parse_API_Error(JsonObj As Object) As String
        Dim Err_Msg As String = ""
        Dim Run_Time_Err_Msg As String = ""
        Dim errors As Object
        Dim err As String = ""
        Dim qry As String = ""
        Dim i As Object
        ' Appending "" turns a Nothing result into an empty string before the comparison below.
        Run_Time_Err_Msg = JsonObj("runtime_errmsg") & ""
        err = ""
        errors = JsonObj("error")
        ' Items are joined with a blank line, e.g. errors "a" and "b" give "a", two line feeds,
        ' then "b".
        For i = 0 To errors.count - 1
            If err <> "" Then err = err & vbLf & vbLf
            err = err & errors(i).value
        Next

        qry = ""
        errors = JsonObj("sql")
        For i = 0 To errors.count - 1
            If qry <> "" Then qry = qry & vbLf & vbLf
            qry = qry & errors(i).value
        Next
        ' Err_Msg starts empty, so the first non-empty section gets no leading separator and each
        ' later one is preceded by two line feeds; if all three are empty the result is "".
        Err_Msg = ""

        If Run_Time_Err_Msg <> "" Then
            If Err_Msg <> "" Then Err_Msg = Err_Msg & vbLf & vbLf
            Err_Msg = Err_Msg & "<B><U>RunTime Error :</U></B>" & vbLf & Run_Time_Err_Msg
        End If

        If err <> "" Then
            If Err_Msg <> "" Then Err_Msg = Err_Msg & vbLf & vbLf
            Err_Msg = Err_Msg & "<B><U>Error Message :</U></B>" & vbLf & err
        End If
        If qry <> "" Then
            If Err_Msg <> "" Then Err_Msg = Err_Msg & vbLf & vbLf
            Err_Msg = Err_Msg & "<B><U>Sql Query :</U></B>" & vbLf & qry
        End If

        Return Err_Msg
    End Function
    ''' <summary>
    ''' Returns the data array as a table named "Sync_" plus Table_Name; when data is empty text or
    ''' "[]", an unnamed empty table comes back instead.
    ''' </summary>
    Function Parse_API_Data_2_Table(JsonObj As Object, Table_Name As String) As DataTable
        Dim Dt As New DataTable
        If JsonObj("data").ToString() <> "" And JsonObj("data").ToString() <> "[]" Then
            ' JsonConvert builds the columns from the array's objects, so data must be a JSON
            ' array of flat objects.
            Dt = JsonConvert.DeserializeObject(Of DataTable)(JsonObj("data").ToString())
            Dt.TableName = "Sync_" & Table_Name
        End If
        Return Dt
    End Function
    ''' <summary>
    ''' Calls Remove_DataTable and Fill_DataSet for TblName, then serialises that table's current
    ''' rows under Json_Title.
    ''' </summary>
    Function Sql_2_Json(Con As ZendeNo.ClsConnection, Sql_Qry As String, TblName As String, Json_Title As String) As String
        Dim Dv As New DataView
        Con.Remove_DataTable(TblName, False)
        Con.Fill_DataSet(Sql_Qry, TblName, False)
        ' With no filter or sort and CurrentRows state the view passes every current row and skips
        ' deleted ones; ToTable copies them into a new table.
        Dv = New DataView(Con.Con_DataSet.Tables(TblName), "", "", DataViewRowState.CurrentRows)
        Return Table_2_Json(Dv.ToTable(), Json_Title)
    End Function
    ''' <summary>
    ''' Returns a property fragment rather than a whole document, e.g. title Items gives
    ''' "Items":[...rows...], so the caller must add braces and commas. Json_Title is not escaped,
    ''' so it must not contain quotes.
    ''' </summary>
    Function Table_2_Json(Dt As DataTable, Json_Title As String) As String
        Dim JsonString As String
        JsonString = JsonConvert.SerializeObject(Dt, Formatting.Indented)
        JsonString = """" & Json_Title & """" & ":" & JsonString
        Return JsonString
    End Function
    ''' <summary>
    ''' The final WriteAllText overwrites what the StreamWriter wrote, so the file ends up holding
    ''' exactly Json_Data with no trailing newline.
    ''' </summary>
    Private Sub Json_2_File(File_Name As String, Json_Data As String)
        Dim Writer As IO.StreamWriter
        Writer = IO.File.CreateText(File_Name)
        Writer.WriteLine(Json_Data)
        Writer.Close()
        Writer.Dispose()
        IO.File.WriteAllText(File_Name, Json_Data)
    End Sub
    ''' <summary>
    ''' Saves uri as DownLoad_File_Name inside Folder_Name, creating the folder first and
    ''' overwriting any existing file. There is no Catch, so failures reach the caller as
    ''' exceptions.
    ''' </summary>
    Public Function DownLoad_File(uri As String, Folder_Name As String, DownLoad_File_Name As String) As Boolean
        Dim dir As String = Folder_Name
        If Not IO.Directory.Exists(dir) Then
            IO.Directory.CreateDirectory(dir)
        End If
        httpclient.DownloadFile(New Uri(uri), Path.Combine(dir, DownLoad_File_Name))
        Return True
    End Function
    ''' <summary>
    ''' Reads an error reply by splitting the raw text on fixed markers instead of parsing JSON, so
    ''' key spelling, case and order must match exactly. StatusCd gets the status_cd value alone,
    ''' without key, braces and quotes, e.g. {"status_cd":"0", gives 0.
    ''' </summary>
    Public Function GetGstCafeError(GstReponse As ZendeNo.Cls_GstCafeResponse, Data As String) As String
        Try
            Dim Str As String = ""
            Dim Ary() As String
            ' Ary(0) is the status part; Ary(1) must exist, or indexing it throws into the Catch.
            Ary = Split(Data, """Error"":[")
            Str = Ary(0)
            Str = Replace(Str, """status_cd"":", "") & ""
            ' Keeping only the first comma piece means status_cd must be the first key in the
            ' reply.
            Str = Split(Str, ",")(0)
            Str = Replace(Str, "{", "") & ""
            Str = Replace(Str, "}", "") & ""
            Str = Replace(Str, """", "") & ""

            GstReponse.StatusCd = Str
            ' The test ignores case but Split matches exactly, so only the lower-case marker
            ' yields the Ary(1) the next lines read.
            If InStr(Ary(1).ToUpper, """infodtls"":[".ToUpper) > 0 Then
                Ary = Split(Ary(1), """infodtls"":[")
                Str = Ary(0)
                ' Flattens the error array: "[{"a":"1"},{"b":"2"}]," becomes "a":"1","b":"2", with
                ' the quotes kept.
                Str = Replace(Str, """Error"":[", "") & ""
                Str = Replace(Str, "],", "") & ""
                Str = Replace(Str, "},", ",") & ""
                Str = Replace(Str, "{", "") & ""
                Str = Replace(Str, "}", "") & ""
                GstReponse.ErrorDetails = Str
                ' Values are read by key order: AckNo up to AckDt, AckDt up to Irn, and everything
                ' after Irn stripped of quotes, brackets and braces.
                Ary = Split(Ary(1), """AckNo"":")
                Ary = Split(Ary(1), """AckDt"":")
                Str = Ary(0)
                Str = Replace(Str, """", "") & ""
                Str = Replace(Str, ",", "") & ""
                GstReponse.AckNo = Str
                Ary = Split(Ary(1), """Irn"":")
                Str = Ary(0)
                Str = Replace(Str, """", "") & ""
                Str = Replace(Str, ",", "") & ""
                ' DateTime.Parse uses the current culture; an unreadable date throws into the
                ' Catch.
                GstReponse.AckDate = DateTime.Parse(Str)
                Str = Ary(1)
                Str = Replace(Str, """", "") & ""
                Str = Replace(Str, "]", "") & ""
                Str = Replace(Str, "{", "") & ""
                Str = Replace(Str, "}", "") & ""
                GstReponse.IRN = Str
            Else
                ' If the plain marker is also absent, Split returns the whole remainder as Ary(0).
                Ary = Split(Ary(1), """infodtls"":")
                Str = Ary(0)
                Str = Replace(Str, """Error"":[", "") & ""
                Str = Replace(Str, "],", "") & ""
                Str = Replace(Str, "},", ",") & ""
                Str = Replace(Str, "{", "") & ""
                Str = Replace(Str, "}", "") & ""
                GstReponse.ErrorDetails = Str
            End If
            ' The summary lists only filled-in fields; AckDate must be later than year 2000, so a
            ' default Date value (year 1) is skipped.
            Str = ""
            If GstReponse.AckNo <> "" Then
                Str = Str & "AckNo : " & GstReponse.AckNo
                Str = Str & vbLf
            End If
            If Year(GstReponse.AckDate) > 2000 Then
                Str = Str & "AckDate : " & Format(GstReponse.AckDate, "dd/MM/yyyy HH:mm:ss")
                Str = Str & vbLf
            End If
            If GstReponse.IRN <> "" Then
                Str = Str & "IRN : " & GstReponse.IRN
                Str = Str & vbLf
            End If
            Str = Str & "Error : " & GstReponse.ErrorDetails
            Return Str
        Catch ex As Exception
            Return "GetJsonGstCafeError - " + ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Each value is the text from one key to the next, so the keys must appear in exactly this
    ''' order, from AckNo through infodtls. A missing or reordered key makes an index fail, and the
    ''' Catch returns "GetGstCafeResponse - " plus the message; on success only the IRN line is
    ''' returned.
    ''' </summary>
    Public Function GetGstCafeResponse(GstReponse As ZendeNo.Cls_GstCafeResponse, Data As String) As String
        Try
            Dim Str As String = ""
            Dim Ary() As String
            Ary = Split(Data, """response_data"":{")
            Str = Ary(0)
            Str = Replace(Str, """status_cd"":", "") & ""
            Str = Split(Str, ",")(0)
            Str = Replace(Str, "{", "") & ""
            Str = Replace(Str, "}", "") & ""
            Str = Replace(Str, """", "") & ""

            GstReponse.StatusCd = Str

            Ary = Split(Ary(1), """AckNo"":")
            Ary = Split(Ary(1), """AckDt"":")
            Str = Ary(0)
            Str = Replace(Str, """", "") & ""
            ' Every comma is removed, so a value such as "a,b" is stored as ab.
            Str = Replace(Str, ",", "") & ""
            GstReponse.AckNo = Str
            Ary = Split(Ary(1), """Irn"":")
            Str = Ary(0)
            Str = Replace(Str, """", "") & ""
            Str = Replace(Str, ",", "") & ""
            GstReponse.AckDate = DateTime.Parse(Str)

            ' A value ends at the next key, so the text between Irn and SignedInvoice is what
            ' becomes IRN.
            Ary = Split(Ary(1), """SignedInvoice"":")
            Str = Ary(0)
            Str = Replace(Str, """", "") & ""
            Str = Replace(Str, ",", "") & ""
            GstReponse.IRN = Str

            Ary = Split(Ary(1), """SignedQrCode"":")
            Str = Ary(0)
            Str = Replace(Str, """", "") & ""
            Str = Replace(Str, ",", "") & ""
            GstReponse.SignedInvoice = Str

            Ary = Split(Ary(1), """Status"":")
            Str = Ary(0)
            Str = Replace(Str, """", "") & ""
            Str = Replace(Str, ",", "") & ""
            GstReponse.SignedQRCode = Str

            Ary = Split(Ary(1), """JwtIssuer"":")
            Str = Ary(0)
            Str = Replace(Str, """", "") & ""
            Str = Replace(Str, ",", "") & ""
            GstReponse.Status = Str

            Ary = Split(Ary(1), """EwbNo"":")
            Str = Ary(0)
            Str = Replace(Str, """", "") & ""
            Str = Replace(Str, ",", "") & ""
            GstReponse.JwtIssuer = Str

            Ary = Split(Ary(1), """EwbDt"":")
            Str = Ary(0)
            Str = Replace(Str, """", "") & ""
            Str = Replace(Str, ",", "") & ""
            GstReponse.EwbNo = Str

            Ary = Split(Ary(1), """EwbValidTill"":")
            Str = Ary(0)
            Str = Replace(Str, """", "") & ""
            Str = Replace(Str, ",", "") & ""
            GstReponse.EwbDt = Str

            Ary = Split(Ary(1), """Remarks"":")
            Str = Ary(0)
            Str = Replace(Str, """", "") & ""
            Str = Replace(Str, ",", "") & ""
            GstReponse.EwbValidTill = Str

            ' Remarks also loses braces, and any text after infodtls is not read.
            Ary = Split(Ary(1), """infodtls"":")
            Str = Ary(0)
            Str = Replace(Str, """", "") & ""
            Str = Replace(Str, ",", "") & ""
            Str = Replace(Str, "{", "") & ""
            Str = Replace(Str, "}", "") & ""
            GstReponse.Remarks = Str
            Str = "IRN : " & GstReponse.IRN

            Return Str
        Catch ex As Exception
            Return "GetGstCafeResponse - " + ex.Message
        End Try
    End Function


End Module
