' Part of the stand-ins in stubs/ (compiled into ComponentOne and WordInterop): writes a plain PDF
' with one page per image, each image a JPEG filling its page.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text

Friend Module Pdf_Writer

    ''' <summary>
    ''' The size of an image in 1/100 inch (100 dpi when it has no resolution).
    ''' </summary>
    Friend Function Page_Size(ByVal Page As Image) As Size
        Dim Dpi_X As Single = If(Page.HorizontalResolution > 0, Page.HorizontalResolution, 100)
        Dim Dpi_Y As Single = If(Page.VerticalResolution > 0, Page.VerticalResolution, 100)
        Return New Size(Math.Max(1, CInt(Page.Width * 100 / Dpi_X)), Math.Max(1, CInt(Page.Height * 100 / Dpi_Y)))
    End Function

    ''' <summary>
    ''' Writes the PDF of the pages to a file; a backslash separates folders on any system, and a
    ''' missing folder is made.
    ''' </summary>
    Friend Sub Write_Pdf_File(ByVal File_Name As String, ByVal Pages As IList(Of Image))
        File_Name = File_Name.Replace("\"c, Path.DirectorySeparatorChar)
        Dim Folder As String = Path.GetDirectoryName(File_Name)
        If Folder <> String.Empty Then Directory.CreateDirectory(Folder)
        Using Out As New FileStream(File_Name, FileMode.Create)
            Write_Pdf(Out, Pages)
        End Using
    End Sub

    Friend Sub Write_Pdf(ByVal Out As Stream, ByVal Pages As IList(Of Image))
        Dim Offsets As New List(Of Long)
        Dim Write As Action(Of String) = Sub(S As String)
                                             Dim B As Byte() = Encoding.ASCII.GetBytes(S)
                                             Out.Write(B, 0, B.Length)
                                         End Sub
        Dim Begin_Object As Action = Sub()
                                         Offsets.Add(Out.Position)
                                         Write(Offsets.Count & " 0 obj" & vbLf)
                                     End Sub
        Write("%PDF-1.4" & vbLf)
        Begin_Object() : Write("<< /Type /Catalog /Pages 2 0 R >>" & vbLf & "endobj" & vbLf)
        Dim Kids As New StringBuilder
        For I As Integer = 0 To Pages.Count - 1
            Kids.Append((3 + I * 3) & " 0 R ")
        Next
        Begin_Object() : Write("<< /Type /Pages /Kids [" & Kids.ToString() & "] /Count " & Pages.Count & " >>" & vbLf & "endobj" & vbLf)
        For I As Integer = 0 To Pages.Count - 1
            Dim Page As Image = Pages(I)
            Dim Size As Size = Page_Size(Page)
            ' 1/100 inch to points (1/72 inch).
            Dim W As String = (Size.Width * 0.72).ToString("0.##", Globalization.CultureInfo.InvariantCulture)
            Dim H As String = (Size.Height * 0.72).ToString("0.##", Globalization.CultureInfo.InvariantCulture)
            Dim Jpeg As Byte()
            Using Ms As New MemoryStream, Flat As New Bitmap(Page.Width, Page.Height)
                Using G As Graphics = Graphics.FromImage(Flat)
                    G.Clear(Color.White)
                    G.DrawImage(Page, 0, 0, Page.Width, Page.Height)
                End Using
                Flat.Save(Ms, ImageFormat.Jpeg)
                Jpeg = Ms.ToArray()
            End Using
            Dim Content As String = "q " & W & " 0 0 " & H & " 0 0 cm /Im0 Do Q"
            Begin_Object()
            Write("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & W & " " & H & "] /Resources << /XObject << /Im0 " & (5 + I * 3) & " 0 R >> >> /Contents " & (4 + I * 3) & " 0 R >>" & vbLf & "endobj" & vbLf)
            Begin_Object()
            Write("<< /Length " & Content.Length & " >>" & vbLf & "stream" & vbLf & Content & vbLf & "endstream" & vbLf & "endobj" & vbLf)
            Begin_Object()
            Write("<< /Type /XObject /Subtype /Image /Width " & Page.Width & " /Height " & Page.Height & " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " & Jpeg.Length & " >>" & vbLf & "stream" & vbLf)
            Out.Write(Jpeg, 0, Jpeg.Length)
            Write(vbLf & "endstream" & vbLf & "endobj" & vbLf)
        Next
        Dim Xref As Long = Out.Position
        Write("xref" & vbLf & "0 " & (Offsets.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
        For Each Offset As Long In Offsets
            Write(Offset.ToString("0000000000") & " 00000 n " & vbLf)
        Next
        Write("trailer" & vbLf & "<< /Size " & (Offsets.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & Xref & vbLf & "%%EOF" & vbLf)
    End Sub

End Module
