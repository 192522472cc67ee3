' Pairs a display name with an ID string; ToString returns only the name, so a list control that
' shows items by their ToString displays the name while the ID travels with the item.
Option Explicit On
Public Class ItemData

    Private sName As String = ""
    Private iID As String = 0
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Both values are stored as given, with no checks, so an item can carry an empty name or ID.
    ''' </summary>
    Public Sub New(Name As String, ID As String)
        sName = Name
        iID = ID
    End Sub
    Public Property ItemData_Name() As String
        Get
            Return sName
        End Get
        Set(ByVal Value As String)
            sName = Value
        End Set
    End Property

    Public Property ItemData_Id() As String
        Get
            Return iID
        End Get
        Set(ByVal Value As String)
            iID = Value
        End Set
    End Property
    Public Overrides Function ToString() As String
        Return sName
    End Function
End Class
