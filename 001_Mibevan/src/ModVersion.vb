' Reports the program's version and applies a service pack stored on the database server.
' Exe_Version joins the four module fields into a dotted string. Version_Convert turns a dotted
' version into a zero-padded number whose digits follow the version parts in order.
' AutoRelaxUpdate downloads a zip from the RelaxUpdates database, extracts it with 7z, and hands
' control to the extracted updater.
Imports System.IO

Module ModVersion

    Dim Version_Major As Integer = 9
    Dim Version_Minor As Integer = 0
    Dim Version_Build As Integer = 5
    Dim Version_Revision As Integer = 6

    Public Function Exe_Version() As String

        Return Version_Major & "." & Version_Minor & "." & Version_Build & "." & Version_Revision

    End Function

    Public Function Version_Convert(ByVal Version_No As String) As Long

        Dim Z_Version As String = ""

        ' An empty argument falls back to this program's own version.
        If Version_No = String.Empty Then Version_No = Exe_Version()

        For i As Integer = 0 To Version_No.Split(".").ToArray.Count - 1
            Z_Version = Z_Version & Right(StrDup(4, "0") & Version_No.Split(".").ToArray(i), 4)
        Next

        Return Z_Version

    End Function

    Public Sub AutoRelaxUpdate()

        Dim dv_updts As New DataView
        Dim ms_file As MemoryStream
        ms_file = New MemoryStream
        Dim start_info As New ProcessStartInfo
        Dim process_system As New Process
        Dim file_system As FileStream = Nothing


        Try
            ' Waits four seconds before any work starts.
            Threading.Thread.Sleep(4000)

            If Not Directory.Exists(MyappPath & "\Relax_Updates") Then Directory.CreateDirectory(MyappPath & "\Relax_Updates")
            ' File.Create truncates any earlier zip, so every run writes into an empty file.
            file_system = File.Create(MyappPath & "\Relax_Updates\RelaxUpdates.zip")

            Show_Message_Status("Downloading Relax supported files", "Red", "Segoe UI", 8, FontStyle.Regular)

            ' The service pack is read only when a database named RelaxUpdates exists on the
            ' server; otherwise the zip stays empty.
            Sql = "select name from master..sysdatabases where name='RelaxUpdates'"
            Con.Remove_DataTable("Relax_Updates", False)
            Con.Fill_DataSet(Sql, "Relax_Updates", False)
            dv_updts = New DataView(Con_DataSet.Tables("Relax_Updates"), "", "", DataViewRowState.CurrentRows)

            If dv_updts.Count > 0 Then
                Sql = "select Updt_ServicePack from RelaxUpdates..Rlx_Updates"
                ms_file = Con.GetByte(Sql)
                ms_file.WriteTo(file_system)
            End If

            ' Both streams are disposed here, before 7z opens the zip.
            ms_file.Dispose()
            file_system.Dispose()

            Show_Message_Status("Checking Relax supported files", "Red", "Segoe UI", 8, FontStyle.Regular)

            start_info = New ProcessStartInfo
            start_info.FileName = Chr(34) & MyappPath & "\zip\7z" & Chr(34)
            ' The -y switch answers 7z prompts with yes, and x extracts with folder paths into
            ' Extract; WaitForExit blocks until extraction ends.
            start_info.Arguments = "  -y x " & Chr(34) & MyappPath & "\Relax_Updates\RelaxUpdates.zip" & Chr(34) & " -o" & Chr(34) & MyappPath & "\Relax_Updates\Extract" & ""
            start_info.WindowStyle = ProcessWindowStyle.Minimized
            process_system = New Process
            process_system.StartInfo = start_info
            process_system.Start()
            process_system.WaitForExit()

            Show_Message_Status("Start Updating Relax supported files", "Red", "Segoe UI", 8, FontStyle.Regular)

            ' The updater starts only when the database existed and extraction produced
            ' RelaxUpdates.exe. It receives the application folder as its argument, and End then
            ' stops this program without waiting for the updater.
            If dv_updts.Count > 0 AndAlso File.Exists(MyappPath & "\Relax_Updates\Extract\RelaxUpdates.exe") Then
                start_info = New ProcessStartInfo
                start_info.FileName = Chr(34) & MyappPath & "\Relax_Updates\Extract\RelaxUpdates.exe" & Chr(34)
                start_info.Arguments = Chr(34) & MyappPath & Chr(34)
                start_info.WindowStyle = ProcessWindowStyle.Minimized
                process_system = New Process
                process_system.StartInfo = start_info
                process_system.Start()
                End
            End If

        Catch ex As Exception
            ' On any failure the zip file is disposed if it was opened, and the message is shown
            ' instead of being rethrown.
            If file_system IsNot Nothing Then file_system.Dispose()
            ShowMsg("", "AutoRelaxUpdate", ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try

    End Sub


End Module
