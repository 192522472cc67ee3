Imports Xunit
Imports Mibevan

''' <summary>
''' The e-mail of a document (Cls_Email, as Cls_Print sends it): a purchase acknowledgement (2016) or return (2002) saved for a
''' distributor set to get his mail is mailed to him with its pages, through a local SMTP receiver that the
''' screen's mail settings (Mast_Email_Head) point at. The rows a test adds are removed again.
''' </summary>
Public Class Email_Tests

    Private Const Code As Long = 987951

    ''' <summary>
    ''' Takes SMTP on 127.0.0.1 and keeps the text of each mail (netDumbster, the served fake server, drops a
    ''' mail with an attachment under Mono: its parse of the attachment fails on Mono's System.Net.Mail).
    ''' </summary>
    Private Class Smtp_Receiver
        Implements IDisposable
        Private ReadOnly Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Public ReadOnly Mails As New Concurrent.ConcurrentQueue(Of String)
        Public ReadOnly Port As Integer

        Public Sub New()
            Listener.Start()
            Port = CType(Listener.LocalEndpoint, Net.IPEndPoint).Port
            Task.Run(AddressOf Serve)
        End Sub

        Private Sub Serve()
            Try
                Do
                    Using Client = Listener.AcceptTcpClient(), Reader As New IO.StreamReader(Client.GetStream()), Writer As New IO.StreamWriter(Client.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
                        Writer.WriteLine("220 ready")
                        Dim Data As Text.StringBuilder = Nothing, Line As String = Reader.ReadLine()
                        Do While Line IsNot Nothing AndAlso Not Line.ToUpper.StartsWith("QUIT")
                            If Data Is Nothing Then
                                If Line.ToUpper.StartsWith("DATA") Then Data = New Text.StringBuilder
                                Writer.WriteLine(If(Data Is Nothing, "250 ok", "354 go on"))
                            ElseIf Line = "." Then
                                Mails.Enqueue(Data.ToString) : Data = Nothing : Writer.WriteLine("250 kept")
                            Else
                                Data.AppendLine(Line)
                            End If
                            Line = Reader.ReadLine()
                        Loop
                        Writer.WriteLine("221 bye")
                    End Using
                Loop
            Catch ex As Exception
                ' The listener was stopped.
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Listener.Stop()
        End Sub
    End Class

    Shared Sub New()
        Back_Office.Main_Form()
        Dim App_Path As String = MyappPath
        MyappPath = AppDomain.CurrentDomain.BaseDirectory
        Get_PurchaseAck_Print_Config()
        MyappPath = App_Path
    End Sub

    Private Shared Function Ack_No() As Long
        Return Val(Con.GetValue_Params("Select PurAck_Ref_No from Tran_PurAck_Dtl where PurAck_Dist_Code = @P0", Code) & "")
    End Function

    ''' <summary>The page images the export print saved for document Doc_No.</summary>
    Private Shared Sub Remove_Pages(ByVal Doc_No As String)
        Dim Pages As String = IO.Path.Combine(MyappPath, "Images", "BILL")
        If IO.Directory.Exists(Pages) Then Array.ForEach(IO.Directory.GetFiles(Pages, "BILL_" & Doc_No & "_*"), AddressOf IO.File.Delete)
    End Sub

    Private Shared Sub Remove_Rows()
        Remove_Pages(CStr(Ack_No()))
        Con.Execute_Params("Delete from Tran_PurAck_Dtl where PurAck_Dist_Code = @P0", Code)
        Con.Execute_Params("Delete from Mast_Email_Head where Email_Screen_Code = 55 and Email_Id = 'shop987951@example.test'")
        Con.Execute_Params("Delete from Mast_Email_Dtl where Email_Screen_Code = 55 and Email_Ledger_Code = @P0", Code)
        Con.Execute_Params("Delete from Mast_Distributor where Dist_Code = @P0", Code)
    End Sub

    ''' <summary>
    ''' The test's distributor set to get the acknowledgement's mail through the server on Smtp_Port; one
    ''' invoice typed into 2016 for him and saved (F2) on the screen's windows layout 1.
    ''' </summary>
    Private Shared Sub Acknowledge(ByVal Smtp_Port As Integer)
        Con.Execute_Params("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status, Dist_Area) values (@P0, 'D987951', 'Test dist 987951', 1, 1)", Code)
        Con.Execute_Params("Insert into Mast_Email_Head (Email_Screen_Code, Email_Id, Email_Smtp_Host, Email_Smtp_Port, Email_Smtp_UserName, Email_Smtp_Password) values (55, 'shop987951@example.test', '127.0.0.1', @P0, 'shop', 'secret')", Smtp_Port)
        Con.Execute_Params("Insert into Mast_Email_Dtl (Email_Screen_Code, Email_Ledger_Code, Email_Id, Email_Status) values (55, @P0, 'dist987951@example.test', 1)", Code)
        Dim Frm As FrmHomeDelivery = CType(Back_Office.Open_Menu(2016), FrmHomeDelivery)
        Try
            Dim Dgv As DataGridView = CType(Frm.GetType().GetProperty("Dgv_Deliv", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Frm), DataGridView)
            Dgv.Item("FlexPa_Inv_Date", 0).Value = "11/12/2026" : Dgv.Item("FlexPa_Inv_No", 0).Value = "INV-987951" : Dgv.Item("FlexPa_Inv_Amt", 0).Value = "840.00"
            Back_Office.Type_Key(Frm.TxtDistName, "Test dist 987951")
            PurchaseAck_Print_Ini.Dos_Mode = False : PurchaseAck_Print_Ini.Profile_Id = 1
            Back_Office.Type_Key(Frm, Nothing, Keys.F2)
        Finally
            Frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Purchase_Acknowledgement_Is_Mailed_To_The_Distributor_With_Its_Pages()
        Remove_Rows()
        Dim Closer As New Modal_Closer
        Using Smtp As New Smtp_Receiver
            Try
                Acknowledge(Smtp.Port)
                Assert.True(Ack_No() > 0, "Acknowledgement not saved")
                Assert.True(Smtp.Mails.Count = 1, String.Join(" | ", Closer.Texts))
                ' To the distributor from the screen's address, the first page of this acknowledgement attached as the export print saved it (a JPEG).
                Assert.Matches("(?ism)^From: shop987951@example\.test.*^To: dist987951@example\.test.*^Subject: Purchase Acknowledgement from.*content-type: image/jpeg; name=BILL_" & Ack_No() & "_Page_1\.jpg.*^/9j/", Smtp.Mails.First())
                Assert.Contains(Closer.Texts, Function(T) T.Contains("Email sent to"))
                Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("rror"))
            Finally
                Closer.Dispose()
                Remove_Rows()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Purchase_Return_Is_Mailed_To_The_Distributor_With_Its_Pages()
        Purchase_Tests.Add_Masters()
        Dim Closer As New Modal_Closer, Frm As FrmPurchase = Nothing, Dos_Mode As Boolean = PurchaseRet_Print_Ini.Dos_Mode
        Dim Ret_Ref = Function() Con.GetValue_Params("Select PurRet_Ref_No from Tran_PurcRet_Head where PurRet_Dist_Code = @P0", Purchase_Tests.Dist) & ""
        Using Smtp As New Smtp_Receiver
            Try
                Con.Execute_Params("Insert into Mast_Email_Head (Email_Screen_Code, Email_Id, Email_Smtp_Host, Email_Smtp_Port) values (28, 'shop987951@example.test', '127.0.0.1', @P0)", Smtp.Port)
                Con.Execute_Params("Insert into Mast_Email_Dtl (Email_Screen_Code, Email_Ledger_Code, Email_Id, Email_Status) values (28, @P0, 'dist987701@example.test', 1)", Purchase_Tests.Dist)
                Frm = Purchase_Tests.Enter_Purchase(2001, "INV/987951")
                Frm.ChkPrint.Checked = False
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Frm.Dispose()
                ' A return of 2 of the first item (2002), printed on the windows layout 1.
                Frm = CType(Back_Office.Open_Menu(2002), FrmPurchase)
                Application.DoEvents()
                Back_Office.Type_Key(Frm.TxtDistName, "Test dist 987701")
                Back_Office.Type_Key(Frm.Lov_Dist.TxtSearch, "Test dist 987701")
                Purchase_Tests.Enter_Line(Frm, 0, "P987701", 2)
                Frm.Bp_Item.Item("Rate", 0).Value = 10
                PurchaseRet_Print_Ini.Dos_Mode = False : PurchaseRet_Print_Ini.Profile_Id = 1
                Back_Office.Type_Key(Frm, Nothing, Keys.F2)
                Assert.True(Smtp.Mails.Count = 1, String.Join(" | ", Closer.Texts))
                Assert.Matches("(?ism)^To: dist987701@example\.test.*^Subject: Purchase Return from.*content-type: image/jpeg; name=BILL_" & Ret_Ref() & "_Page_1\.jpg.*^/9j/", Smtp.Mails.First())
            Finally
                PurchaseRet_Print_Ini.Dos_Mode = Dos_Mode
                Closer.Dispose()
                If Frm IsNot Nothing Then Frm.Dispose()
                Remove_Pages(Ret_Ref())
                Con.Execute_Params("Delete from Mast_Email_Head where Email_Screen_Code = 28 and Email_Id = 'shop987951@example.test'")
                Con.Execute_Params("Delete from Mast_Email_Dtl where Email_Screen_Code = 28 and Email_Ledger_Code = @P0", Purchase_Tests.Dist)
                Purchase_Tests.Remove_Masters()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Mail_Server_Not_Answering_Is_Reported_And_The_Acknowledgement_Kept()
        Remove_Rows()
        Dim Closer As New Modal_Closer
        Try
            ' A port no server listens on: the send fails, the failure is shown, the save stands.
            Acknowledge(9)
            Assert.True(Ack_No() > 0, "Acknowledgement not saved")
            Assert.Contains(Closer.Texts, Function(T) T.Contains("Error Message"))
            Assert.DoesNotContain(Closer.Texts, Function(T) T.Contains("Email sent to"))
        Finally
            Closer.Dispose()
            Remove_Rows()
        End Try
    End Sub
End Class
