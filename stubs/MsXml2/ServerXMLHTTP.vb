Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices

''' <summary>
''' Stand-in for the Windows COM object msxml2.ServerXMLHTTP (not to be had off Windows):
''' CreateObject("msxml2.ServerXMLHTTP") finds this class by its ProgId. It sends a real HTTP
''' request with WebRequest; only the members the programs call.
''' </summary>
<ProgId("msxml2.ServerXMLHTTP")>
Public Class ServerXMLHTTP

#Region "Declaration"
    Private Prop_Request As WebRequest
    Private Prop_ResponseText As String = ""
#End Region

    ''' <summary>
    ''' The reply body of the last send; an error reply's body too.
    ''' </summary>
    Public ReadOnly Property responseText() As String
        Get
            Return Prop_ResponseText
        End Get
    End Property

    ''' <summary>
    ''' Prepares the request; every send here is synchronous.
    ''' </summary>
    Public Sub open(ByVal Method As String, ByVal Url As String, Optional ByVal Async As Boolean = False)
        Prop_Request = WebRequest.Create(Url)
        Prop_Request.Method = Method
        Prop_ResponseText = ""
    End Sub

    Public Sub send(Optional ByVal Body As String = "")
        If Body <> "" Then
            Dim Data() As Byte = System.Text.Encoding.UTF8.GetBytes(Body)
            Using Request_Stream As Stream = Prop_Request.GetRequestStream()
                Request_Stream.Write(Data, 0, Data.Length)
            End Using
        End If
        Dim Response As WebResponse
        Try
            Response = Prop_Request.GetResponse()
        Catch ex As WebException When ex.Response IsNot Nothing
            Response = ex.Response
        End Try
        Using Reader As New StreamReader(Response.GetResponseStream())
            Prop_ResponseText = Reader.ReadToEnd()
        End Using
        Response.Close()
    End Sub

End Class
