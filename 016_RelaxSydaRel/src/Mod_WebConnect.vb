' Sends requests to a remote API and turns its replies into text, DataTables or the fields of a
' Cls_GstCafeResponse. SendRequest and GetRequest report progress on a Label the caller passes in,
' calling Application.DoEvents after each update so it repaints during the blocking call. Both
' turn any exception into an error string instead of throwing. Parse_API_Error and
' Parse_API_Data_2_Table read an already parsed JSON object, while Sql_2_Json and Table_2_Json go
' the other way, filling a table through ClsConnection and serialising it under a title. The two
' GstCafe methods never parse JSON; they cut the raw reply text at key names in a fixed order.
Imports ZendeNo
Imports Newtonsoft.Json
Imports System.Net
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Security


Module Mod_WebConnect

    ''' <summary>
    ''' A single WebClient shared by every DownLoad_File call; the other methods create a fresh
    ''' WebRequest each time.
    ''' </summary>
    Private httpclient As New WebClient

    ''' <summary>
    ''' Writes jsonDataBytes as the request body and returns the whole response body as text. On any
    ''' failure the result starts with "Error : ", so callers test the returned string rather than
    ''' catching an exception.
    ''' </summary>
    Public Function SendRequest(ByVal uri As String, ByVal jsonDataBytes As Byte(), ByVal contentType As String, ByVal method As String, ByVal Lbl_Status As Label, Optional ByVal headers As String = "") As String
        Try
            Lbl_Status.Text = "Connection API ..."
            Application.DoEvents()


            Dim myStreamReader As StreamReader
            Dim responseStream As Stream
            Dim responseData As String


            Dim MyWebRequest As WebRequest = WebRequest.Create(uri)
            MyWebRequest.Method = method

            ' headers is a comma-separated list of name=value pairs, e.g. "A=1,B=2" sets two
            ' headers. Names and values cannot contain commas or equals signs, because only the
            ' first two pieces of each split are used. A pair without "=" throws and ends in the
            ' catch.
            If headers <> "" Then
                Dim Ary_Headers() As String = Split(headers, ",")
                For loopC = 0 To Ary_Headers.Length - 1
                    Dim Ary_Val() As String = Split(Ary_Headers(loopC), "=")
                    MyWebRequest.Headers(Ary_Val(0)) = Ary_Val(1)
                Next
            End If

            MyWebRequest.ContentType = contentType
            ' Set before GetRequestStream, because request headers can no longer change once the
            ' body stream is open; it must equal the byte count written below.
            MyWebRequest.ContentLength = jsonDataBytes.Length


            Lbl_Status.Text = "Accessing API ..."
            Application.DoEvents()

            ' The Using block closes the request stream, which completes the body before
            ' GetResponse sends the request.
            Using webpageStrm As Stream = MyWebRequest.GetRequestStream()
                webpageStrm.Write(jsonDataBytes, 0, jsonDataBytes.Length)
            End Using

            Lbl_Status.Text = "getting response from API ..."
            Application.DoEvents()

            'Response stream from API
            responseStream = MyWebRequest.GetResponse().GetResponseStream()
            myStreamReader = New StreamReader(responseStream)
            responseData = myStreamReader.ReadToEnd()
            myStreamReader.Close()
            responseStream.Close()
            Application.DoEvents()

            ' Unescapes every JSON "\/" in the raw text, values included, e.g. "a\/b" becomes
            ' "a/b".
            responseData = Replace(responseData, "\/", "/")

            Return responseData
        Catch ex As Exception
            ' The label gets the bare message, while the return value carries the "Error : "
            ' prefix.
            Lbl_Status.Text = ex.Message
            Return "Error : " & ex.Message
        End Try
    End Function


    ''' <summary>
    ''' Makes a default (GET) request and returns the body as text. On failure it returns just
    ''' "Error", unlike the "Error : " prefix from SendRequest.
    ''' </summary>
    Public Function GetRequest(ByVal uri As String, ByVal Lbl_Status As Label, Optional ByVal _DownLoad_File_Name As String = "") As String
        Try
            ' Used only in the status text. It is the last path segment of uri, e.g.
            ' ".../data/items.json" gives "items.json", and a trailing slash gives an empty name.
            ' A non-empty _DownLoad_File_Name replaces it.
            Dim File_Name As String = uri.Split("/").ToArray(uri.Split("/").Length - 1)
            If _DownLoad_File_Name <> "" Then File_Name = _DownLoad_File_Name

            Lbl_Status.Text = "Connection API ..."
            Application.DoEvents()


            Dim request As WebRequest = WebRequest.Create(uri)

            Lbl_Status.Text = "Downloading data [" & File_Name & "] ..."
            Application.DoEvents()

            Dim responseStream As Stream = request.GetResponse().GetResponseStream()
            Dim myModifiedTime As DateTime = Now

            ' Read the text data.
            Dim myStreamReader As StreamReader = New StreamReader(responseStream)
            Dim responseData As String = myStreamReader.ReadToEnd()
            myStreamReader.Close()
            responseStream.Close()

            Return responseData
        Catch ex As Exception
            Lbl_Status.Text = ex.Message
            Return "Error"
        End Try

    End Function


    ''' <summary>
    ''' Joins runtime_errmsg, the error array and the sql array into one message with bold,
    ''' underlined headings, in that order, and leaves out any empty section. The error and sql
    ''' members must be indexable collections whose items expose value.
    ''' </summary>
    Public Function Parse_API_Error(ByVal JsonObj As Object) As String
        'Parse Error Description From JsonObject Passed From API Response.

        Dim Obj As Object
        Dim Error_Msg As String = ""
        Error_Msg = ""
        Dim Sql_Qry As String = ""
        Dim Run_Err As String = ""

        ' Concatenating "" forces a string, so the emptiness test below works for a missing or
        ' null message.
        Run_Err = JsonObj("runtime_errmsg") & ""

        Error_Msg = ""
        Obj = JsonObj("error")
        ' Entries are separated by a blank line, e.g. errors "A" and "B" give "A", a blank line,
        ' then "B".
        For LoopC = 0 To Obj.count - 1
            If Error_Msg <> "" Then Error_Msg &= vbLf & vbLf
            Error_Msg &= Obj(LoopC).value
        Next LoopC

        Sql_Qry = ""
        Obj = JsonObj("sql")
        For LoopC = 0 To Obj.count - 1
            If Sql_Qry <> "" Then Sql_Qry &= vbLf & vbLf
            Sql_Qry &= Obj(LoopC).value
        Next LoopC

        Dim Json_Err As String = ""
        If Run_Err <> "" Then
            If Json_Err <> "" Then Json_Err &= vbLf & vbLf
            ' With runtime "X", one error "Y" and no sql, the result is the RunTime heading, X, a
            ' blank line, the Error Message heading, then Y.
            Json_Err &= "<B><U>RunTime Error :</U></B>" & vbLf & Run_Err
        End If
        If Error_Msg <> "" Then
            If Json_Err <> "" Then Json_Err &= vbLf & vbLf
            Json_Err &= "<B><U>Error Message :</U></B>" & vbLf & Error_Msg
        End If
        If Sql_Qry <> "" Then
            If Json_Err <> "" Then Json_Err &= vbLf & vbLf
            Json_Err &= "<B><U>Sql Query :</U></B>" & vbLf & Sql_Qry
        End If
        Return Json_Err

    End Function

    ''' <summary>
    ''' Returns a table with no columns when data is "" or "[]". Otherwise the data array becomes
    ''' rows, and the table is named "Sync_" plus Table_Name, e.g. "Item" gives "Sync_Item".
    ''' </summary>
    Public Function Parse_API_Data_2_Table(ByVal JsonObj As Object, ByVal Table_Name As String) As DataTable
        Dim Dt As New DataTable
        If JsonObj("data").ToString <> "" And JsonObj("data").ToString <> "[]" Then
            Dt = JsonConvert.DeserializeObject(Of DataTable)(JsonObj("data").ToString)
            Dt.TableName = "Sync_" & Table_Name
        End If
        Return Dt
    End Function


    Public Function Sql_2_Json(ByVal Con As ClsConnection, ByVal Sql_Qry As String, ByVal TblName As String, ByVal Json_Title As String) As String
        'Convert sql query table in dataset to json string.

        Dim Dv_Temp As New DataView
        ' Drops any earlier table of this name from the connection's DataSet first, so rows from a
        ' previous fill are not mixed into the new one.
        Con.Remove_DataTable(TblName, False)


        Con.Fill_DataSet(Sql_Qry, TblName, False)
        ' The CurrentRows view leaves out deleted rows, and ToTable below hands the serialiser a
        ' separate copy.
        Dv_Temp = New DataView(Con.Con_DataSet.Tables(TblName), "", "", DataViewRowState.CurrentRows)

        Sql_2_Json = Table_2_Json(Dv_Temp.ToTable, Json_Title)
    End Function


    Public Function Table_2_Json(ByVal Dt As DataTable, ByVal Json_Title As String) As String
        'Convert datatable to json string.

        Table_2_Json = JsonConvert.SerializeObject(Dt, Formatting.Indented)
        ' The result is a name/value fragment rather than a whole JSON document, e.g. "items":[
        ' ...rows... ], so the caller must put it inside braces.
        Table_2_Json = """" & Json_Title & """:" & Table_2_Json
    End Function


    Private Sub Json_2_File(ByVal File_Name As String, ByVal Json_Data As String)
        'Selialized json string saved into text file

        Dim Write As StreamWriter = File.CreateText(File_Name)
        Write.WriteLine(Json_Data)
        Write.Close()
        Write.Dispose()

        ' File.CreateText creates or overwrites the file. WriteAllText then replaces the contents,
        ' leaving exactly Json_Data with no trailing line break.
        File.WriteAllText(File_Name, Json_Data)
    End Sub


    Public Function DownLoad_File(ByVal uri As String, ByVal Folder_Name As String, ByVal DownLoad_File_Name As String) As Boolean
        'Download file saved in folder [Files] in local folder.
        'Download file name update via parameter [File_Name]. 

        If IO.Directory.Exists(Folder_Name) = False Then IO.Directory.CreateDirectory(Folder_Name)
        ' Saves to Folder_Name combined with DownLoad_File_Name. There is no Try here, so network
        ' and IO errors reach the caller, and True is returned only after the download finishes.
        httpclient.DownloadFile(New Uri(uri), IO.Path.Combine(Folder_Name, DownLoad_File_Name))
        Return True
    End Function

    ''' <summary>
    ''' Splits the reply at the first "Error":[ marker: the text before it gives StatusCd, and the
    ''' text after gives the error details and, when infodtls follows, the acknowledgement fields.
    ''' If the layout differs, e.g. the marker is missing, Str(1) is out of range and the catch
    ''' returns the message.
    ''' </summary>
    Public Function GetGstCafeError(ByVal GstReponse As Cls_GstCafeResponse, ByVal Data As String) As String
        '  {"status_cd":"4","status_desc":"Failure","status_code":"ERR-2280,ERR-4234","msg":"Multiple error(s) occured. Please refer to data.ErrorDetails","Error":[{"ErrorCode":2280,"ErrorMessage":"Supplier GSTIN is required"}],"Connector Error":[{"EwbErrorCodes":1,"ErrorMessage":"Only 1 Document allow for cancellation."}]}
        Try
            Dim Value As String = ""
            Dim Str() As String = Split(Data, """Error"":[")
            ' StatusCd gets the status_cd value: the text up to the first comma, without the key,
            ' braces and quotes.
            Value = Str(0)
            Value = Replace(Value, """status_cd"":", "") & ""
            ' For the sample above this leaves 4.
            Value = Split(Value, ",")(0)
            Value = Replace(Value, "{", "") & ""
            Value = Replace(Value, "}", "") & ""
            Value = Replace(Value, """", "") & ""
            GstReponse.StatusCd = Value

            ' Case-insensitive check for an infodtls array; only replies that have one are
            ' searched for AckNo, AckDt and Irn.
            If InStr(Str(1).ToUpper, """infodtls"":[".ToUpper) > 0 Then
                'Success Response
                Str = Split(Str(1), """infodtls"":[", -1, CompareMethod.Text)
                Value = Str(0)
                Value = Replace(Value, """Error"":[", "") & ""
                Value = Replace(Value, "],", "") & ""
                ' Flattens the error objects, e.g. {"a":1},{"b":2}], becomes "a":1,"b":2 with the
                ' quotes kept.
                Value = Replace(Value, "},", ",") & ""
                Value = Replace(Value, "{", "") & ""
                Value = Replace(Value, "}", "") & ""
                GstReponse.ErrorDetails = Value

                ' Each value is the text between one key and the next, with quotes and commas
                ' removed, so a comma inside a value is lost.
                Str = Split(Str(1), """AckNo"":")
                Str = Split(Str(1), """AckDt"":")
                Value = Str(0)
                Value = Replace(Value, """", "") & ""
                Value = Replace(Value, ",", "") & ""
                GstReponse.AckNo = Value

                Str = Split(Str(1), """Irn"":")
                Value = Str(0)
                Value = Replace(Value, """", "") & ""
                Value = Replace(Value, ",", "") & ""
                ' Date.Parse uses the current culture; text it cannot read throws into the catch.
                GstReponse.AckDate = Date.Parse(Value)

                ' IRN is all the remaining text after the Irn key, with quotes, brackets and
                ' braces stripped.
                Value = Str(1)
                Value = Replace(Value, """", "") & ""
                Value = Replace(Value, "]", "") & ""
                Value = Replace(Value, "{", "") & ""
                Value = Replace(Value, "}", "") & ""
                GstReponse.IRN = Value
            Else
                'GSt Error Response
                Str = Split(Str(1), """infodtls"":", -1, CompareMethod.Text)
                Value = Str(0)
                Value = Replace(Value, """Error"":[", "") & ""
                Value = Replace(Value, "],", "") & ""
                Value = Replace(Value, "},", ",") & ""
                Value = Replace(Value, "{", "") & ""
                Value = Replace(Value, "}", "") & ""
                GstReponse.ErrorDetails = Value
            End If


            Value = ""
            If GstReponse.AckNo <> "" Then
                Value &= "AckNo : " & GstReponse.AckNo
                Value &= vbLf
            End If
            ' An AckDate in year 2000 or earlier, such as an unset Date of year 1, is not printed.
            If Year(GstReponse.AckDate) > 2000 Then
                Value &= "AckDate : " & Format(GstReponse.AckDate, "dd/MM/yyyy HH:mm:ss")
                Value &= vbLf
            End If
            If GstReponse.IRN <> "" Then
                Value &= "IRN : " & GstReponse.IRN
                Value &= vbLf
            End If
            Value &= "Error : " & GstReponse.ErrorDetails
            GetGstCafeError = Value

        Catch ex As Exception
            GetGstCafeError = "GetJsonGstCafeError - " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Reads a success reply by splitting at each key in the order shown in the sample above. The
    ''' text between two consecutive keys, without quotes or commas, becomes the earlier field. If
    ''' any key is missing or out of order, the next Str(1) throws, and the catch returns the
    ''' message. On success it returns only the IRN line.
    ''' </summary>
    Public Function GetGstCafeResponse(ByVal GstReponse As Cls_GstCafeResponse, ByVal Data As String) As String
        '{"status_cd":"1","status_desc":"Success","response_data":{"AckNo":"<ack no>","AckDt":"2021-07-15 11:38:00","Irn":"<irn>","SignedInvoice":"<signed invoice>","SignedQrCode":"<signed qr code>","Status":"ACT","EwbNo":null,"EwbDt":null,"EwbValidTill":null,"Remarks":null,"InfoDtls":null,"JwtIssuer":"gstcafe","exp":1894410903},"msg":"event procceed"}
        Try
            Dim Value As String = ""
            Dim Str() As String = Split(Data, """response_data"":{")
            Value = Str(0)
            Value = Replace(Value, """status_cd"":", "") & ""
            Value = Split(Value, ",")(0)
            Value = Replace(Value, "{", "") & ""
            Value = Replace(Value, "}", "") & ""
            Value = Replace(Value, """", "") & ""
            GstReponse.StatusCd = Value

            Str = Split(Str(1), """AckNo"":")
            ' E.g. "AckNo":"123","AckDt": leaves "123", which becomes 123.
            Str = Split(Str(1), """AckDt"":")
            Value = Str(0)
            Value = Replace(Value, """", "") & ""
            Value = Replace(Value, ",", "") & ""
            GstReponse.AckNo = Value

            Str = Split(Str(1), """Irn"":")
            Value = Str(0)
            Value = Replace(Value, """", "") & ""
            Value = Replace(Value, ",", "") & ""
            GstReponse.AckDate = Date.Parse(Value)

            Str = Split(Str(1), """SignedInvoice"":")
            Value = Str(0)
            Value = Replace(Value, """", "") & ""
            Value = Replace(Value, ",", "") & ""
            GstReponse.IRN = Value

            Str = Split(Str(1), """SignedQrCode"":")
            Value = Str(0)
            Value = Replace(Value, """", "") & ""
            Value = Replace(Value, ",", "") & ""
            GstReponse.SignedInvoice = Value

            Str = Split(Str(1), """Status"":")
            Value = Str(0)
            Value = Replace(Value, """", "") & ""
            Value = Replace(Value, ",", "") & ""
            GstReponse.SignedQRCode = Value

            Str = Split(Str(1), """EwbNo"":")
            Value = Str(0)
            Value = Replace(Value, """", "") & ""
            Value = Replace(Value, ",", "") & ""
            ' A JSON null comes through as the text "null", not Nothing, e.g. for EwbNo.
            GstReponse.Status = Value

            Str = Split(Str(1), """EwbDt"":")
            Value = Str(0)
            Value = Replace(Value, """", "") & ""
            Value = Replace(Value, ",", "") & ""
            GstReponse.EwbNo = Value

            Str = Split(Str(1), """EwbValidTill"":")
            Value = Str(0)
            Value = Replace(Value, """", "") & ""
            Value = Replace(Value, ",", "") & ""
            GstReponse.EwbDt = Value

            Str = Split(Str(1), """Remarks"":")
            Value = Str(0)
            Value = Replace(Value, """", "") & ""
            Value = Replace(Value, ",", "") & ""
            GstReponse.EwbValidTill = Value

            ' Uses text comparison, so both InfoDtls and infodtls match. Remarks also has its
            ' braces removed.
            Str = Split(Str(1), """infodtls"":", -1, CompareMethod.Text)
            Value = Str(0)
            Value = Replace(Value, """", "") & ""
            Value = Replace(Value, ",", "") & ""
            Value = Replace(Value, "{", "") & ""
            Value = Replace(Value, "}", "") & ""
            GstReponse.Remarks = Value

            Str = Split(Str(1), """JwtIssuer"":")
            ' Takes the issuer up to the next comma and strips any closing brace, in case it is
            ' the last field.
            Value = Split(Str(1), ",")(0)
            Value = Replace(Value, """", "") & ""
            Value = Replace(Value, "}", "") & ""
            GstReponse.JwtIssuer = Value

            Value = "IRN : " & GstReponse.IRN
            GetGstCafeResponse = Value

        Catch ex As Exception
            GetGstCafeResponse = "GetGstCafeResponse - " & ex.Message
        End Try
    End Function


End Module
