' Pairs a display name with an ID, both held as text; ToString returns only the name, so any code
' that shows the object as text shows its name.
Imports System.Data.SqlClient
Public Class ItemData

    Private sName As String = ""
    ''' <summary>
    ''' Typed String, so the 0 is stored as the text "0".
    ''' </summary>
    Private iID As String = 0


    Public Sub New()

    End Sub

    Public Sub New(ByVal Name As String, ByVal ID As String)

        sName = Name
        iID = ID

    End Sub


    Public Property ItemData_Name() As String
        Get
            Return sName
        End Get
        Set(ByVal value As String)
            sName = value
        End Set
    End Property

    Public Property ItemData_Id() As String
        Get
            Return iID
        End Get
        Set(ByVal value As String)
            iID = value
        End Set
    End Property


    Public Overrides Function ToString() As String

        Return sName

    End Function


End Class
