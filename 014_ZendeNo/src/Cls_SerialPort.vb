' Drives a serial-attached point-of-sale device (a weighing scale, barcode scanner or pole
' display) and passes its data through an XML file in Write_Data_Path. For a scale or scanner,
' DataReceived gathers incoming text until a reading is complete, extracts a result and has
' Write_Data store it with a timestamp. Read_Port then polls that file through Read_Data,
' re-arming itself 5 ms after each pass, and raises Port_Read_Data when a new entry shows up. For
' a pole display, Write_Pole_Data stores the two lines and their options in the file, while
' Open_Port starts Write_Port, whose MyPort_DataSent loop reads them back and sends them to the
' display, rotating any line that scrolls. Settings are saved and loaded as "Caption = value"
' lines by Write_Ini_file and Get_Ini_file. All timed work runs on System.Threading timers held in
' the single ThreadTimer field, which each path replaces with its own timer.
Imports System.IO.Ports
Imports System.Threading
Public Class Cls_SerialPort
    Inherits SerialPort
    ''' <summary>
    ''' Chooses which branch DataReceived, Read_Data, Write_Ini_file, Open_Port and Close_Port
    ''' follow; an unset Prop_Pos_Accessories_Type is 0, which matches none of the branches.
    ''' </summary>
    Public Enum Enum_Pos_Accessories_Type
        Weighing_Scale = 1
        BarCode_Scanner = 2
        Pole_Display = 3
    End Enum

    ''' <summary>
    ''' Keys written to and matched in the settings file; Get_Ini_file compares them uppercased, so
    ''' the case used in the file does not matter.
    ''' </summary>
    Dim Caption_Port_Name As String = "Port_Name"
    Dim Caption_Baud_Rate As String = "Baud_Rate"
    Dim Caption_Prefix As String = "Prefix"
    Dim Caption_Sufix As String = "Sufix"
    Dim Caption_Length As String = "Length"
    Dim Caption_Decimal_Required As String = "Decimal"
    Dim Caption_Read_Line As String = "Read_Line"

    Dim Caption_Default_Message_1 As String = "Def_Msg_1"
    Dim Caption_Default_Message_2 As String = "Def_Msg_2"
    Dim Caption_Exit_Message_1 As String = "Exit_Msg_1"
    Dim Caption_Exit_Message_2 As String = "Exit_Msg_2"
    Dim Caption_Default_Effects_1 As String = "Def_Effects_1"
    Dim Caption_Default_Effects_2 As String = "Def_Effects_2"
    Dim Caption_Exit_Effects_1 As String = "Exit_Effects_1"
    Dim Caption_Exit_Effects_2 As String = "Exit_Effects_2"
    Dim Caption_Brightness As String = "Brightness"
    Dim Caption_Scroll_Speed As String = "Scroll_Speed"
    Dim Caption_Blink_Speed As String = "Blink_Speed"

    ''' <summary>
    ''' Backing fields for the public properties; Prefix and Sufix are stored uppercased by their
    ''' setters.
    ''' </summary>
    Dim Prop_Port_Name As String
    Dim Prop_Baud_Rate As String
    Dim Prop_Refresh_Time As Integer = 1
    Dim Prop_Prefix As String = ""
    Dim Prop_Sufix As String = ""
    ''' <summary>
    ''' When zero or less, DataReceived does not truncate the scale result.
    ''' </summary>
    Dim Prop_Length As Integer

    Dim Prop_LineFeed As Boolean = True
    Dim Prop_Decimal_Required As Boolean = False
    ''' <summary>
    ''' True makes DataReceived take one whole line per event with ReadLine; False takes whatever is
    ''' buffered with ReadExisting.
    ''' </summary>
    Dim Prop_Read_Line As Boolean = True

    Dim Prop_Default_Message_1 As String
    Dim Prop_Default_Message_2 As String
    Dim Prop_Exit_Message_1 As String
    Dim Prop_Exit_Message_2 As String
    Dim Prop_Default_Effects_1 As String
    Dim Prop_Default_Effects_2 As String
    Dim Prop_Exit_Effects_1 As String
    Dim Prop_Exit_Effects_2 As String
    Dim Prop_Brightness As String
    Dim Prop_Scroll_Speed As String
    Dim Prop_Blink_Speed As String
    ''' <summary>
    ''' Holds the accumulated text at the moment a reading is processed, uppercased for a scale and
    ''' unchanged for a scanner.
    ''' </summary>
    Dim Prop_Raw_Data As String
    ''' <summary>
    ''' Last value handed to Write_Data; on the scale path a new reading equal to it is not written
    ''' again.
    ''' </summary>
    Dim Prop_Result As String
    Dim Prop_Read_Data_From_File As String
    Dim Prop_Write_Data_Path As String
    Dim Prop_Write_Data_FileName As String
    Dim Prop_InI_FileName As String
    Dim Prop_Pos_Accessories_Type As Enum_Pos_Accessories_Type

    ''' <summary>
    ''' Accumulates text across DataReceived events until a complete reading is recognised; it is
    ''' cleared only after a reading is processed.
    ''' </summary>
    Dim Data_Received As String
    ''' <summary>
    ''' Tsid and Data last seen by Read_Data in the file, used so Port_Read_Data is raised only for
    ''' new entries.
    ''' </summary>
    Dim Data_Prv_Tsid As String = ""
    Dim Data_Prv As String = ""
    ''' <summary>
    ''' One-row table whose Data, Data_1 and Tsid columns form the file layout shared by Write_Data
    ''' and Read_Data.
    ''' </summary>
    Dim Dt_Port As New DataTable("PortData")
    ''' <summary>
    ''' One-row table holding the two pole lines, the scroll flags as 0 or 1, the blink value and a
    ''' Tsid, written by Write_Pole_Data and read by Read_Pole_Data.
    ''' </summary>
    Dim Dt_PolePort As New DataTable("PortPoleData")
    ''' <summary>
    ''' Pole display inputs: set them and call Write_Pole_Data to store them; Read_Pole_Data
    ''' overwrites them from the file on each display pass.
    ''' </summary>
    Public Pole_Data_Line_1 As String
    Public Pole_Data_Line_2 As String
    Public Pole_Scroll_Line_1 As Boolean
    Public Pole_Scroll_Line_2 As Boolean
    Public Pole_Scroll_Speed As String
    Public Pole_Blink_Speed As String
    Public Pole_Brightness As String
    ''' <summary>
    ''' Set by Write_Port once its loop is started, so a second call does not start another;
    ''' Close_Port clears it.
    ''' </summary>
    Dim Pole_Working As Boolean = False
    ''' <summary>
    ''' Lines last treated as new by MyPort_DataSent; when the current lines differ from these they
    ''' are sent at once.
    ''' </summary>
    Dim PrvPole_Data_Line_1 As String
    Dim PrvPole_Data_Line_2 As String
    ''' <summary>
    ''' Rotation offset for each scrolling line, and the number of passes since the last scroll
    ''' step.
    ''' </summary>
    Dim Pole_Scroll_Count_1 As Integer
    Dim Pole_Scroll_Count_2 As Integer
    Dim Pole_Scroll_TimeCount As Integer
    ''' <summary>
    ''' ThreadTimer holds whichever timer was created last; Read_Port, Write_Port, DataReceived and
    ''' Write_Pole_Data each assign a new one, and later Change calls act on that one.
    ''' </summary>
    Dim ThreadTimerCallBack As System.Threading.TimerCallback
    Dim ThreadTimerRead As System.Threading.TimerCallback
    Dim ThreadTimer As System.Threading.Timer
    ' Set by Close_Port: Read_Data no longer reschedules itself.
    Dim Reading_Stopped As Boolean
    Private Delegate Sub MyDelegate()
    ''' <summary>
    ''' Port_Read carries diagnostic text with an empty result during scale parsing, the final text
    ''' and result after a reading, or the two lines sent to a pole display; Port_Read_Data carries
    ''' a value read back from the file.
    ''' </summary>
    Public Event Port_Opened()
    Public Event Port_Closed()
    Public Event Port_Read(Raw_Data As String, Result As String)
    Public Event Port_Read_Data(Result As String)
    Public Property Port_Name As String
        Get
            Return Prop_Port_Name
        End Get
        Set(value As String)
            Prop_Port_Name = value
        End Set
    End Property
    Public Property Baud_Rate As String
        Get
            Return Prop_Baud_Rate
        End Get
        Set(value As String)
            Prop_Baud_Rate = value
        End Set
    End Property
    Public Property RefreshTime As Integer
        Get
            Return Prop_Refresh_Time
        End Get
        Set(value As Integer)
            Prop_Refresh_Time = value
        End Set
    End Property
    ''' <summary>
    ''' Uppercased because DataReceived uppercases scale data before it searches for the prefix and
    ''' suffix.
    ''' </summary>
    Public Property Prefix As String
        Get
            Return Prop_Prefix
        End Get
        Set(value As String)
            Prop_Prefix = value.ToUpper
        End Set
    End Property
    Public Property Sufix As String
        Get
            Return Prop_Sufix
        End Get
        Set(value As String)
            Prop_Sufix = value.ToUpper
        End Set
    End Property
    Public Property Length As Integer
        Get
            Return Prop_Length
        End Get
        Set(value As Integer)
            Prop_Length = value
        End Set
    End Property
    Public Property LineFeed As Boolean
        Get
            Return Prop_LineFeed
        End Get
        Set(value As Boolean)
            Prop_LineFeed = value
        End Set
    End Property
    Public Property Decimal_Required As Boolean
        Get
            Return Prop_Decimal_Required
        End Get
        Set(value As Boolean)
            Prop_Decimal_Required = value
        End Set
    End Property
    Public Property Read_Line As Boolean
        Get
            Return Prop_Read_Line
        End Get
        Set(value As Boolean)
            Prop_Read_Line = value
        End Set
    End Property
    Public Property Default_Message_1 As String
        Get
            Return Prop_Default_Message_1
        End Get
        Set(value As String)
            Prop_Default_Message_1 = value
        End Set
    End Property

    Public Property Default_Message_2 As String
        Get
            Return Prop_Default_Message_2
        End Get
        Set(value As String)
            Prop_Default_Message_2 = value
        End Set
    End Property

    Public Property Exit_Message_1 As String
        Get
            Return Prop_Exit_Message_1
        End Get
        Set(value As String)
            Prop_Exit_Message_1 = value
        End Set
    End Property

    Public Property Exit_Message_2 As String
        Get
            Return Prop_Exit_Message_2
        End Get
        Set(value As String)
            Prop_Exit_Message_2 = value
        End Set
    End Property

    Public Property Default_Effects_1 As String
        Get
            Return Prop_Default_Effects_1
        End Get
        Set(value As String)
            Prop_Default_Effects_1 = value
        End Set
    End Property

    Public Property Default_Effects_2 As String
        Get
            Return Prop_Default_Effects_2
        End Get
        Set(value As String)
            Prop_Default_Effects_2 = value
        End Set
    End Property

    Public Property Exit_Effects_1 As String
        Get
            Return Prop_Exit_Effects_1
        End Get
        Set(value As String)
            Prop_Exit_Effects_1 = value
        End Set
    End Property

    Public Property Exit_Effects_2 As String
        Get
            Return Prop_Exit_Effects_2
        End Get
        Set(value As String)
            Prop_Exit_Effects_2 = value
        End Set
    End Property

    Public Property Brightness As String
        Get
            Return Prop_Brightness
        End Get
        Set(value As String)
            Prop_Brightness = value
        End Set
    End Property

    Public Property Scroll_Speed As String
        Get
            Return Prop_Scroll_Speed
        End Get
        Set(value As String)
            Prop_Scroll_Speed = value
        End Set
    End Property

    Public Property Blink_Speed As String
        Get
            Return Prop_Blink_Speed
        End Get
        Set(value As String)
            Prop_Blink_Speed = value
        End Set
    End Property
    Public Property Raw_Data As String
        Get
            Return Prop_Raw_Data
        End Get
        Set(value As String)
            Prop_Raw_Data = value
        End Set
    End Property
    Public Property Result As String
        Get
            Return Prop_Result
        End Get
        Set(value As String)
            Prop_Result = value
        End Set
    End Property

    Public Property Read_Data_From_File As String
        Get
            Return Prop_Read_Data_From_File
        End Get
        Set(value As String)
            Prop_Read_Data_From_File = value
        End Set
    End Property
    ''' <summary>
    ''' Setting the path creates the directory if it is missing, so the data and settings files can
    ''' be created in it.
    ''' </summary>
    Public Property Write_Data_Path As String
        Get
            Return Prop_Write_Data_Path
        End Get
        Set(value As String)
            Prop_Write_Data_Path = value
            If Not System.IO.Directory.Exists(Prop_Write_Data_Path) Then
                System.IO.Directory.CreateDirectory(Prop_Write_Data_Path)
            End If
        End Set
    End Property

    Public Property Write_Data_FileName As String
        Get
            Return Prop_Write_Data_FileName
        End Get
        Set(value As String)
            Prop_Write_Data_FileName = value
        End Set
    End Property
    Public Property InI_FileName As String
        Get
            Return Prop_InI_FileName
        End Get
        Set(value As String)
            Prop_InI_FileName = value
        End Set
    End Property

    Public Property Pos_Accessories_Type As Enum_Pos_Accessories_Type
        Get
            Return Prop_Pos_Accessories_Type
        End Get
        Set(value As Enum_Pos_Accessories_Type)
            Prop_Pos_Accessories_Type = value
        End Set
    End Property
    ''' <summary>
    ''' Adds the columns and a single empty row to each table, so Rows(0) exists before the first
    ''' Write_Data or Write_Pole_Data; RTS and DTR are enabled on the port.
    ''' </summary>
    Sub New()
        Dt_Port.Dispose()
        Dt_Port.Columns.Add("Data", GetType(String))
        Dt_Port.Columns.Add("Data_1", GetType(String))
        Dt_Port.Columns.Add("Tsid", GetType(String))
        Dt_Port.Rows.Add("")
        Dt_PolePort.Dispose()
        Dt_PolePort.Columns.Add("Line_1", GetType(String))
        Dt_PolePort.Columns.Add("Line_2", GetType(String))
        Dt_PolePort.Columns.Add("Scroll_Line_1", GetType(Integer))
        Dt_PolePort.Columns.Add("Scroll_Line_2", GetType(Integer))
        Dt_PolePort.Columns.Add("Blink", GetType(Integer))
        Dt_PolePort.Columns.Add("Tsid", GetType(String))
        Dt_PolePort.Rows.Add("")
        Me.RtsEnable = True
        Me.DtrEnable = True
    End Sub
    ''' <summary>
    ''' Copies the stored name and baud rate onto the port, opens it if it is closed and, for a pole
    ''' display, starts the send loop; an empty name is reported and nothing is opened.
    ''' Prop_Baud_Rate is converted from text to a number on assignment, so a non-numeric value ends
    ''' in the catch.
    ''' </summary>
    Public Sub Open_Port()
        Try
            If Prop_Port_Name = "" Then
                ShowErrorMsg("Port", "", New Exception("Port cannot be empty"))
                Exit Sub
            End If
            Me.PortName = Prop_Port_Name
            Me.BaudRate = Prop_Baud_Rate
            If Me.IsOpen = False Then
                Me.Open()
                RaiseEvent Port_Opened()
            End If
            ' Write_Port is called even when the port was already open; its Pole_Working check
            ' keeps a single loop running.
            If Prop_Pos_Accessories_Type = Enum_Pos_Accessories_Type.Pole_Display Then
                Write_Port()
            End If
        Catch ex As Exception
            ShowErrorMsg("Port", "Open_Port", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sets Reading_Stopped so the next Read_Data pass exits without re-arming, stops the current
    ''' timer, closes the port and, for a pole display, clears Pole_Working so Write_Port can start
    ''' again after a reopen.
    ''' </summary>
    Public Sub Close_Port()
        Try
            Reading_Stopped = True
            If ThreadTimer IsNot Nothing Then ThreadTimer.Change(-1, -1)
            If Me.IsOpen = True Then
                Me.Close()
                RaiseEvent Port_Closed()
            End If
            If Prop_Pos_Accessories_Type = Enum_Pos_Accessories_Type.Pole_Display Then
                Pole_Working = False
            End If
        Catch ex As Exception
            ShowErrorMsg("Port", "Close_Port", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears Reading_Stopped so polling stopped by Close_Port can resume, then runs Read_Data at
    ''' once on a fresh timer.
    ''' </summary>
    Public Sub Read_Port()
        Try
            Reading_Stopped = False
            ThreadTimerRead = New Threading.TimerCallback(AddressOf Read_Data)
            ' Started once the field holds it: Read_Data reschedules it through ThreadTimer.
            ThreadTimer = New Threading.Timer(ThreadTimerRead, Nothing, -1, 0)
            ThreadTimer.Change(0, 0)
        Catch ex As Exception
            ShowErrorMsg("Port", "Read_Port", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the pole display loop unless one is already running; MyPort_DataSent then repeats
    ''' about 5 ms after each pass until the port is found closed.
    ''' </summary>
    Public Sub Write_Port()
        Try
            If Pole_Working = True Then Exit Sub
            ThreadTimerRead = New Threading.TimerCallback(AddressOf MyPort_DataSent)
            ' Started once the field holds it: MyPort_DataSent stops and re-arms it through ThreadTimer.
            ThreadTimer = New Threading.Timer(ThreadTimerRead, Nothing, -1, 0)
            ThreadTimer.Change(0, 0)
            Pole_Working = True
        Catch ex As Exception
            ShowErrorMsg("Port", "Read_Port", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the settings file with one "Caption = value" line per setting for the current
    ''' device type; booleans are written as 1 or 0, and an unset type leaves the file empty.
    ''' </summary>
    Public Sub Write_Ini_file()
        Try
            Dim Sw As System.IO.StreamWriter = System.IO.File.CreateText(Prop_Write_Data_Path & "\" & Prop_InI_FileName)
            If Prop_Pos_Accessories_Type = Enum_Pos_Accessories_Type.Weighing_Scale Then

                Sw.WriteLine(Caption_Port_Name & " = " & Prop_Port_Name)
                Sw.WriteLine(Caption_Baud_Rate & " = " & Prop_Baud_Rate)
                Sw.WriteLine(Caption_Prefix & " = " & Prop_Prefix)
                Sw.WriteLine(Caption_Sufix & " = " & Prop_Sufix)
                Sw.WriteLine(Caption_Length & " = " & Val(Prop_Length))

                If Prop_Decimal_Required = True Then
                    Sw.WriteLine(Caption_Decimal_Required & " = " & 1)
                Else
                    Sw.WriteLine(Caption_Decimal_Required & " = " & 0)
                End If
                If Prop_Read_Line = True Then
                    Sw.WriteLine(Caption_Read_Line & " = " & 1)
                Else
                    Sw.WriteLine(Caption_Read_Line & " = " & 0)
                End If
            ElseIf Prop_Pos_Accessories_Type = Enum_Pos_Accessories_Type.BarCode_Scanner Then
                Sw.WriteLine(Caption_Port_Name & " = " & Prop_Port_Name)
                Sw.WriteLine(Caption_Baud_Rate & " = " & Prop_Baud_Rate)
            ElseIf Prop_Pos_Accessories_Type = Enum_Pos_Accessories_Type.Pole_Display Then
                Sw.WriteLine(Caption_Port_Name & " = " & Prop_Port_Name)
                Sw.WriteLine(Caption_Baud_Rate & " = " & Prop_Baud_Rate)
                Sw.WriteLine(Caption_Default_Message_1 & " = " & Prop_Default_Message_1)
                Sw.WriteLine(Caption_Default_Message_2 & " = " & Prop_Default_Message_2)
                Sw.WriteLine(Caption_Exit_Message_1 & " = " & Prop_Exit_Message_1)
                Sw.WriteLine(Caption_Exit_Message_2 & " = " & Prop_Exit_Message_2)
                Sw.WriteLine(Caption_Default_Effects_1 & " = " & Prop_Default_Effects_1)
                Sw.WriteLine(Caption_Default_Effects_2 & " = " & Prop_Default_Effects_2)
                Sw.WriteLine(Caption_Default_Effects_1 & " = " & Prop_Default_Effects_1)
                Sw.WriteLine(Caption_Exit_Effects_1 & " = " & Prop_Exit_Effects_1)
                Sw.WriteLine(Caption_Exit_Effects_2 & " = " & Prop_Exit_Effects_2)
                Sw.WriteLine(Caption_Brightness & " = " & Prop_Brightness)
                Sw.WriteLine(Caption_Scroll_Speed & " = " & Prop_Scroll_Speed)
                Sw.WriteLine(Caption_Blink_Speed & " = " & Prop_Blink_Speed)

            End If
            Sw.Close()
            Sw.Dispose()
        Catch ex As Exception
            ShowErrorMsg("Port", "Write_Ini_file", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the settings file line by line through file number 9, splits each line on "=" and
    ''' assigns the trimmed, uppercased text between the first and second "=" to the property whose
    ''' caption matches. Lines without "=" or with unknown captions are skipped, and a missing file
    ''' leaves every setting unchanged. Values go through the property setters, so Length,
    ''' Decimal_Required and Read_Line are converted from text; for example "Decimal = 1" sets
    ''' Decimal_Required to True.
    ''' </summary>
    Sub Get_Ini_file()
        Dim Counter As Integer
        Dim Line_File As String
        Try


            If Not System.IO.File.Exists(Prop_Write_Data_Path & "\" & Prop_InI_FileName) Then Exit Sub
            FileOpen(9, Prop_Write_Data_Path & "\" & Prop_InI_FileName, OpenMode.Input)
            Do While Not EOF(9)
                Line_File = LineInput(9)
                Dim Testy() = Split(Line_File, "=")

                If Testy.Length > 1 Then
                    Dim CpationStr As String = Testy(0).ToString.Trim.ToUpper

                    Dim ValueStr As String = Testy(1).ToString.Trim.ToUpper
                    Select Case CpationStr
                        Case Caption_Port_Name.ToUpper
                            Port_Name = ValueStr
                        Case Caption_Baud_Rate.ToUpper
                            Baud_Rate = ValueStr
                        Case Caption_Prefix.ToUpper
                            Prefix = ValueStr
                        Case Caption_Sufix.ToUpper
                            Sufix = ValueStr
                        Case Caption_Length.ToUpper
                            Length = ValueStr
                        Case Caption_Decimal_Required.ToUpper
                            Decimal_Required = ValueStr
                        Case Caption_Read_Line.ToUpper
                            Read_Line = ValueStr
                        Case Caption_Default_Message_1.ToUpper
                            Default_Message_1 = ValueStr
                        Case Caption_Default_Message_2.ToUpper
                            Default_Message_2 = ValueStr
                        Case Caption_Exit_Message_1.ToUpper
                            Exit_Message_1 = ValueStr
                        Case Caption_Exit_Message_2.ToUpper
                            Exit_Message_2 = ValueStr
                        Case Caption_Default_Effects_1.ToUpper
                            Default_Effects_1 = ValueStr
                        Case Caption_Default_Effects_2.ToUpper
                            Default_Effects_2 = ValueStr
                        Case Caption_Exit_Effects_1.ToUpper
                            Exit_Effects_1 = ValueStr
                        Case Caption_Exit_Effects_2.ToUpper
                            Exit_Effects_2 = ValueStr
                        Case Caption_Brightness.ToUpper
                            Brightness = ValueStr
                        Case Caption_Scroll_Speed.ToUpper
                            Scroll_Speed = ValueStr
                        Case Caption_Blink_Speed.ToUpper
                            Blink_Speed = ValueStr

                    End Select
                End If
            Loop
            FileClose(9)
        Catch ex As Exception
            ShowErrorMsg("Port", "Get_Ini_file", ex)
        Finally
            FileClose(9)
        End Try
    End Sub
    ''' <summary>
    ''' Sends an empty write, then a control sequence built from Brightness; "&amp;H" &amp;
    ''' Val(Brightness) is read as hexadecimal text, so "4" gives Chr(4) and "10" gives Chr(16).
    ''' </summary>
    Private Sub Clear_Data(Brightness As String)
        Write("")
        Write(Chr(&H1F) & "X" & Chr("&H" & Val(Brightness)))
    End Sub
    ''' <summary>
    ''' One pass of the pole display loop: it reloads the lines from the file, decides whether
    ''' anything must be shown, sends it and re-arms the timer. New text is shown at once, while
    ''' unchanged text is shown again only when scrolling is on and the scroll delay has elapsed.
    ''' </summary>
    Private Sub MyPort_DataSent()
        Dim New_Pole_Data_Line_1 As String = ""
        Dim New_Pole_Data_Line_2 As String = ""
        Dim Is_New_Data As Boolean
        Try
            ' Stopping the timer first keeps another pass from starting while this one reads the
            ' file and writes to the port.
            ThreadTimer.Change(-1, -1)
            Read_Pole_Data()
            If PrvPole_Data_Line_1 <> Pole_Data_Line_1 Or PrvPole_Data_Line_2 <> Pole_Data_Line_2 Then
                New_Pole_Data_Line_1 = Pole_Data_Line_1
                New_Pole_Data_Line_2 = Pole_Data_Line_2
                PrvPole_Data_Line_1 = Pole_Data_Line_1
                PrvPole_Data_Line_2 = Pole_Data_Line_2
                Is_New_Data = True
            Else
                ' Pole_Scroll_TimeCount counts passes and is compared with Prop_Scroll_Speed as a
                ' number. With "3", four passes raise the counter from 0 to 4 and the fifth pass
                ' scrolls and resets it, so the text moves one step every fifth pass.
                If (Pole_Scroll_Line_1 Or Pole_Scroll_Line_2) And PrvPole_Data_Line_1 = Pole_Data_Line_1 And PrvPole_Data_Line_2 = Pole_Data_Line_2 Then
                    If Pole_Scroll_TimeCount > Prop_Scroll_Speed Then
                        Pole_Scroll_TimeCount = 0
                        If Pole_Scroll_Line_1 Then
                            If Pole_Scroll_Count_1 > Len(Pole_Data_Line_1) Then Pole_Scroll_Count_1 = 0
                            ' Rotates the line left by the offset: with a 20-character line and
                            ' offset 3, characters 4 to 20 are followed by characters 1 to 3.
                            New_Pole_Data_Line_1 = Mid(Pole_Data_Line_1, Pole_Scroll_Count_1 + 1, Len(Pole_Data_Line_1) - Pole_Scroll_Count_1)
                            New_Pole_Data_Line_1 = New_Pole_Data_Line_1 & Mid(Pole_Data_Line_1, 1, Pole_Scroll_Count_1)
                        Else
                            New_Pole_Data_Line_1 = Pole_Data_Line_1
                        End If

                        If Pole_Scroll_Line_2 Then
                            If Pole_Scroll_Count_2 > Len(Pole_Data_Line_2) Then Pole_Scroll_Count_2 = 0
                            New_Pole_Data_Line_2 = Mid(Pole_Data_Line_2, Pole_Scroll_Count_2 + 1, Len(Pole_Data_Line_2) - Pole_Scroll_Count_2)
                            New_Pole_Data_Line_2 = New_Pole_Data_Line_2 & Mid(Pole_Data_Line_2, 1, Pole_Scroll_Count_2)
                        Else
                            New_Pole_Data_Line_2 = Pole_Data_Line_2
                        End If
                        ' Keeps each line to 20 characters, the width Read_Pole_Data pads to.
                        New_Pole_Data_Line_1 = Mid(New_Pole_Data_Line_1, 1, 20)
                        New_Pole_Data_Line_2 = Mid(New_Pole_Data_Line_2, 1, 20)
                        Is_New_Data = True
                        ' Both offsets advance even when only one line scrolls; each wraps to 0
                        ' once it reaches the line length, so a 20-character line cycles through
                        ' offsets 0 to 19.
                        Pole_Scroll_Count_1 += 1
                        Pole_Scroll_Count_2 += 1
                        'Check Reset
                        If Not (Pole_Scroll_Count_1 < Len(Pole_Data_Line_1)) Then Pole_Scroll_Count_1 = 0
                        If Not (Pole_Scroll_Count_2 < Len(Pole_Data_Line_2)) Then Pole_Scroll_Count_2 = 0
                    Else
                        Pole_Scroll_TimeCount += 1
                    End If
                End If
            End If
            If Is_New_Data = True Then
                ' A closed port ends the loop here without re-arming the timer; Pole_Working stays
                ' set until Close_Port clears it.
                If Me.IsOpen = False Then
                    ThreadTimer.Change(-1, -1)
                    Exit Sub
                End If
                ' Each write checks IsOpen again, so a port closed mid-sequence skips the
                ' remaining writes; the last write sends a control sequence with the blink value
                ' read as hexadecimal text, as in Clear_Data.
                If Me.IsOpen Then Clear_Data(Val(Prop_Brightness))
                If Me.IsOpen Then Write(New_Pole_Data_Line_1)
                If Me.IsOpen Then Write(New_Pole_Data_Line_2)
                If Me.IsOpen Then Write(Chr(&H1F) & "E" & Chr("&H" & Val(Pole_Blink_Speed)))

                RaiseEvent Port_Read(New_Pole_Data_Line_1, New_Pole_Data_Line_2)
            End If

            ' Next pass in 5 ms; the negative period keeps the timer from repeating on its own.
            ThreadTimer.Change(5, -1)
        Catch ex As Exception
            ' A failed pass is retried at once.
            ThreadTimer.Change(0, -1)
        End Try
    End Sub

    Private Sub test_proc()

    End Sub
    ''' <summary>
    ''' Runs on a background thread for each DataReceived event and appends the new text to
    ''' Data_Received. Once a complete reading is recognised for the device type, it parses the
    ''' reading, stores the result through Write_Data and clears the buffer.
    ''' </summary>
    Private Sub MyPort_DataReceived(ByVal sender As Object, _
                                    ByVal e As SerialDataReceivedEventArgs) Handles MyBase.DataReceived

        Dim Raw_Data As String = String.Empty
        Dim Result As String = String.Empty
        Dim Pos_1 As Integer
        If Prop_Read_Line Then
            ' ReadLine waits until the port's NewLine text arrives and returns the line without
            ' it.
            Data_Received &= sender.ReadLine()
        Else
            Data_Received &= sender.ReadExisting()
        End If
        RaiseEvent Port_Read("Received Data : " & Data_Received, "")

        If Prop_Pos_Accessories_Type = Enum_Pos_Accessories_Type.Weighing_Scale Then
            ' A scale reading counts as complete when the buffer contains the suffix or any CR or
            ' LF, ends with a space, or has exactly Length characters; otherwise the text waits
            ' for the next event.
            If Prop_Sufix <> String.Empty And (Microsoft.VisualBasic.Right(Data_Received, Prop_Sufix.Length) = Prop_Sufix Or InStr(Data_Received, Prop_Sufix)) _
            Or InStr(1, Data_Received, vbCrLf, CompareMethod.Text) _
            Or InStr(1, Data_Received, vbLf, CompareMethod.Text) _
             Or InStr(1, Data_Received, vbCr, CompareMethod.Text) _
             Or Microsoft.VisualBasic.Right(Data_Received, 1) = Microsoft.VisualBasic.Space(1) _
              Or Data_Received.Length = Val(Prop_Length) Then
                Prop_Raw_Data = Data_Received.ToUpper
                Raw_Data = Prop_Raw_Data
                ' Cuts at the first suffix: with "ST12.50KG" and suffix "KG", InStr gives 8, so
                ' the first 7 characters "ST12.50" are kept; a suffix at position 1, or no suffix
                ' found, leaves the text whole.
                If Prop_Sufix <> String.Empty Then
                    Pos_1 = InStr(Raw_Data, Prop_Sufix)
                    Pos_1 -= 1
                    If Pos_1 > 0 Then
                        Raw_Data = Microsoft.VisualBasic.Mid(Raw_Data, 1, Pos_1)
                    End If
                End If

                ' Drops everything up to the end of the first prefix: with "ST12.50" and prefix
                ' "ST", InStr gives 1 and Pos_1 becomes 3, leaving "12.50"; when the prefix is
                ' absent Pos_1 equals the prefix length and nothing is cut.
                If Prop_Prefix <> String.Empty Then
                    Pos_1 = InStr(Raw_Data, Prop_Prefix)
                    Pos_1 = Pos_1 + Prop_Prefix.Length
                    If Pos_1 > Prop_Prefix.Length Then
                        Raw_Data = Microsoft.VisualBasic.Mid(Raw_Data, Pos_1, Raw_Data.Length)
                    End If
                End If

                'Remove Line Feed
                Raw_Data = Microsoft.VisualBasic.Replace(Raw_Data, vbCrLf, "", Compare:=CompareMethod.Binary)
                Raw_Data = Microsoft.VisualBasic.Replace(Raw_Data, vbCr, "", Compare:=CompareMethod.Binary)
                Raw_Data = Microsoft.VisualBasic.Replace(Raw_Data, vbLf, "", Compare:=CompareMethod.Binary)
                ' Any further occurrences of the prefix, and below of the suffix, are removed as
                ' well.
                Raw_Data = Microsoft.VisualBasic.Replace(Raw_Data, Prop_Prefix, "", Compare:=CompareMethod.Binary)

                'Remove Prefix
                If Prop_Prefix <> "" Then
                    RaiseEvent Port_Read("Data wihtout prefix : " & Raw_Data & vbLf, "")
                End If
                'Remove  sufix
                Raw_Data = Microsoft.VisualBasic.Replace(Raw_Data, Prop_Sufix, "", Compare:=CompareMethod.Binary)
                If Prop_Sufix <> "" Then
                    RaiseEvent Port_Read("Data wihtout sufix : " & Raw_Data & vbLf, "")
                End If
                'Remove unwanted char
                Raw_Data = Remove_unwanted_Data(Raw_Data)
                RaiseEvent Port_Read("Data without unwanted char : " & Raw_Data & vbLf, "")
                'Check lenght
                If Val(Prop_Length) > 0 Then Raw_Data = Mid(Raw_Data, 1, Val(Prop_Length))
                If Val(Prop_Length) > 0 Then
                    RaiseEvent Port_Read("Data after lenght validaion : " & Raw_Data & vbLf, "")
                End If
                'Check decimal
                If Prop_Decimal_Required Then Raw_Data = Val(Raw_Data) / 1000
                RaiseEvent Port_Read("Data after decimal validaion : " & Raw_Data & vbLf, "")
                ' An empty result, or one equal to the last stored, is not written again, so a
                ' steady weight causes a single file write.
                If Raw_Data <> String.Empty And Prop_Result <> Raw_Data Then
                    ' The result is set before the timer starts Write_Data, which writes it.
                    Prop_Result = Raw_Data
                    ThreadTimerCallBack = New Threading.TimerCallback(AddressOf Write_Data)
                    ' Due time 0 and period 0 run Write_Data once, immediately, on a new timer
                    ' that replaces ThreadTimer.
                    ThreadTimer = New Threading.Timer(ThreadTimerCallBack, Nothing, 0, 0)
                End If
                RaiseEvent Port_Read("Redefine Data : " & Raw_Data & vbLf, Prop_Result)
                ' Clearing the buffer starts the next reading fresh; text arriving without a
                ' completion mark keeps accumulating.
                Data_Received = String.Empty
            End If
        ElseIf Prop_Pos_Accessories_Type = Enum_Pos_Accessories_Type.BarCode_Scanner Then
            ' A scan counts as complete at the first CR or LF. Unlike the scale path, the text is
            ' neither uppercased nor compared with the previous result, so a repeated scan is
            ' written again with a new Tsid.
            If InStr(1, Data_Received, vbCrLf, CompareMethod.Text) _
          Or InStr(1, Data_Received, vbLf, CompareMethod.Text) _
           Or InStr(1, Data_Received, vbCr, CompareMethod.Text) Then
                Prop_Raw_Data = Data_Received
                Raw_Data = Prop_Raw_Data
                Raw_Data = Raw_Data.Replace(vbCrLf, "").Replace(vbCr, "").Replace(vbLf, "")
                If Raw_Data <> String.Empty Then
                    Prop_Result = Raw_Data
                    ThreadTimerCallBack = New Threading.TimerCallback(AddressOf Write_Data)
                    ThreadTimer = New Threading.Timer(ThreadTimerCallBack, Nothing, 0, 0)
                End If
                RaiseEvent Port_Read("Redefine Data : " & Prop_Raw_Data, Prop_Result)
                Data_Received = String.Empty
            End If

        End If
    End Sub

    ''' <summary>
    ''' Stores the public pole inputs in the table's single row with a yyyyMMddHHmmss Tsid and
    ''' writes schema and data to Write_Data_FileName for Read_Pole_Data to read back; scroll flags
    ''' become 1 or 0 and the blink value is stored as a number.
    ''' </summary>
    Public Sub Write_Pole_Data()
        Try
            With Dt_PolePort.Rows(0)
                .BeginEdit()
                .Item("Line_1") = Pole_Data_Line_1
                .Item("Line_2") = Pole_Data_Line_2
                If Pole_Scroll_Line_1 Then
                    .Item("Scroll_Line_1") = 1
                Else
                    .Item("Scroll_Line_1") = 0
                End If
                If Pole_Scroll_Line_2 Then
                    .Item("Scroll_Line_2") = 1
                Else
                    .Item("Scroll_Line_2") = 0
                End If
                .Item("Blink") = Val(Pole_Blink_Speed)

                .Item("Tsid") = Format(Now(), "yyyyMMddHHmmss")

                .EndEdit()
            End With
            Dt_PolePort.WriteXmlSchema(Prop_Write_Data_Path & "\" & Prop_Write_Data_FileName, True)
            Dt_PolePort.WriteXml(Prop_Write_Data_Path & "\" & Prop_Write_Data_FileName, XmlWriteMode.WriteSchema, False)
        Catch ex As Exception
            ' On failure the write is scheduled through ThreadTimer at once; a timer bound to this
            ' method is created only when ThreadTimer is still empty, otherwise the existing timer
            ' runs again with its own callback.
            If ThreadTimer Is Nothing Then
                ThreadTimerRead = New Threading.TimerCallback(AddressOf Write_Pole_Data)

                ThreadTimer = New Threading.Timer(ThreadTimerRead, Nothing, 0, -1)
            End If
            ThreadTimer.Change(0, -1)
        End Try

    End Sub
    ''' <summary>
    ''' Reloads the table from the file and copies its first row into the public pole fields,
    ''' padding or cutting each line to 20 characters, so "HELLO" becomes "HELLO" followed by 15
    ''' spaces. A scroll value of 0 reads as off and any other number as on. A missing file leaves
    ''' the fields as they were.
    ''' </summary>
    Public Sub Read_Pole_Data()
        Dim Dv_Port As New DataView
        Try
            Dt_PolePort.Clear()
            Dt_PolePort.Dispose()
            If System.IO.File.Exists(Prop_Write_Data_Path & "\" & Prop_Write_Data_FileName) Then
                Dt_PolePort.ReadXmlSchema(Prop_Write_Data_Path & "\" & Prop_Write_Data_FileName)
                Dt_PolePort.ReadXml(Prop_Write_Data_Path & "\" & Prop_Write_Data_FileName)

                Pole_Data_Line_1 = Mid(Dt_PolePort.Rows(0)("Line_1").ToString & Space(20), 1, 20)
                Pole_Data_Line_2 = Mid(Dt_PolePort.Rows(0)("Line_2").ToString & Space(20), 1, 20)
                Pole_Scroll_Line_1 = If(Val(Dt_PolePort.Rows(0)("Scroll_Line_1").ToString) = 0, False, True)
                Pole_Scroll_Line_2 = If(Val(Dt_PolePort.Rows(0)("Scroll_Line_2").ToString) = 0, False, True)
                Pole_Blink_Speed = Val(Dt_PolePort.Rows(0)("Blink").ToString)
            End If
            ' The timer is not re-armed here: MyPort_DataSent, which reads the lines here, re-arms it
            ' once its writes to the display are done, so no second run overlaps them.
        Catch ex As Exception
            ' A file caught while it is written is read again on the display's next run.
        End Try
    End Sub

    ''' <summary>
    ''' Writes Prop_Result, an empty Data_1 and a yyyyMMddHHmmss Tsid to the file that Read_Data
    ''' polls; the Tsid has one-second resolution.
    ''' </summary>
    Private Sub Write_Data()
        Try
            With Dt_Port.Rows(0)
                .BeginEdit()
                .Item("Data") = Prop_Result
                .Item("Data_1") = ""
                .Item("Tsid") = Format(Now(), "yyyyMMddHHmmss")
                .EndEdit()
            End With
            Dt_Port.WriteXmlSchema(Prop_Write_Data_Path & "\" & Prop_Write_Data_FileName, True)
            Dt_Port.WriteXml(Prop_Write_Data_Path & "\" & Prop_Write_Data_FileName, XmlWriteMode.WriteSchema, False)

        Catch ex As Exception
            ' A failed write is retried at once through ThreadTimer.
            ThreadTimer.Change(0, 0)
        End Try
    End Sub
    ''' <summary>
    ''' One polling pass: it reloads the file, raises Port_Read_Data for a new entry and re-arms
    ''' itself 5 ms later; a missing file just waits for the next pass.
    ''' </summary>
    Public Sub Read_Data()
        Try
            If Reading_Stopped Then Exit Sub
            Dt_Port.Clear()
            Dt_Port.Dispose()
            If System.IO.File.Exists(Prop_Write_Data_Path & "\" & Prop_Write_Data_FileName) Then
                Dt_Port.ReadXmlSchema(Prop_Write_Data_Path & "\" & Prop_Write_Data_FileName)
                Dt_Port.ReadXml(Prop_Write_Data_Path & "\" & Prop_Write_Data_FileName)
                Dim Data_Str As String = Dt_Port.Rows(0)("Data").ToString
                Dim Tsid_Str As String = Dt_Port.Rows(0)("Tsid").ToString
                If Prop_Pos_Accessories_Type = Enum_Pos_Accessories_Type.Weighing_Scale Then
                    ' A scale value is new when either its Tsid or its text differs from the last
                    ' one raised.
                    If Data_Prv_Tsid <> Tsid_Str Or Data_Prv <> Data_Str Then
                        Prop_Read_Data_From_File = Data_Str
                        RaiseEvent Port_Read_Data(Prop_Read_Data_From_File)
                        Data_Prv_Tsid = Tsid_Str
                        Data_Prv = Data_Str
                    End If
                ElseIf Prop_Pos_Accessories_Type = Enum_Pos_Accessories_Type.BarCode_Scanner Then
                    ' A scanner value must be non-empty and counts as new only when its Tsid
                    ' differs, so two writes within the same second raise one event.
                    If Data_Str <> "" Then
                        If Data_Prv_Tsid <> Tsid_Str Then
                            Data_Prv_Tsid = Tsid_Str
                            Prop_Read_Data_From_File = Data_Str
                            RaiseEvent Port_Read_Data(Prop_Read_Data_From_File)
                        End If
                    End If
                End If
            End If
            ThreadTimer.Change(5, 0)
        Catch ex As Exception
            ' On a read error, such as the file being caught mid-write, the pass is repeated at
            ' once.
            ThreadTimer.Change(0, 0)
        End Try
    End Sub
    ''' <summary>
    ''' Keeps only codes 46 and 48 to 57, the period and the digits 0 to 9, by removing every other
    ''' code from 0 to 255 in turn; for example "+ 12.50 KG" becomes "12.50".
    ''' </summary>
    Private Function Remove_unwanted_Data(Data_Result As String) As String
        Dim I As Integer
        For I = 0 To 255
            If I = 46 Or (I >= 48 And I <= 57) Then
            Else
                Data_Result = Microsoft.VisualBasic.Replace(Data_Result, Chr(I), "", Compare:=CompareMethod.Binary)
            End If
        Next
        Return Data_Result
    End Function
End Class
