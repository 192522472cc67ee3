' Exercises the catalogue desktop form against a local web catalogue on port 18080 and an FTP host
' on port 18021. Each form test first creates a new shop with a code taken from the clock. It
' loads items and one slider master through JSON posts, writes the register ini, and drives
' FrmMain through its combos, filter and buttons. It then reads the shop back through
' get_master.php to check what was saved. The last test feeds two JSON replies straight to the
' parse routines in Mod_WebConnect.
Imports System.Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Relax_SydaRel
Imports Xunit

''' <summary>016: a shop's masters and items from the web catalogue (the cloud stand-in, stubs/CloudApi); category changes sent back, item images to its FTP.</summary>
Public Class RelaxSydaRel_Tests

    ''' <summary>Posts Request as JSON to a page of the catalogue the tests' settings name.</summary>
    Private Shared Function Catalogue(ByVal Page As String, ByVal Request As Object) As JObject
        ' Serialises the anonymous object to JSON, posts it with UploadString (POST by default)
        ' and parses the reply; a reply that is not a JSON object throws.
        Using Web As New WebClient
            Return JObject.Parse(Web.UploadString("http://127.0.0.1:18080/sydarel/" & Page, JsonConvert.SerializeObject(Request)))
        End Using
    End Function

    ''' <summary>
    ''' One item as sync_item.php takes it; only code, name and family vary, and every item shares
    ''' category 5 and subcategory 7.
    ''' </summary>
    Private Shared Function Item(ByVal Code As String, ByVal Name As String, ByVal Family_Code As Integer, ByVal Family As String) As Object
        Return New With {.Code = Code, .Full_Name = Name, .General_Name = "", .Uom = "KG", .Weight = "1", .selling = "10", .mrp = "10", .stock = "1", .status = "Y",
                         .Family_code = Family_Code, .Family = Family, .Category_code = 5, .Category = "Fresh", .SubCategory_code = 7, .SubCategory = "Loose"}
    End Function

    <Fact>
    Public Sub Loads_The_Shops_Items_And_Uploads_A_New_Major_And_An_Item_Image()
        ' Ticks Mod 100000 added to 900000 gives a code from 900000 to 999999, so reruns usually
        ' get a new shop; the image test uses 800000 so the two tests stay apart.
        Dim Shop As String = CStr(900000 + Date.Now.Ticks Mod 100000)
        Catalogue("add_shop.php", New With {.code = Shop, .name = "Shop " & Shop, .password = "", .expdate = "2099-12-31"})
        ' Items 11 and 12 start with "Ap" and are in family 1; item 13 does not match the filter
        ' used below.
        Catalogue("sync_item.php", New With {.shopid = Shop, .data = {Item("11", "Apple", 1, "Fruits"), Item("12", "Apricot", 1, "Fruits"), Item("13", "Carrot", 2, "Vegetables")}})
        ' An empty master list ("[]") in get_master.php's answer locks the edit panel: one slider too.
        Catalogue("update_master.php", New With {.shopid = Shop, .type = "slider", .code = 1, .name = "Welcome"})
        ' The register ini is written before FrmMain is created.
        Write_Register_Ini()
        Using Closer As New Modal_Closer, Frm As New FrmMain
            Frm.Show()
            Frm.Cmb_Shop.SelectedValue = Shop
            ' Selecting by value and then checking the text confirms that the new shop is in the
            ' combo list.
            Assert.Equal("Shop " & Shop, Frm.Cmb_Shop.Text)
            Frm.CmbType.SelectedIndex = 1
            Frm.TxtFilter.Text = "Ap"
            Frm.BtnRefresh.PerformClick()
            ' The "Ap" filter leaves exactly Apple and Apricot.
            Assert.Equal(2, Frm.Dgv.RowCount)
            ' The two items shown are moved to the second major (Vegetables).
            Frm.show_PanEdit()
            Frm.Cmb_MajSet.SelectedIndex = 2
            Frm.BtnSetValue.PerformClick()
            Frm.BtnSetUpload.PerformClick()
            ' The status shows how many items were uploaded: both filtered rows, so "2".
            Assert.Equal("2", Frm.Sb_UploadStatus.Text)
            Frm.Dgv.CurrentCell = Frm.Dgv.Rows(0).Cells("item_name")
            ' Item 11 is the current row; the checks below expect it to get item_11.jpg after the
            ' upload.
            Frm.Pic_ItemImg.Image = New Bitmap(8, 8)
            Frm.Pic_ItemImg.Tag = "New"
            Frm.BtnUpload.PerformClick()
        End Using
        ' get_master.php returns an "item" array, keyed here by item_code.
        Dim Items = Catalogue("get_master.php", New With {.shopid = Shop, .filter = ""})("item").ToDictionary(Function(I) CStr(I("item_code")))
        ' Both filtered items must now carry major code 2.
        Assert.Equal({2L, 2L}, {"11", "12"}.Select(Function(Code) CLng(Items(Code)("major_code"))))
        Assert.Equal("item_11.jpg", CStr(Items("11")("item_image")))
        Using Web As New WebClient
            ' The uploaded image must be downloadable under /images/shop_<code>/.
            Assert.NotEmpty(Web.DownloadData("http://127.0.0.1:18080/images/shop_" & Shop & "/item_11.jpg"))
        End Using
    End Sub

    <Fact>
    Public Sub Sync_Images_Gives_The_Items_The_Images_Put_In_The_Shops_Folder()
        Dim Shop As String = CStr(800000 + Date.Now.Ticks Mod 100000)
        Catalogue("add_shop.php", New With {.code = Shop, .name = "Shop " & Shop, .password = "", .expdate = "2099-12-31"})
        Catalogue("sync_item.php", New With {.shopid = Shop, .data = {Item("21", "Apple", 1, "Fruits"), Item("22", "Apricot", 1, "Fruits")}})
        Catalogue("update_master.php", New With {.shopid = Shop, .type = "slider", .code = 1, .name = "Welcome"})
        ' Item 21's image put on the FTP host in the shop's folder, under the name Update Data gives it.
        Using Web As New WebClient
            ' A three-byte file is enough; only its name and folder matter for the mapping.
            Web.UploadData("ftp://127.0.0.1:18021/public_html/images/shop_" & Shop & "/item_21.jpg", New Byte() {1, 2, 3})
        End Using
        Write_Register_Ini()
        Using Closer As New Modal_Closer, Frm As New FrmMain
            Frm.Show()
            Frm.Cmb_Shop.SelectedValue = Shop
            Frm.CmbType.SelectedIndex = 1
            Frm.TxtFilter.Text = "Ap"
            Frm.BtnRefresh.PerformClick()
            ' The button a shop's own installation shows (its licence file beside the program).
            Frm.Btn_MapImage.Visible = True
            Frm.Btn_MapImage.PerformClick()
            ' One image was mapped, so the status shows "1".
            Assert.Equal("1", Frm.Sb_UploadStatus.Text)
        End Using
        Dim Items = Catalogue("get_master.php", New With {.shopid = Shop, .filter = ""})("item").ToDictionary(Function(I) CStr(I("item_code")))
        ' Only item 21 gets an image name, while item 22, with no file, keeps "".
        Assert.Equal({"item_21.jpg", ""}, {"21", "22"}.Select(Function(Code) CStr(Items(Code)("item_image"))))
    End Sub

    <Fact>
    Public Sub The_E_Invoice_Replies_Give_Their_Status_Code()
        Dim Reply As New ZendeNo.Cls_GstCafeResponse, Failed As New ZendeNo.Cls_GstCafeResponse
        ' A success reply fills Reply and returns "IRN : " followed by the Irn value.
        Assert.Equal("IRN : irn1", Mod_WebConnect.GetGstCafeResponse(Reply, "{""status_cd"":""1"",""status_desc"":""Success"",""response_data"":{""AckNo"":""11"",""AckDt"":""2021-07-15 11:38:00"",""Irn"":""irn1"",""SignedInvoice"":""si"",""SignedQrCode"":""qr"",""Status"":""ACT"",""EwbNo"":null,""EwbDt"":null,""EwbValidTill"":null,""Remarks"":null,""InfoDtls"":null,""JwtIssuer"":""gstcafe"",""exp"":1894410903},""msg"":""event procceed""}"))
        Mod_WebConnect.GetGstCafeError(Failed, "{""status_cd"":""4"",""status_desc"":""Failure"",""msg"":""Multiple error(s)"",""Error"":[{""ErrorCode"":2280,""ErrorMessage"":""Supplier GSTIN is required""}]}")
        ' Both the success and the failure parse fill StatusCd from status_cd.
        Assert.Equal({"1", "4"}, {Reply.StatusCd, Failed.StatusCd})
    End Sub

End Class
