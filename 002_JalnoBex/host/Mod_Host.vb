Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Web

''' <summary>
''' An example host for the mobile service (a host such as IIS loads it in an installation):
''' Service1 on webHttpBinding at the address of the setting Service_Address (App.config), with
''' every request body handed to the operations raw, as their Stream parameters take it, and read
''' as JSON into the operations whose contract takes a typed body.
''' </summary>
Module Mod_Host

    ''' <summary>Every request body is raw: the operations read the JSON text themselves.</summary>
    Private Class Raw_Content_Type_Mapper
        Inherits WebContentTypeMapper
        Public Overrides Function GetMessageFormatForContentType(ByVal contentType As String) As WebContentFormat
            Return WebContentFormat.Raw
        End Function
    End Class

    ''' <summary>The operations taking a typed body (not a Stream) get it read from the raw JSON body.</summary>
    Private Class Typed_Body_Behavior
        Inherits WebHttpBehavior
        Protected Overrides Function GetRequestDispatchFormatter(ByVal operationDescription As OperationDescription, ByVal endpoint As ServiceEndpoint) As IDispatchMessageFormatter
            Dim Parts As MessagePartDescriptionCollection = operationDescription.Messages(0).Body.Parts
            If Parts.Count = 1 AndAlso Parts(0).Type IsNot GetType(IO.Stream) AndAlso operationDescription.Behaviors.Find(Of WebInvokeAttribute)() IsNot Nothing Then
                Return New Json_Body_Formatter(Parts(0))
            End If
            Return MyBase.GetRequestDispatchFormatter(operationDescription, endpoint)
        End Function
    End Class

    ''' <summary>Reads the raw body of a request as the JSON of its one typed parameter.</summary>
    Private Class Json_Body_Formatter
        Implements IDispatchMessageFormatter
        Private Prop_Part As MessagePartDescription
        Public Sub New(ByVal Part As MessagePartDescription)
            Prop_Part = Part
        End Sub
        Public Sub DeserializeRequest(ByVal message As Message, ByVal parameters() As Object) Implements IDispatchMessageFormatter.DeserializeRequest
            ' Mono's raw message carries the body as its Stream; .NET's gives it as a Binary element.
            Dim Body As IO.Stream
            Dim Raw_Stream As Reflection.PropertyInfo = message.GetType.GetProperty("Stream")
            If Raw_Stream IsNot Nothing Then
                Body = Raw_Stream.GetValue(message)
            Else
                Dim Reader As Xml.XmlDictionaryReader = message.GetReaderAtBodyContents()
                Reader.ReadStartElement("Binary")
                Body = New IO.MemoryStream(Reader.ReadContentAsBase64())
            End If
            parameters(Prop_Part.Index) = New DataContractJsonSerializer(Prop_Part.Type).ReadObject(Body)
        End Sub
        Public Function SerializeReply(ByVal messageVersion As MessageVersion, ByVal parameters() As Object, ByVal result As Object) As Message Implements IDispatchMessageFormatter.SerializeReply
            Throw New NotSupportedException
        End Function
    End Class

    ''' <summary>Service1 opened at Address.</summary>
    Friend Function Open_Host(ByVal Address As Uri) As WebServiceHost
        Dim Binding As New WebHttpBinding With {.ContentTypeMapper = New Raw_Content_Type_Mapper, .MaxReceivedMessageSize = Integer.MaxValue}
        Dim Host As New WebServiceHost(GetType(JalnoBex.Service1), Address)
        Host.AddServiceEndpoint(GetType(JalnoBex.IService1), Binding, "").Behaviors.Add(New Typed_Body_Behavior)
        Host.Open()
        Return Host
    End Function

    Sub Main()
        Dim Address As New Uri(System.Configuration.ConfigurationManager.AppSettings("Service_Address"))
        Open_Host(Address)
        Console.WriteLine("Service1 answers on " & Address.ToString)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

End Module
