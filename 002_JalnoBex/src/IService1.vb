' The attributes set the HTTP method and URI template of each operation. WebGet operations bind
' query-string values by name into typed parameters. For example, "MenuList?ParentMenu=3" gives
' ParentMenu = 3. WebInvoke operations take the request body instead. GetData,
' GetDataUsingDataContract and Mobile_Registernew depart from the Stream-in, Stream-out pattern.
' They return a String, take and return a CompositeType, and take a Cls_JsonRegister.
' CompositeType exchanges only the members marked DataMember.
Imports System.IO
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports System.Runtime.Serialization

''' <summary>
''' The contract Service1 implements, as the WCF REST raw-body model its operations are written for:
''' a POST operation takes the request JSON as the raw body (Stream) and every operation answers the
''' JSON envelope text as a raw Stream. The ones without a body, or with their value in the URI, are
''' GETs. The address of each is its operation name under the service's base address.
''' </summary>
<ServiceContract()>
Public Interface IService1

    ''' <summary>
    ''' The query value is converted to Integer before the call. For example, "GetData?value=5"
    ''' passes 5, and a non-numeric value fails that conversion.
    ''' </summary>
    <OperationContract(), WebGet(UriTemplate:="GetData?value={value}")>
    Function GetData(ByVal value As Integer) As String

    ''' <summary>
    ''' Bare means the JSON body is the CompositeType object itself, for example
    ''' {"BoolValue":true,"StringValue":"x"}, with no wrapper named after the parameter. The reply
    ''' is likewise the bare object.
    ''' </summary>
    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="GetDataUsingDataContract", RequestFormat:=WebMessageFormat.Json, ResponseFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function GetDataUsingDataContract(ByVal composite As CompositeType) As CompositeType

    <OperationContract(), WebGet(UriTemplate:="Sample")>
    Function Sample() As Stream

    ''' <summary>
    ''' Both values come from the query string. The age text must convert to Integer, while name is
    ''' passed through as text.
    ''' </summary>
    <OperationContract(), WebGet(UriTemplate:="GetSample?name={name}&age={age}")>
    Function GetSample(ByVal name As String, ByVal age As Integer) As Stream

    ''' <summary>
    ''' Unlike the other POSTs, this one declares a typed parameter, so the body must be read into a
    ''' Cls_JsonRegister before the method runs.
    ''' </summary>
    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="Mobile_Registernew", RequestFormat:=WebMessageFormat.Json, BodyStyle:=WebMessageBodyStyle.Bare)>
    Function Mobile_Registernew(ByVal rData As Cls_JsonRegister) As Stream

    ''' <summary>
    ''' The Stream parameter gets the request body unparsed. The operation reads the JSON text from
    ''' it itself.
    ''' </summary>
    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="Mobile_Register")>
    Function Mobile_Register(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="Mobile_TableList")>
    Function Mobile_TableList(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="Mobile_KotCategoryList")>
    Function Mobile_KotCategoryList(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="Mobile_KotProductList")>
    Function Mobile_KotProductList(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="Mobile_KotItemList")>
    Function Mobile_KotItemList(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="Mobile_ShowTicketDetails")>
    Function Mobile_ShowTicketDetails(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="Mobile_ShowSteward")>
    Function Mobile_ShowSteward(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="Mobile_KotUpdate")>
    Function Mobile_KotUpdate(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="Mobile_KotBillPrint")>
    Function Mobile_KotBillPrint(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="Mobile_ItemRemarks")>
    Function Mobile_ItemRemarks(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="UserLogin")>
    Function UserLogin(ByVal rData As Stream) As Stream

    <OperationContract(), WebGet(UriTemplate:="MenuList?ParentMenu={ParentMenu}")>
    Function MenuList(ByVal ParentMenu As Integer) As Stream

    <OperationContract(), WebGet(UriTemplate:="ItemList")>
    Function ItemList() As Stream

    <OperationContract(), WebGet(UriTemplate:="DistList")>
    Function DistList() As Stream

    <OperationContract(), WebGet(UriTemplate:="MajorList")>
    Function MajorList() As Stream

    <OperationContract(), WebGet(UriTemplate:="MinorList")>
    Function MinorList() As Stream

    <OperationContract(), WebGet(UriTemplate:="InterList")>
    Function InterList() As Stream

    <OperationContract(), WebGet(UriTemplate:="MfrList")>
    Function MfrList() As Stream

    <OperationContract(), WebGet(UriTemplate:="BrandList")>
    Function BrandList() As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="StkUpdtJobList")>
    Function StkUpdtJobList(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="StkUpdtJobItemList")>
    Function StkUpdtJobItemList(ByVal rData As Stream) As Stream

    ''' <summary>
    ''' This is a GET with no parameters, unlike the POST operations around it, so it cannot receive
    ''' a body.
    ''' </summary>
    <OperationContract(), WebGet(UriTemplate:="StkUpdtJobScanList")>
    Function StkUpdtJobScanList() As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="StkUpdtJobScanBarcode")>
    Function StkUpdtJobScanBarcode(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="StkUpdtJobItemBatch")>
    Function StkUpdtJobItemBatch(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="StkJob_StkUpdateData")>
    Function StkJob_StkUpdateData(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="StkJob_StkJobClose")>
    Function StkJob_StkJobClose(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="WebSo_SalOrdUpdateData")>
    Function WebSo_SalOrdUpdateData(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="WebRep_Report")>
    Function WebRep_Report(ByVal rData As Stream) As Stream

    <OperationContract(), WebInvoke(Method:="POST", UriTemplate:="SydaRel_ScanBarcode")>
    Function SydaRel_ScanBarcode(ByVal rData As Stream) As Stream

End Interface

''' <summary>
''' The data contract GetDataUsingDataContract takes and gives back.
''' </summary>
<DataContract()>
Public Class CompositeType

    ''' <summary>
    ''' DataContract deserialisation does not run field initialisers. These defaults of True and
    ''' "Hello " apply only to objects created with New. A deserialised object whose JSON lacks a
    ''' member keeps False or Nothing for it.
    ''' </summary>
    Private Prop_BoolValue As Boolean = True
    Private Prop_StringValue As String = "Hello "

    ''' <summary>
    ''' The member is serialised under the property name "BoolValue", and the private field itself
    ''' is not exchanged.
    ''' </summary>
    <DataMember()>
    Public Property BoolValue() As Boolean
        Get
            Return Prop_BoolValue
        End Get
        Set(ByVal value As Boolean)
            Prop_BoolValue = value
        End Set
    End Property

    <DataMember()>
    Public Property StringValue() As String
        Get
            Return Prop_StringValue
        End Get
        Set(ByVal value As String)
            Prop_StringValue = value
        End Set
    End Property

End Class
