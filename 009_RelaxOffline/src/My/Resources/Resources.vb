Namespace My.Resources

    ''' <summary>
    ''' Blank placeholder of the program's tray icon "Relax_Offline": its resource file is not in
    ''' the repository. The form reads it through ResourceManager.GetObject.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources
        Private Prop_ResourceManager As New Placeholder_ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                Return Prop_ResourceManager
            End Get
        End Property

        Friend ReadOnly Property Relax_Offline() As Icon
            Get
                Return Icon.FromHandle(New Bitmap(16, 16).GetHicon())
            End Get
        End Property
    End Module

    ''' <summary>Gives the placeholders above by name.</summary>
    Friend Class Placeholder_ResourceManager
        Inherits Global.System.Resources.ResourceManager

        Public Overrides Function GetObject(ByVal name As String) As Object
            Return GetObject(name, Nothing)
        End Function

        Public Overrides Function GetObject(ByVal name As String, ByVal culture As Global.System.Globalization.CultureInfo) As Object
            If name = "Relax_Offline" Then Return Relax_Offline
            Return Nothing
        End Function
    End Class
End Namespace
