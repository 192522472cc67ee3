' Each icon property returns a new bitmap from Blank_Icon on every read, so two reads of one
' property give two separate Bitmap objects and nothing is cached or shared.
Namespace My.Resources
    ''' <summary>
    ''' The toolbar icons of the report and document viewers. The image files are not part of the
    ''' sources; each is a blank 16x16 placeholder bitmap made here.
    ''' </summary>
    Friend Module Resources
        ''' <summary>
        ''' The Using block disposes only the Graphics object before the return, so the bitmap stays
        ''' usable and the caller owns it.
        ''' </summary>
        Private Function Blank_Icon() As Bitmap
            Dim Bmp As New Bitmap(16, 16)
            Using Gr As Graphics = Graphics.FromImage(Bmp)
                ' Clear fills all 256 pixels with magenta.
                Gr.Clear(Color.Magenta)
            End Using
            Return Bmp
        End Function

        ''' <summary>
        ''' All eight properties call Blank_Icon the same way, so the icons look alike and each read
        ''' makes a new bitmap.
        ''' </summary>
        Friend ReadOnly Property print_icon As Bitmap
            Get
                Return Blank_Icon()
            End Get
        End Property
        Friend ReadOnly Property export_icon As Bitmap
            Get
                Return Blank_Icon()
            End Get
        End Property
        Friend ReadOnly Property Actions_zoom_out_icon As Bitmap
            Get
                Return Blank_Icon()
            End Get
        End Property
        Friend ReadOnly Property Actions_zoom_in_icon As Bitmap
            Get
                Return Blank_Icon()
            End Get
        End Property
        Friend ReadOnly Property Actions_go_first_icon As Bitmap
            Get
                Return Blank_Icon()
            End Get
        End Property
        Friend ReadOnly Property Actions_go_previous_view_icon As Bitmap
            Get
                Return Blank_Icon()
            End Get
        End Property
        Friend ReadOnly Property Actions_go_next_view_icon As Bitmap
            Get
                Return Blank_Icon()
            End Get
        End Property
        Friend ReadOnly Property Actions_go_last_icon As Bitmap
            Get
                Return Blank_Icon()
            End Get
        End Property
    End Module
End Namespace
