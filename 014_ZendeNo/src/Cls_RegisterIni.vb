Public Class Cls_RegisterIni

#Region "Initialisation"
    Private InputLine As Integer
    Private Data As String

    Const Ini_FileName As String = "Register.ini"

    Public Property Registry_File_Path As String = String.Empty
    Private Prop_Instal_Type As String = String.Empty
    Private Prop_Till_Name As String = String.Empty
    Private Prop_Server_DataSource As String = String.Empty
    Private Prop_Server_Password As String = String.Empty
#End Region


#Region "Properties"
    Public Property Get_Installation_Type() As String
        Get
            ' Every getter keys the lazy load on the installation type alone, so while it is empty
            ' each get rereads the file; setters change memory only until Write is called.
            If Prop_Instal_Type = String.Empty Then Load_Ini()
            Return Prop_Instal_Type
        End Get
        Set(ByVal value As String)
            Prop_Instal_Type = value
        End Set
    End Property

    Public Property Get_Till_Name() As String
        Get
            If Prop_Instal_Type = String.Empty Then Load_Ini()
            Return Prop_Till_Name
        End Get
        Set(ByVal value As String)
            Prop_Till_Name = value
        End Set
    End Property

    Public Property Get_Server_DataSource() As String
        Get
            If Prop_Instal_Type = String.Empty Then Load_Ini()
            Return Prop_Server_DataSource
        End Get
        Set(ByVal value As String)
            Prop_Server_DataSource = value
        End Set
    End Property

    Public Property Get_Server_Password() As String
        Get
            If Prop_Instal_Type = String.Empty Then Load_Ini()
            Return Prop_Server_Password
        End Get
        Set(ByVal value As String)
            Prop_Server_Password = value
        End Set
    End Property

#End Region


#Region "Methods"


    Public Sub Load_Ini(Optional ByVal SubIni_FileName As String = "")
        Dim Secret_Key As String = String.Empty
        Get_App_Details()

        If Registry_File_Path = "" Then
            Registry_File_Path = MyappPath
        End If

        If SubIni_FileName = "" Then SubIni_FileName = Ini_FileName


        ' FileOpen sits outside the Try, so a missing file throws to the caller; once open, fixed
        ' file number 9 is released in the Finally even if a line fails to decrypt.
        FileOpen(9, Registry_File_Path & "\" & SubIni_FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Shared)
        Try

        InputLine = 1

        While Not EOF(9)
            Data = LineInput(9)
            If InputLine = 1 Then
                Secret_Key = Decrypt(Data, MyEncryption_Key)
            ElseIf InputLine = 2 Then
                Prop_Instal_Type = Decrypt(Data, Secret_Key)
            ElseIf InputLine = 3 Then
                Prop_Till_Name = Decrypt(Data, Secret_Key)
            ElseIf InputLine = 4 Then
                Prop_Server_DataSource = Decrypt(Data, Secret_Key)
            ElseIf InputLine = 5 Then
                Prop_Server_Password = Decrypt(Data, Secret_Key)
            End If
            InputLine += 1
        End While
        Finally
        FileClose(9)
        End Try
    End Sub

    Public Function Write() As String
        Dim SW As IO.StreamWriter
        Dim Secret_Key As String
        Dim Value As String
        Dim MainString As String


        Try
            Get_App_Details()

            If Registry_File_Path = "" Then
                Registry_File_Path = MyappPath
            End If

            Secret_Key = Format$(Date.Now, "ssyyyymmMMHHdd")
            Value = Secret_Key

            ' Always writes Register.ini, even when Load_Ini was given another file name;
            ' CreateText replaces any existing file.
            SW = IO.File.CreateText(Registry_File_Path & "\" & "Register.ini")

            SW.WriteLine(Encrypt(Secret_Key, MyEncryption_Key))
            SW.WriteLine(Encrypt(Prop_Instal_Type, Value))
            SW.WriteLine(Encrypt(Prop_Till_Name, Value))
            SW.WriteLine(Encrypt(Prop_Server_DataSource, Value))
            SW.WriteLine(Encrypt(Prop_Server_Password, Value))

            SW.Close()
            SW.Dispose()
        Catch Ex As Exception
            ' Callers get the exception text on failure and an empty string on success.
            MainString = Ex.Message
            Return MainString
        End Try

        MainString = String.Empty
        Return MainString

    End Function

#End Region

End Class
