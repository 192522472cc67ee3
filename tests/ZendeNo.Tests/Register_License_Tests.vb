' Cls_RegisterIni and Cls_License each write their file into the folder they are given. A new
' instance pointed at the same folder reads the values back from that file alone, which proves
' they were written. The activation checks are module functions that return an empty string to
' pass and a message to refuse.
Imports System.IO
Imports Xunit
Imports ZendeNo

''' <summary>Register.ini and License.ini written and read back through their own classes.</summary>
Public Class Register_License_Tests

    Private Function New_Folder() As String
        ' A GUID in N format, 32 hex digits with no hyphens, gives each test a folder of its own,
        ' so no run reads another run's file.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "ZendeNo_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>The values FrmRegister's Create_Regisrty hands to Cls_RegisterIni.Write.</summary>
    <Fact>
    Public Sub Register_Ini_Is_Written_Encrypted_And_Read_Back()
        Dim Folder As String = New_Folder()
        Dim Writer As New Cls_RegisterIni With {.Registry_File_Path = Folder}
        Writer.Get_Installation_Type = "Client"
        Writer.Get_Till_Name = "Till2"
        Writer.Get_Server_DataSource = "127.0.0.1,14330"
        Writer.Get_Server_Password = "Secret#1"
        ' Write returns an empty string when it succeeds, and an error text otherwise.
        Assert.Equal("", Writer.Write())

        Dim Text As String = File.ReadAllText(Path.Combine(Folder, "Register.ini"))
        ' Neither the password nor the till name appears as plain text in the file.
        Assert.DoesNotContain("Secret#1", Text)
        Assert.DoesNotContain("Till2", Text)

        ' A second instance has nothing in memory, so these values can come only from
        ' Register.ini.
        Dim Reader As New Cls_RegisterIni With {.Registry_File_Path = Folder}
        Assert.Equal("Client", Reader.Get_Installation_Type)
        Assert.Equal("Till2", Reader.Get_Till_Name)
        Assert.Equal("127.0.0.1,14330", Reader.Get_Server_DataSource)
        Assert.Equal("Secret#1", Reader.Get_Server_Password)
    End Sub

    <Fact>
    Public Sub License_Ini_Is_Written_And_Read_Back_As_Demo()
        Dim Folder As String = New_Folder()
        Dim Writer As New Cls_License With {.License_File_Path = Folder}
        Writer.License_Comp_Name = "Corner Stores"
        Writer.License_Comp_City = "Kochi"
        Writer.License_Comp_Clients = 3
        ' Both flags False write the license in the demo state checked below.
        Assert.Equal("", Writer.Write_License(False, False))

        Dim Reader As New Cls_License With {.License_File_Path = Folder}
        Assert.Equal("Corner Stores", Reader.License_Comp_Name)
        Assert.Equal("Kochi", Reader.License_Comp_City)
        Assert.Equal(3, Reader.License_Comp_Clients)
        Assert.Equal(CInt(Relax_Activation_Status.Demo), Reader.License_Activation_Status)
        ' The hard disk id is written with the InstlDT prefix.
        Assert.StartsWith("InstlDT", Reader.License_Comp_Hard_Disk_Id)
    End Sub

    ''' <summary>The two activation checks Check_Validity runs: no key passes, the demo state does.</summary>
    <Fact>
    Public Sub Activation_Checks_Refuse_Any_Key_And_Pass_Demo()
        ' Order number, activation number and key all empty pass.
        Assert.Equal("", Chk_OrderNo_vs_ActivationNo("", "", ""))
        ' Any key given is refused, with or without an order number.
        Assert.NotEqual("", Chk_OrderNo_vs_ActivationNo("ORD-1", "ABCD-EFGH", "KEY"))
        Assert.NotEqual("", Chk_OrderNo_vs_ActivationNo("", "", "ANY-KEY"))
        ' With no key the hard disk check passes, even with both ids Nothing.
        Assert.Equal("", Check_HardDisk_Id(Nothing, Nothing, "", False))
        Assert.NotEqual("", Check_HardDisk_Id(Nothing, Nothing, "ABCD-EFGH", False))
    End Sub
End Class
