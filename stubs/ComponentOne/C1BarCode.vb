' Stand-in for ComponentOne's C1.Win.C1BarCode (C1BarCode, C1QRCode, CodeTypeEnum): the bars of the
' Text are drawn by ZXing.Net, the QR code by QRCoder, into the Image that the print jobs draw.
Imports ZXing
Imports ZXing.OneD

Namespace C1.Win.C1BarCode

    ''' <summary>
    ''' The symbologies the print jobs ask for (2 is the extended Code 39 of Ansi39x).
    ''' </summary>
    Public Enum CodeTypeEnum
        None = 0
        Ansi39 = 1
        Ansi39x = 2
        Code39 = 3
        Code128 = 4
        Code128A = 5
        Code128B = 6
        Code128C = 7
    End Enum

    ''' <summary>
    ''' A barcode control: Image holds the bars of Text in CodeType. With SizeMode AutoSize the control
    ''' takes the size of the image.
    ''' </summary>
    Public Class C1BarCode
        Inherits Control

#Region "Properties"
        Private Prop_CodeType As CodeTypeEnum = CodeTypeEnum.Code39
        Private Prop_SizeMode As PictureBoxSizeMode = PictureBoxSizeMode.Normal
        Private Prop_Image As Image

        Public Property CodeType() As CodeTypeEnum
            Get
                Return Prop_CodeType
            End Get
            Set(ByVal value As CodeTypeEnum)
                Prop_CodeType = value
                Prop_Image = Nothing
                Invalidate()
            End Set
        End Property

        Public Property SizeMode() As PictureBoxSizeMode
            Get
                Return Prop_SizeMode
            End Get
            Set(ByVal value As PictureBoxSizeMode)
                Prop_SizeMode = value
                Invalidate()
            End Set
        End Property

        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                MyBase.Text = value
                Prop_Image = Nothing
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' The bars of Text, black on white, 60 px high (Nothing for empty text or None).
        ''' </summary>
        Public ReadOnly Property Image() As Image
            Get
                If Prop_Image Is Nothing Then Prop_Image = Make_Image()
                Return Prop_Image
            End Get
        End Property
#End Region

#Region "Drawing"
        Private Function Make_Image() As Image
            If String.IsNullOrEmpty(Text) OrElse CodeType = CodeTypeEnum.None Then Return Nothing
            Dim Writer As New BarcodeWriter()
            Dim Options As New Code128EncodingOptions()
            Options.Height = 60
            Options.Margin = 2
            Options.PureBarcode = True
            Select Case CodeType
                Case CodeTypeEnum.Code128, CodeTypeEnum.Code128A, CodeTypeEnum.Code128B, CodeTypeEnum.Code128C
                    Writer.Format = BarcodeFormat.CODE_128
                    If CodeType <> CodeTypeEnum.Code128 Then
                        Options.ForceCodeset = [Enum].Parse(GetType(Code128EncodingOptions.Codesets), Strings.Right(CodeType.ToString(), 1))
                    End If
                Case Else
                    ' Code 39; Ansi39x (and characters outside basic Code 39) use its full-ASCII form.
                    Writer.Format = BarcodeFormat.CODE_39
            End Select
            Writer.Options = Options
            Dim Bars As Bitmap = Writer.Write(Text)
            If SizeMode = PictureBoxSizeMode.AutoSize Then Size = Bars.Size
            Return Bars
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim Bars As Image = Image
            If Bars Is Nothing Then Exit Sub
            If SizeMode = PictureBoxSizeMode.StretchImage Then
                e.Graphics.DrawImage(Bars, ClientRectangle)
            Else
                e.Graphics.DrawImage(Bars, 0, 0, Bars.Width, Bars.Height)
            End If
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' A QR code control: Image holds the QR code of Text (error correction level Q).
    ''' </summary>
    Public Class C1QRCode
        Inherits Control

        Private Prop_Image As Image

        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                MyBase.Text = value
                Prop_Image = Nothing
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property Image() As Image
            Get
                If Prop_Image Is Nothing AndAlso Not String.IsNullOrEmpty(Text) Then
                    Using Generator As New QRCoder.QRCodeGenerator()
                        Using Code As New QRCoder.QRCode(Generator.CreateQrCode(Text, QRCoder.QRCodeGenerator.ECCLevel.Q))
                            Prop_Image = Code.GetGraphic(4)
                        End Using
                    End Using
                End If
                Return Prop_Image
            End Get
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Image IsNot Nothing Then e.Graphics.DrawImage(Image, ClientRectangle)
        End Sub
    End Class

End Namespace
