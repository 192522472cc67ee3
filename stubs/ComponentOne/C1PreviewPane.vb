' Stand-in for ComponentOne's C1.Win.C1Preview.C1PreviewPane: shows the pages of the PrintDocument it is
' given (each page rendered to an image through its own PrintController), zooms and pages through
' them, prints the document to its printer and saves the pages as a PDF file.
Imports System.Drawing.Printing
Imports System.IO

Namespace C1.Win.C1Preview

    ''' <summary>
    ''' How the page is fitted: ZoomFactor as set, 100%, the page width, the printed width, the whole page.
    ''' </summary>
    Public Enum ZoomModeEnum
        Custom = 0
        ActualSize = 1
        PageWidth = 2
        TextWidth = 3
        WholePage = 4
    End Enum

    ''' <summary>
    ''' A scrolling pane that shows one page of Document at a time (StartPageIdx) at ZoomFactor.
    ''' </summary>
    Public Class C1PreviewPane
        Inherits Panel

#Region "Declarations"
        Private Const Zoom_Step As Double = 1.25
        Private ReadOnly Pic_Page As New PictureBox
        Private Prop_Document As PrintDocument
        Private Prop_Pages As New List(Of Image)
        Private Prop_ZoomFactor As Double = 1.0
        Private Prop_ZoomMode As ZoomModeEnum = ZoomModeEnum.WholePage
        Private Prop_StartPageIdx As Integer
#End Region

        Public Sub New()
            AutoScroll = True
            BackColor = SystemColors.AppWorkspace
            Dock = DockStyle.Fill
            Pic_Page.SizeMode = PictureBoxSizeMode.StretchImage
            Pic_Page.BackColor = Color.White
            Pic_Page.Parent = Me
        End Sub

#Region "Properties"
        ''' <summary>
        ''' The document shown. Setting it renders all its pages and shows the first.
        ''' </summary>
        Public Property Document() As Object
            Get
                Return Prop_Document
            End Get
            Set(ByVal value As Object)
                Prop_Document = TryCast(value, PrintDocument)
                Render_Pages()
            End Set
        End Property

        ''' <summary>
        ''' The rendered pages, one image each.
        ''' </summary>
        Public ReadOnly Property Pages() As List(Of Image)
            Get
                Return Prop_Pages
            End Get
        End Property

        ''' <summary>
        ''' The index of the page shown, kept within the pages.
        ''' </summary>
        Public Property StartPageIdx() As Integer
            Get
                Return Prop_StartPageIdx
            End Get
            Set(ByVal value As Integer)
                Prop_StartPageIdx = Math.Max(0, Math.Min(value, Prop_Pages.Count - 1))
                Show_Page()
            End Set
        End Property

        ''' <summary>
        ''' 1 shows a page at its printed size (100 dpi); a mode other than Custom gives its own factor.
        ''' </summary>
        Public Property ZoomFactor() As Double
            Get
                Return Get_Zoom()
            End Get
            Set(ByVal value As Double)
                If value <= 0 Then Exit Property
                Prop_ZoomFactor = value
                Prop_ZoomMode = ZoomModeEnum.Custom
                Show_Page()
            End Set
        End Property

        Public Property ZoomMode() As ZoomModeEnum
            Get
                Return Prop_ZoomMode
            End Get
            Set(ByVal value As ZoomModeEnum)
                Prop_ZoomMode = value
                Show_Page()
            End Set
        End Property
#End Region

#Region "Actions"
        Public Sub DoZoomIn()
            ZoomFactor = Get_Zoom() * Zoom_Step
        End Sub

        Public Sub DoZoomOut()
            ZoomFactor = Get_Zoom() / Zoom_Step
        End Sub

        Public Sub DoGoNextPage()
            StartPageIdx = Prop_StartPageIdx + 1
        End Sub

        Public Sub DoGoPreviousPage()
            StartPageIdx = Prop_StartPageIdx - 1
        End Sub

        ''' <summary>
        ''' Prints the document to its printer (PrinterSettings) without a progress dialog.
        ''' </summary>
        Public Sub Print()
            If Prop_Document Is Nothing Then Exit Sub
            Dim Old_Controller As PrintController = Prop_Document.PrintController
            Try
                Prop_Document.PrintController = New StandardPrintController
                Prop_Document.Print()
            Finally
                Prop_Document.PrintController = Old_Controller
            End Try
        End Sub

        ''' <summary>
        ''' Writes the pages to a PDF file, one JPEG image a page (".pdf" is added to a name without extension).
        ''' </summary>
        Public Sub FileSave(ByVal FileName As String)
            If Path.GetExtension(FileName) = String.Empty Then FileName &= ".pdf"
            Write_Pdf_File(FileName, Prop_Pages)
        End Sub
#End Region

#Region "Rendering"
        ''' <summary>
        ''' Prints the document into page images through a Page_Renderer.
        ''' </summary>
        Private Sub Render_Pages()
            For Each Page As Image In Prop_Pages
                Page.Dispose()
            Next
            Prop_Pages.Clear()
            Prop_StartPageIdx = 0
            If Prop_Document IsNot Nothing Then
                Dim Old_Controller As PrintController = Prop_Document.PrintController
                Dim Renderer As New Page_Renderer
                Try
                    Prop_Document.PrintController = Renderer
                    Prop_Document.Print()
                Finally
                    Prop_Document.PrintController = Old_Controller
                End Try
                Prop_Pages.AddRange(Renderer.Pages)
            End If
            Show_Page()
        End Sub

        ''' <summary>
        ''' A print controller that draws each page on a white 100 dpi bitmap (1 px = 1/100 inch, the
        ''' printer's unit). The page size still comes from the document's printer settings.
        ''' </summary>
        Private Class Page_Renderer
            Inherits PrintController

            Public ReadOnly Pages As New List(Of Image)
            Private Page_Graphics As Graphics

            Public Overrides ReadOnly Property IsPreview() As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Overrides Function OnStartPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs) As Graphics
                Dim Page As New Bitmap(Math.Max(1, e.PageBounds.Width), Math.Max(1, e.PageBounds.Height))
                Page.SetResolution(100, 100)
                Pages.Add(Page)
                Page_Graphics = Graphics.FromImage(Page)
                Page_Graphics.Clear(Color.White)
                Return Page_Graphics
            End Function

            Public Overrides Sub OnEndPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs)
                Page_Graphics.Dispose()
                Page_Graphics = Nothing
            End Sub
        End Class

        ''' <summary>
        ''' The zoom factor the mode gives for the page shown (pages are 1/100 inch, shown at 100 dpi).
        ''' </summary>
        Private Function Get_Zoom() As Double
            If Prop_Pages.Count = 0 Then Return Prop_ZoomFactor
            Dim Page As Size = Page_Size(Prop_Pages(Prop_StartPageIdx))
            Dim Room As Size = ClientSize - New Size(20, 20)
            If Room.Width <= 0 OrElse Room.Height <= 0 Then Return Prop_ZoomFactor
            Select Case Prop_ZoomMode
                Case ZoomModeEnum.ActualSize
                    Return 1.0
                Case ZoomModeEnum.PageWidth
                    Return Room.Width / Page.Width
                Case ZoomModeEnum.TextWidth
                    ' The width inside the document's margins fills the pane.
                    Dim M As Margins = If(Prop_Document IsNot Nothing, Prop_Document.DefaultPageSettings.Margins, New Margins(0, 0, 0, 0))
                    Return Room.Width / Math.Max(1, Page.Width - M.Left - M.Right)
                Case ZoomModeEnum.WholePage
                    Return Math.Min(Room.Width / Page.Width, Room.Height / Page.Height)
                Case Else
                    Return Prop_ZoomFactor
            End Select
        End Function

        Private Sub Show_Page()
            If Prop_Pages.Count = 0 Then
                Pic_Page.Image = Nothing
                Pic_Page.Visible = False
                Exit Sub
            End If
            Dim Zoom As Double = Get_Zoom()
            Dim Page As Size = Page_Size(Prop_Pages(Prop_StartPageIdx))
            AutoScrollPosition = Point.Empty
            Pic_Page.Image = Prop_Pages(Prop_StartPageIdx)
            Pic_Page.Size = New Size(Math.Max(1, CInt(Page.Width * Zoom)), Math.Max(1, CInt(Page.Height * Zoom)))
            Pic_Page.Location = New Point(Math.Max(10, (ClientSize.Width - Pic_Page.Width) \ 2), 10)
            Pic_Page.Visible = True
        End Sub

        Protected Overrides Sub OnResize(ByVal eventargs As EventArgs)
            MyBase.OnResize(eventargs)
            If Prop_ZoomMode <> ZoomModeEnum.Custom Then Show_Page()
        End Sub
#End Region

    End Class

End Namespace
