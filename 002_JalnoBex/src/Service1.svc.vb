' Exposes the IService1 operations as a thin layer that turns each request into a call on one
' handler function and wraps the handler's text reply. Most operations read the whole request body
' as text and pass it unchanged to a get_ or register function. A reply that contains
' RunTimeErrorMsg is treated as a failure and thrown as an exception, and the shared Catch pattern
' records -1 and the message in a Cls_JsonPostResult. formJson then combines that object with the
' reply text, and the result goes back to the caller as a UTF-8 MemoryStream. The constructor sets
' shared flags and loads application, data set and configuration values before any operation runs
' on the instance.
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class Service1
    Implements IService1

    ''' <summary>
    ''' is_WebService_Call and Is_TouchPOS are set to True before Get_App_Details, so both flags
    ''' already hold True when it and the later loaders run. Con_DataSet is copied from Con only
    ''' after Get_App_Details returns. Get_Config_data and Get_General_Cfg_Value then run in that
    ''' order.
    ''' </summary>
    Sub New()
        Dim rMsg As String = ""
        is_WebService_Call = True
        Is_TouchPOS = True
        rMsg = Get_App_Details()
        Con_DataSet = Con.Con_DataSet
        Get_Config_data()
        Get_General_Cfg_Value()
        ' The message from Get_App_Details is written to the trace only after the data set and configuration
        ' steps have run, so a non-empty message never stops them from loading.
        If rMsg <> "" Then System.Diagnostics.Trace.TraceWarning(rMsg)
    End Sub

    ''' <summary>
    ''' For value 5 this returns "You entered: 5", with no envelope.
    ''' </summary>
    Public Function GetData(ByVal value As Integer) As String Implements IService1.GetData

        Return String.Format("You entered: {0}", value)

    End Function

    ''' <summary>
    ''' Changes the object it is given and returns that same instance. With BoolValue True and
    ''' StringValue "abc" the result holds "abcSuffix". With BoolValue False the object comes back
    ''' untouched.
    ''' </summary>
    Public Function GetDataUsingDataContract(ByVal composite As CompositeType) As CompositeType Implements IService1.GetDataUsingDataContract

        If composite.BoolValue = True Then
            ' VB treats a Nothing string as empty in concatenation, so a Nothing StringValue
            ' becomes just "Suffix".
            composite.StringValue &= "Suffix"
        End If
        Return composite

    End Function

    ''' <summary>
    ''' r_PostResult goes to formJson exactly as constructed, with no status field set, together
    ''' with the fixed text "Status ok".
    ''' </summary>
    Public Function Sample() As Stream Implements IService1.Sample
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        results = formJson(r_PostResult, "Status ok")
        ' UTF8.GetBytes writes no byte-order mark. A MemoryStream built over that array starts at
        ' position 0, so the caller reads the whole reply from its first byte.
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function


    ''' <summary>
    ''' Name "T1" with age 30 gives "Status ok - ", a line feed, then "Name : T1, Age :30". name is
    ''' inserted as given.
    ''' </summary>
    Public Function GetSample(ByVal name As String, ByVal age As Integer) As Stream Implements IService1.GetSample

        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        ' vbLf is a single line-feed character. The & operator turns age into plain digits with no
        ' padding.
        results = formJson(r_PostResult, "Status ok - " & vbLf & "Name : " & name & ", Age :" & age)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function


#Region "register"

    ''' <summary>
    ''' Takes the already-parsed Cls_JsonRegister and turns it back into JSON text. register_ctr
    ''' therefore receives a string, just as it does from the raw body in Mobile_Register.
    ''' </summary>
    Public Function Mobile_Registernew(rData As Cls_JsonRegister) As Stream Implements IService1.Mobile_Registernew
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try

            ' SerializeObject turns a Nothing rData into the text "null" rather than throwing, so
            ' register_ctr is still called.
            results = register_ctr(JsonConvert.SerializeObject(rData))
            ' register_ctr reports failure through its return text. A reply that contains
            ' RunTimeErrorMsg is rethrown so the Catch below records it in the status fields.
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If
        Catch ex As Exception
            ' results keeps whatever it last held. A reply rethrown above still reaches formJson
            ' as text, while an exception raised inside register_ctr leaves results empty.
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))

    End Function

    ''' <summary>
    ''' This is the raw-body form of registration. The request body is read as text and passed
    ''' straight to register_ctr, with no parsing in this method.
    ''' </summary>
    Public Function Mobile_Register(rData As Stream) As Stream Implements IService1.Mobile_Register
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            ' StreamReader detects the body's encoding from a byte-order mark and otherwise reads
            ' it as UTF-8. Because the reader is created inside the Try, a body that can't be read
            ' is caught like any handler failure.
            Dim rReader As New StreamReader(rData)
            Dim rValue As String = rReader.ReadToEnd()
            ' Closing the reader also closes rData, so the body can be read only once per call.
            rReader.Close()
            rReader.Dispose()

            results = register_ctr(rValue)
            ' The test is a substring match on the whole reply. Any reply that contains
            ' RunTimeErrorMsg anywhere, not only at its start, is treated as a failure.
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            ' -1 is the only status_errno value set in this file. A successful call leaves the
            ' status fields as Cls_JsonPostResult's constructor made them.
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        ' When a reply is rethrown, the same error text reaches formJson twice, once as
        ' status_errmsg and once as results.
        results = formJson(r_PostResult, results)

        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

#End Region

    ''' <summary>
    ''' Passes the body text to get_table. Every step after the read matches Mobile_Register, so a
    ''' change to the error handling has to be repeated in each of these methods.
    ''' </summary>
    Public Function Mobile_TableList(rData As Stream) As Stream Implements IService1.Mobile_TableList
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            Dim rReader As New StreamReader(rData)
            Dim rValue As String = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()
            results = get_table(rValue)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' The body text goes to get_category. A failure while the reader is built or the body is read
    ''' ends in the same Catch, and the reply then carries -1 with an empty results string.
    ''' </summary>
    Public Function Mobile_KotCategoryList(rData As Stream) As Stream Implements IService1.Mobile_KotCategoryList
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            Dim rReader As New StreamReader(rData)
            Dim rValue As String = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()
            results = get_category(rValue)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' The body goes to get_product as received. No JSON is parsed or checked here, so get_product
    ''' alone decides what a malformed body produces.
    ''' </summary>
    Public Function Mobile_KotProductList(rData As Stream) As Stream Implements IService1.Mobile_KotProductList
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            Dim rReader As New StreamReader(rData)
            Dim rValue As String = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()
            results = get_product(rValue)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' Uses the same read, check and wrap steps as the other body-taking operations, with
    ''' get_kotitemlist as the handler.
    ''' </summary>
    Public Function Mobile_KotItemList(rData As Stream) As Stream Implements IService1.Mobile_KotItemList
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            Dim rReader As New StreamReader(rData)
            Dim rValue As String = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()
            results = get_kotitemlist(rValue)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' get_showticketdetails receives the full body string. An empty body arrives as an empty
    ''' string, not Nothing, because ReadToEnd returns "" at the end of the stream.
    ''' </summary>
    Public Function Mobile_ShowTicketDetails(rData As Stream) As Stream Implements IService1.Mobile_ShowTicketDetails
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            Dim rReader As New StreamReader(rData)
            Dim rValue As String = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()

            results = get_showticketdetails(rValue)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' Hands the body to get_steward and returns its reply inside the formJson envelope. Only the
    ''' RunTimeErrorMsg check separates success from failure.
    ''' </summary>
    Public Function Mobile_ShowSteward(rData As Stream) As Stream Implements IService1.Mobile_ShowSteward
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            Dim rReader As New StreamReader(rData)
            Dim rValue As String = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()

            results = get_steward(rValue)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' get_KotUpdate's reply is inspected only for RunTimeErrorMsg. Any other failure text from the
    ''' handler is passed through with the status fields left as constructed.
    ''' </summary>
    Public Function Mobile_KotUpdate(rData As Stream) As Stream Implements IService1.Mobile_KotUpdate
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            Dim rReader As New StreamReader(rData)
            Dim rValue As String = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()
            results = get_KotUpdate(rValue)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' Passes the body to get_KotBillPrint. Whatever work that handler does finishes before the
    ''' reply is built, so the caller gets a response only after the handler returns.
    ''' </summary>
    Public Function Mobile_KotBillPrint(rData As Stream) As Stream Implements IService1.Mobile_KotBillPrint
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            Dim rReader As New StreamReader(rData)
            Dim rValue As String = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()
            results = get_KotBillPrint(rValue)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' The body text goes unchanged to get_itemremarks. A reply containing RunTimeErrorMsg becomes
    ''' -1 with the same text in status_errmsg.
    ''' </summary>
    Public Function Mobile_ItemRemarks(rData As Stream) As Stream Implements IService1.Mobile_ItemRemarks
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            Dim rReader As New StreamReader(rData)
            Dim rValue As String = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()
            results = get_itemremarks(rValue)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' The body is held in rReq, which is declared outside the Try, and passed to get_user.
    ''' get_user's reply, or the error text on failure, is what the caller sees inside the envelope.
    ''' </summary>
    Public Function UserLogin(rData As Stream) As Stream Implements IService1.UserLogin

        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult
        Dim rReq As String = ""

        Try
            Dim rReader As New StreamReader(rData)
            rReq = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()
            results = get_user(rReq)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function


#Region "Webservice"

    ''' <summary>
    ''' Takes ParentMenu as an Integer argument instead of a body and passes it straight to
    ''' get_menu. No range check is made here, so 0 or a negative value goes through as given.
    ''' </summary>
    Public Function MenuList(ParentMenu As Integer) As Stream Implements IService1.MenuList
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            results = get_menu(ParentMenu)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function


    ''' <summary>
    ''' Takes no input. With no body to read, only an exception from get_item or a reply containing
    ''' RunTimeErrorMsg leads to -1.
    ''' </summary>
    Public Function ItemList() As Stream Implements IService1.ItemList
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            results = get_item()
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' DistList and the five operations after it (MajorList, MinorList, InterList, MfrList and
    ''' BrandList) take no input. They differ only in the get_ function they call.
    ''' </summary>
    Public Function DistList() As Stream Implements IService1.DistList
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            results = get_dist()
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' get_major's reply goes through the same RunTimeErrorMsg check and formJson wrapping as
    ''' DistList.
    ''' </summary>
    Public Function MajorList() As Stream Implements IService1.MajorList
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            results = get_major()
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' get_minor is called with no arguments, so every caller receives a reply built without any
    ''' request input.
    ''' </summary>
    Public Function MinorList() As Stream Implements IService1.MinorList
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            results = get_minor()
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' The failure path matches the other list operations: the Catch sets -1, and the handler's
    ''' text stays in results for formJson.
    ''' </summary>
    Public Function InterList() As Stream Implements IService1.InterList
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            results = get_inter()
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' get_mfr's reply is encoded as UTF-8 without a byte-order mark, like every other reply in
    ''' this class.
    ''' </summary>
    Public Function MfrList() As Stream Implements IService1.MfrList
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            results = get_mfr()
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' BrandList is the last of the argument-free list operations. A change to its wrapping has to
    ''' be repeated in the five list operations before it.
    ''' </summary>
    Public Function BrandList() As Stream Implements IService1.BrandList
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try
            results = get_brand()
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function


#Region "Stock Update Job"

    ''' <summary>
    ''' Each stock update job operation except StkUpdtJobScanList reads a body into rReq and hands
    ''' it to its own handler. This one calls get_StockUpdateJob.
    ''' </summary>
    Public Function StkUpdtJobList(rData As Stream) As Stream Implements IService1.StkUpdtJobList
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult
        Dim rReq As String = ""

        Try
            Dim rReader As New StreamReader(rData)
            rReq = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()

            results = get_StockUpdateJob(rReq)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' The body goes unchanged to get_StockUpdateJob_Item. Its reply is treated exactly like
    ''' StkUpdtJobList's.
    ''' </summary>
    Public Function StkUpdtJobItemList(rData As Stream) As Stream Implements IService1.StkUpdtJobItemList
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult
        Dim rReq As String = ""

        Try
            Dim rReader As New StreamReader(rData)
            rReq = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()

            results = get_StockUpdateJob_Item(rReq)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' Takes no body. get_StockUpdateJob_ScanList is called with no arguments, so the reply never
    ''' depends on request content.
    ''' </summary>
    Public Function StkUpdtJobScanList() As Stream Implements IService1.StkUpdtJobScanList
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult

        Try

            results = get_StockUpdateJob_ScanList()
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' The scan arrives in the body and is handed to get_StkUpdtJobScanBarcode unchanged, including
    ''' any whitespace or line ending the client sends, because ReadToEnd keeps them.
    ''' </summary>
    Public Function StkUpdtJobScanBarcode(rData As Stream) As Stream Implements IService1.StkUpdtJobScanBarcode
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult
        Dim rReq As String = ""

        Try
            Dim rReader As New StreamReader(rData)
            rReq = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()

            results = get_StkUpdtJobScanBarcode(rReq)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' The body goes to get_StockUpdateJob_ItemBatch, and its reply is wrapped like the other stock
    ''' job replies.
    ''' </summary>
    Public Function StkUpdtJobItemBatch(rData As Stream) As Stream Implements IService1.StkUpdtJobItemBatch
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult
        Dim rReq As String = ""

        Try
            Dim rReader As New StreamReader(rData)
            rReq = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()

            results = get_StockUpdateJob_ItemBatch(rReq)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function



#End Region

#Region "Web Sales Order"

    ''' <summary>
    ''' The Web Sales Order region also holds this method and StkJob_StkJobClose. They pass the body
    ''' to get_StkUpdateData and get_StkJobClose respectively.
    ''' </summary>
    Public Function StkJob_StkUpdateData(rData As Stream) As Stream Implements IService1.StkJob_StkUpdateData
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult
        Dim rReq As String = ""

        Try
            Dim rReader As New StreamReader(rData)
            rReq = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()

            results = get_StkUpdateData(rReq)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' If get_StkJobClose does its work and then returns text containing RunTimeErrorMsg, the
    ''' caller still sees -1. Nothing here undoes work the handler has already done.
    ''' </summary>
    Public Function StkJob_StkJobClose(rData As Stream) As Stream Implements IService1.StkJob_StkJobClose
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult
        Dim rReq As String = ""

        Try
            Dim rReader As New StreamReader(rData)
            rReq = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()

            results = get_StkJobClose(rReq)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' The body text goes to get_SalOrdUpdateData. On a reply containing RunTimeErrorMsg, that
    ''' reply becomes status_errmsg and is also passed to formJson as results.
    ''' </summary>
    Public Function WebSo_SalOrdUpdateData(rData As Stream) As Stream Implements IService1.WebSo_SalOrdUpdateData
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult
        Dim rReq As String = ""

        Try
            Dim rReader As New StreamReader(rData)
            rReq = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()

            results = get_SalOrdUpdateData(rReq)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' The body text goes to get_WebReportData unchanged. Its reply uses the shared JSON envelope
    ''' like every other reply.
    ''' </summary>
    Public Function WebRep_Report(rData As Stream) As Stream Implements IService1.WebRep_Report
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult
        Dim rReq As String = ""

        Try
            Dim rReader As New StreamReader(rData)
            rReq = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()

            results = get_WebReportData(rReq)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function

    ''' <summary>
    ''' Calls get_ScanBarcode, a separate handler from the get_StkUpdtJobScanBarcode used by
    ''' StkUpdtJobScanBarcode. A change to one barcode path does not reach the other.
    ''' </summary>
    Public Function SydaRel_ScanBarcode(rData As Stream) As Stream Implements IService1.SydaRel_ScanBarcode
        Dim results As String = ""
        Dim r_PostResult As New Cls_JsonPostResult
        Dim rReq As String = ""

        Try
            Dim rReader As New StreamReader(rData)
            rReq = rReader.ReadToEnd()
            rReader.Close()
            rReader.Dispose()

            results = get_ScanBarcode(rReq)
            If results.Contains(RunTimeErrorMsg) Then
                Throw New Exception(results)
            End If

        Catch ex As Exception
            r_PostResult.status_errno = -1
            r_PostResult.status_errmsg = ex.Message
        End Try

        results = formJson(r_PostResult, results)
        Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(results))
    End Function
#End Region

#End Region

End Class
