' Images and icons are looked up by name through one resource manager, which is created on first
' use and then kept for the module's life. Each typed property passes its name and the Culture
' value to GetObject and converts the Object it gets back to the declared type.
' Blank_ResourceManager ignores the culture and builds a new object on every call. Names beginning
' with "Relax" get an Icon, and all other names get a 16x16 Bitmap, so every read returns a
' separate instance.
Imports System.Globalization
Imports System.Resources

Namespace My.Resources

    ''' <summary>
    ''' The program's images and icons, looked up by name (menu and toolbar images, the colour-theme
    ''' swatches color_0..17, the function-key faces Func_01..12). No image files ship with the
    ''' code, so every name gives a blank placeholder of the right type.
    ''' </summary>
    Friend Module Resources
        ''' <summary>
        ''' Stays Nothing until the first read of ResourceManager; after that, the same manager
        ''' serves every lookup.
        ''' </summary>
        Private resourceMan As ResourceManager
        ''' <summary>
        ''' Starts as Nothing. It is handed unchanged to every GetObject call, so setting it has no
        ''' effect on what Blank_ResourceManager returns.
        ''' </summary>
        Private resourceCulture As CultureInfo

        Friend ReadOnly Property ResourceManager() As ResourceManager
            Get
                ' Created lazily on the first read, so later reads and every image property share
                ' this one instance.
                If resourceMan Is Nothing Then resourceMan = New Blank_ResourceManager
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As CultureInfo)
                resourceCulture = value
            End Set
        End Property

#Region "Images the code names"
        Friend ReadOnly Property favourite() As Bitmap
            Get
                ' GetObject returns Object, and the return converts it to Bitmap. "favourite" does
                ' not begin with "Relax", so the object is a Bitmap.
                Return ResourceManager.GetObject("favourite", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property favourite_add() As Bitmap
            Get
                Return ResourceManager.GetObject("favourite_add", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property favourite_remove() As Bitmap
            Get
                Return ResourceManager.GetObject("favourite_remove", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Relax1() As Icon
            Get
                ' "Relax1" matches the "Relax" prefix test, so the manager returns an Icon, which
                ' fits this property's Icon type.
                Return ResourceManager.GetObject("Relax1", resourceCulture)
            End Get
        End Property
        ''' <summary>
        ''' Func_01 through Func_12 each get their own new 16x16 bitmap. All twelve look the same,
        ''' and reading a property twice gives two different objects.
        ''' </summary>
        Friend ReadOnly Property Func_01() As Bitmap
            Get
                Return ResourceManager.GetObject("Func_01", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Func_02() As Bitmap
            Get
                Return ResourceManager.GetObject("Func_02", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Func_03() As Bitmap
            Get
                Return ResourceManager.GetObject("Func_03", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Func_04() As Bitmap
            Get
                Return ResourceManager.GetObject("Func_04", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Func_05() As Bitmap
            Get
                Return ResourceManager.GetObject("Func_05", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Func_06() As Bitmap
            Get
                Return ResourceManager.GetObject("Func_06", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Func_07() As Bitmap
            Get
                Return ResourceManager.GetObject("Func_07", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Func_08() As Bitmap
            Get
                Return ResourceManager.GetObject("Func_08", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Func_09() As Bitmap
            Get
                Return ResourceManager.GetObject("Func_09", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Func_10() As Bitmap
            Get
                Return ResourceManager.GetObject("Func_10", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Func_11() As Bitmap
            Get
                Return ResourceManager.GetObject("Func_11", resourceCulture)
            End Get
        End Property
        Friend ReadOnly Property Func_12() As Bitmap
            Get
                Return ResourceManager.GetObject("Func_12", resourceCulture)
            End Get
        End Property
#End Region
    End Module

    ''' <summary>
    ''' Stand-in for the missing image resources: a blank 16x16 bitmap for any name, and an empty
    ''' icon for the window icons (Relax*).
    ''' </summary>
    Friend Class Blank_ResourceManager
        Inherits ResourceManager

        Public Overrides Function GetObject(ByVal name As String) As Object
            ' Routes to the two-argument overload with no culture, so both overloads give the same
            ' result for a given name.
            Return GetObject(name, Nothing)
        End Function

        Public Overrides Function GetObject(ByVal name As String, ByVal culture As CultureInfo) As Object
            ' The comparison is ordinal and ignores case, so "relax2" and "RELAX" also get icons.
            ' A Nothing name throws here because StartsWith is called on it.
            If name.StartsWith("Relax", StringComparison.OrdinalIgnoreCase) Then
                ' The icon comes from the handle of a blank 16x16 bitmap, so it has the same size
                ' as the bitmaps.
                Return Icon.FromHandle(New Bitmap(16, 16).GetHicon)
            End If
            ' Any other name, including one no property asks for, gets a new bitmap. A lookup
            ' therefore never returns Nothing.
            Return New Bitmap(16, 16)
        End Function
    End Class
End Namespace
