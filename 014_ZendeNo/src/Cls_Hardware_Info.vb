''' <summary>
''' Serial number of the system disk, as the operating system reports it. Where none can be read
''' the result is "", and the licence takes the installed date-time as its id instead.
''' </summary>
Public Class Cls_Hardware_Info

    Public Function GetDiskSerial() As String
        Try
            If IO.Directory.Exists("/sys/block") Then
                For Each Disk_Dir As String In IO.Directory.GetDirectories("/sys/block")
                    Dim Serial_File As String = IO.Path.Combine(Disk_Dir, "device/serial")
                    If IO.File.Exists(Serial_File) Then
                        Dim Serial As String = Trim(IO.File.ReadAllText(Serial_File))
                        If Serial <> "" Then Return Serial
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

End Class
