''' <summary>
''' Holds one JSON entry as a key, a text value and a list of ItemData items. The parameterless
''' constructor starts with two empty strings and a new empty list. The three-argument constructor
''' stores the given list itself, so the caller and this object share the same list.
''' </summary>
Public Class Cls_JsonObject

    Private JsonObjKey, JsonObjValue As String
    Private JsonArray As New List(Of ItemData)
    Public Sub New()
        JsonObjKey = ""
        JsonObjValue = ""
        JsonArray = New List(Of ItemData)
    End Sub
    Public Sub New(ByVal Key As String, ByVal Value As String, ByVal JsonArrayValue As List(Of ItemData))
        JsonObjKey = Key
        JsonObjValue = Value
        JsonArray = JsonArrayValue
    End Sub
    Public Property JSon_Value() As String
        Get
            Return JsonObjValue
        End Get
        Set(ByVal value As String)
            JsonObjValue = value
        End Set
    End Property
    Public Property JSon_Key() As String
        Get
            Return JsonObjKey
        End Get
        Set(ByVal value As String)
            JsonObjKey = value
        End Set
    End Property
    Public Property JSon_Array() As List(Of ItemData)
        Get
            Return JsonArray
        End Get
        Set(ByVal value As List(Of ItemData))
            JsonArray = value
        End Set
    End Property


End Class
