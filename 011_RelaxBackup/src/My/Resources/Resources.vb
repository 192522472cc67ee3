Namespace My.Resources

    ''' <summary>
    ''' Blank placeholders of the program's tray icons and pictures: their resource file is not in
    ''' the repository. Each read gives a new blank image of the type the form expects.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

#Region "Icons"
        Friend ReadOnly Property wood_drive() As Icon
            Get
                Return Icon.FromHandle(New Bitmap(16, 16).GetHicon())
            End Get
        End Property

        Friend ReadOnly Property wood_drive_pencil() As Icon
            Get
                Return Icon.FromHandle(New Bitmap(16, 16).GetHicon())
            End Get
        End Property
#End Region

#Region "Images"
        Friend ReadOnly Property generic_slick_drives_remake_icon() As Image
            Get
                Return New Bitmap(64, 64)
            End Get
        End Property

        Friend ReadOnly Property removable_slick_drives_remake_icon() As Image
            Get
                Return New Bitmap(64, 64)
            End Get
        End Property
#End Region

    End Module
End Namespace
