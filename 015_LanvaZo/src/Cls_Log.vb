' Appends text lines to a log file, opening the file for each line and closing it straight after,
' but only while Monitor_Log is true. When the file exists but cannot be opened, it retries once a
' second with no limit.
Imports System.IO
Imports System.Threading
Public Class Cls_Log
    ''' <summary>
    ''' A relative name, so it resolves against the process's current directory.
    ''' </summary>
    Private strFile As String = "Oms_errorlog.txt"
    Private sw As StreamWriter
    Private Monitor_Connection_Log As Boolean = False
    Public Property Monitor_Log() As Boolean
        Get
            Return Monitor_Connection_Log
        End Get
        Set(ByVal value As Boolean)
            Monitor_Connection_Log = value
        End Set
    End Property
    Public Property Log_File() As String
        Get
            Return strFile
        End Get
        Set(ByVal value As String)
            strFile = value
        End Set
    End Property
    Public Sub SW_Write(ByVal Data As String)
        If Monitor_Connection_Log = True Then
            SW_Start()
            sw.WriteLine(Data)
            Sw_Close()
        End If
    End Sub
    Private Sub Sw_Close()
        If Not sw Is Nothing Then
            sw.Close()
            sw.Dispose()
            sw = Nothing
        End If
    End Sub
    Private Sub SW_Start()
        ' An open writer is reused. SW_Write closes it after every line, so one is left open only
        ' when a previous WriteLine threw.
        Dim Write_Status As Boolean = Not sw Is Nothing
        If Write_Status = True Then
            Exit Sub
        End If

        If Not System.IO.File.Exists(strFile) Then
            sw = File.CreateText(strFile)
            Exit Sub
        Else
            Do While True
                Try
                    sw = File.AppendText(strFile)
                Catch ex As Exception
                    Thread.Sleep(1000)
                    Continue Do
                End Try
                Exit Do
            Loop
        End If
    End Sub

End Class
