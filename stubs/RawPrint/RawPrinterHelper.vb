' Stand-in for RawPrint.RawPrinterHelper, which hands raw bytes to the Windows spooler: here each job
' is written as a file to a spool folder, so a printout can be read back. The folder is the environment
' variable RAWPRINT_SPOOL, or <temp>/RawPrint when it is not set.
Imports System.IO

Namespace RawPrint

    Public Class RawPrinterHelper

        ''' <summary>
        ''' The spool folder (RAWPRINT_SPOOL, else RawPrint in the temp folder); it is made when missing.
        ''' </summary>
        Private Shared ReadOnly Property Spool_Folder() As String
            Get
                Dim Folder As String = Environment.GetEnvironmentVariable("RAWPRINT_SPOOL")
                If String.IsNullOrEmpty(Folder) Then Folder = Path.Combine(Path.GetTempPath(), "RawPrint")
                Directory.CreateDirectory(Folder)
                Return Folder
            End Get
        End Property

        ''' <summary>
        ''' Sends the bytes of a file to a printer as one raw job: they are copied unchanged to
        ''' "printer_yyyyMMdd_HHmmss_fff_n.prn" in the spool folder. False when the file can't be read.
        ''' </summary>
        Public Function SendFileToPrinter(ByVal szPrinterName As String, ByVal szFileName As String) As Boolean
            Dim Source As String = szFileName.Replace("\"c, Path.DirectorySeparatorChar)
            If Not File.Exists(Source) Then Source = szFileName
            If Not File.Exists(Source) Then Return False
            Dim Printer As String = If(String.IsNullOrEmpty(szPrinterName), "Default", szPrinterName)
            For Each Bad As Char In Path.GetInvalidFileNameChars().Concat({"\"c, "/"c, ":"c})
                Printer = Printer.Replace(Bad, "_"c)
            Next
            Dim Stamp As String = Printer & "_" & Date.Now.ToString("yyyyMMdd_HHmmss_fff")
            Dim Target As String = Path.Combine(Spool_Folder, Stamp & ".prn")
            Dim N As Integer = 1
            While File.Exists(Target)
                N += 1
                Target = Path.Combine(Spool_Folder, Stamp & "_" & N & ".prn")
            End While
            File.WriteAllBytes(Target, File.ReadAllBytes(Source))
            Return True
        End Function

    End Class

End Namespace
