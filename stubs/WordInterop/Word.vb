' Stand-in for Microsoft.Office.Interop.Word (the Word host program), as the bill e-mail job uses it:
' a document of paragraphs holding pictures, exported as a PDF with one page per picture.
Imports System.IO

Namespace Microsoft.Office.Interop.Word

    Public Enum WdParagraphAlignment
        wdAlignParagraphLeft = 0
        wdAlignParagraphCenter = 1
        wdAlignParagraphRight = 2
    End Enum

    Public Enum WdExportFormat
        wdExportFormatPDF = 17
    End Enum

    Public Enum WdExportOptimizeFor
        wdExportOptimizeForPrint = 0
        wdExportOptimizeForOnScreen = 1
    End Enum

    Public Enum WdExportCreateBookmarks
        wdExportCreateNoBookmarks = 0
    End Enum

    ''' <summary>
    ''' A new, empty document.
    ''' </summary>
    Public Class Document
        Private ReadOnly Prop_Paragraphs As New Paragraphs

        Public ReadOnly Property Paragraphs() As Paragraphs
            Get
                Return Prop_Paragraphs
            End Get
        End Property

        ''' <summary>
        ''' Writes the pictures of the paragraphs, in order, to a PDF file, one page each.
        ''' </summary>
        Public Sub ExportAsFixedFormat(ByVal OutputFileName As String, ByVal ExportFormat As WdExportFormat,
                                       Optional ByVal OpenAfterExport As Boolean = False,
                                       Optional ByVal OptimizeFor As WdExportOptimizeFor = WdExportOptimizeFor.wdExportOptimizeForPrint,
                                       Optional ByVal CreateBookmarks As WdExportCreateBookmarks = WdExportCreateBookmarks.wdExportCreateNoBookmarks)
            Dim Pictures As New List(Of Image)
            For Each Para As Paragraph In Prop_Paragraphs.List
                Pictures.AddRange(Para.Range.InlineShapes.Pictures)
            Next
            Write_Pdf_File(OutputFileName, Pictures)
        End Sub

        ''' <summary>
        ''' Closes the document; nothing is kept.
        ''' </summary>
        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            For Each Para As Paragraph In Prop_Paragraphs.List
                For Each Picture As Image In Para.Range.InlineShapes.Pictures
                    Picture.Dispose()
                Next
            Next
            Prop_Paragraphs.List.Clear()
        End Sub
    End Class

    Public Class Paragraphs
        Friend ReadOnly List As New List(Of Paragraph)

        Public Function Add() As Paragraph
            Dim Para As New Paragraph
            List.Add(Para)
            Return Para
        End Function
    End Class

    Public Class Paragraph
        Private ReadOnly Prop_Range As New Range
        Public Property Alignment() As WdParagraphAlignment

        Public ReadOnly Property Range() As Range
            Get
                Return Prop_Range
            End Get
        End Property
    End Class

    Public Class Range
        Private ReadOnly Prop_InlineShapes As New InlineShapes

        Public ReadOnly Property InlineShapes() As InlineShapes
            Get
                Return Prop_InlineShapes
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The pictures in a range, in document order.
    ''' </summary>
    Public Class InlineShapes
        Friend ReadOnly Pictures As New List(Of Image)

        ''' <summary>
        ''' Puts the picture of a file at the start of the range (a backslash separates folders on any system).
        ''' </summary>
        Public Sub AddPicture(ByVal FileName As String)
            If Not File.Exists(FileName) Then FileName = FileName.Replace("\"c, Path.DirectorySeparatorChar)
            ' Read into memory so that the file is not kept open.
            Pictures.Insert(0, Image.FromStream(New MemoryStream(File.ReadAllBytes(FileName))))
        End Sub
    End Class

End Namespace
