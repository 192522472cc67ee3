''' <summary>
''' Pairs a display name with an identifier, both stored as strings. ToString returns only the name,
''' so controls that list items through ToString show the name while ItemData_Id still holds the
''' identifier. The parameterless constructor gives an empty name and the identifier "0".
''' </summary>
Public Class ItemData
    Private sName As String
    Private iID As String
    Sub New()
        sName = ""
        iID = 0
    End Sub
    Sub New(ByVal Name As String, ByVal ID As String)
        sName = Name
        iID = ID
    End Sub
    Public Property ItemData_Name() As String
        Get
            Return sName
        End Get
        Set(ByVal Name As String)
            sName = Name
        End Set
    End Property
    Public Property ItemData_Id() As String
        Get
            Return iID
        End Get
        Set(ByVal ID As String)
            iID = ID
        End Set
    End Property
    Public Overrides Function ToString() As String
        Return sName
    End Function
End Class
