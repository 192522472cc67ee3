Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports Relax_SydaRel
Imports Xunit

''' <summary>016: a shop's masters and items from the web API; category changes sent back, item images to the FTP host of the settings (the cloud stand-in's).</summary>
Public Class RelaxSydaRel_Tests

    ''' <summary>
    ''' The shop's web API as the tests' settings name it (http://127.0.0.1:18091/sydarel): one shop,
    ''' two majors, two items; it keeps every request body by page.
    ''' </summary>
    Private Class Shop_Api
        Implements IDisposable
        Private ReadOnly Listener As New HttpListener
        Public ReadOnly Received As New ConcurrentDictionary(Of String, String)

        Public Sub New()
            Listener.Prefixes.Add("http://127.0.0.1:18091/sydarel/")
            Listener.Start()
            Dim Worker As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
            Worker.Start()
        End Sub

        Private Sub Serve()
            Try
                Do
                    Dim Ctx As HttpListenerContext = Listener.GetContext()
                    Dim Page As String = Path.GetFileName(Ctx.Request.Url.AbsolutePath)
                    Received(Page) = New StreamReader(Ctx.Request.InputStream).ReadToEnd()
                    Dim Reply As String = "{}"
                    Select Case Page
                        Case "get_sydarel.php"
                            Reply = "{""version"":"""",""path"":"""",""shop"":[{""code"":""12"",""name"":""Shop 12"",""password"":"""",""expdate"":""2099-12-31""}]}"
                        Case "get_master.php"
                            Reply = "{""major"":[{""code"":1,""name"":""Fruits""},{""code"":2,""name"":""Vegetables""}],""minor"":[{""code"":5,""name"":""Fresh""}],""inter"":[{""code"":7,""name"":""Loose""}]," &
                                    """offer"":[{""offer_code"":0,""offer_name"":""None""}],""item"":[" & Item("11", "Apple") & "," & Item("12", "Apricot") & "]}"
                        Case "update_category.php"
                            Reply = "{""status"":1,""records"":2}"
                    End Select
                    Dim Data() As Byte = System.Text.Encoding.UTF8.GetBytes(Reply)
                    Ctx.Response.OutputStream.Write(Data, 0, Data.Length)
                    Ctx.Response.Close()
                Loop
            Catch ex As Exception
            End Try
        End Sub

        Private Shared Function Item(ByVal Code As String, ByVal Name As String) As String
            Return "{""item_code"":""" & Code & """,""item_name"":""" & Name & """,""item_display_name"":""" & Name & """,""item_uom"":""KG"",""item_weight"":""1""," &
                   """major_code"":""1"",""major_name"":""Fruits"",""major_image"":"""",""minor_code"":""5"",""minor_name"":""Fresh"",""minor_image"":""""," &
                   """inter_code"":""7"",""inter_name"":""Loose"",""offer_code"":""0"",""offer_name"":""None""}"
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Listener.Close()
        End Sub
    End Class

    <Fact>
    Public Sub Loads_The_Shops_Items_And_Uploads_A_New_Major_And_An_Item_Image()
        Write_Register_Ini()
        Using Api As New Shop_Api, Closer As New Modal_Closer, Frm As New FrmMain
            Frm.Show()
            Assert.Equal("Shop 12", Frm.Cmb_Shop.Text)
            Frm.CmbType.SelectedIndex = 1
            Frm.TxtFilter.Text = "Ap"
            Frm.BtnRefresh.PerformClick()
            Assert.Contains("""filter"":""item_name like 'Ap%'""", Api.Received("get_master.php"))
            Assert.Equal(2, Frm.Dgv.RowCount)
            Frm.show_PanEdit()
            Frm.Cmb_MajSet.SelectedIndex = 2
            Frm.BtnSetValue.PerformClick()
            Frm.BtnSetUpload.PerformClick()
            Assert.Contains("""item_code"":""12"",""major_code"":""2""", Api.Received("update_category.php"))
            Assert.Equal("2", Frm.Sb_UploadStatus.Text)
            Frm.Dgv.CurrentCell = Frm.Dgv.Rows(0).Cells("item_name")
            Frm.Pic_ItemImg.Image = New Bitmap(8, 8)
            Frm.Pic_ItemImg.Tag = "New"
            Frm.BtnUpload.PerformClick()
            Assert.Contains("""item_image"":""item_11.jpg""", Api.Received("update_category.php"))
        End Using
    End Sub

End Class
