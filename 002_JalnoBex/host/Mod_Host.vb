Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Web

''' <summary>
''' An example host for the mobile service (a host such as IIS loads it in an installation):
''' Service1 on webHttpBinding at the address of the setting Service_Address (App.config), with
''' every request body handed to the operations raw, as their Stream parameters take it.
''' </summary>
Module Mod_Host

    ''' <summary>Every request body is raw: the operations read the JSON text themselves.</summary>
    Private Class Raw_Content_Type_Mapper
        Inherits WebContentTypeMapper
        Public Overrides Function GetMessageFormatForContentType(ByVal contentType As String) As WebContentFormat
            Return WebContentFormat.Raw
        End Function
    End Class

    Sub Main()
        Dim Address As New Uri(System.Configuration.ConfigurationManager.AppSettings("Service_Address"))
        Dim Binding As New WebHttpBinding With {.ContentTypeMapper = New Raw_Content_Type_Mapper, .MaxReceivedMessageSize = Integer.MaxValue}
        Dim Host As New WebServiceHost(GetType(JalnoBex.Service1), Address)
        Host.AddServiceEndpoint(GetType(JalnoBex.IService1), Binding, "")
        Host.Open()
        Console.WriteLine("Service1 answers on " & Address.ToString)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

End Module
