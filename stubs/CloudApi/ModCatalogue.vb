' Stand-in for the vendor's web catalogue API (not the real web shop): per shop it keeps the items and
' customers the shop syncs (sync_item.php, sync_customer.php), the category, offer and slider masters
' (update_master.php, and the families and categories of the synced items) and the items' categories
' (update_category.php), in <Data_Folder>/catalogue/shop_<id>.xml; get_master.php answers from them,
' the filter being the item columns' row filter. The shops it serves (get_sydarel.php) are the ones set
' with add_shop.php {code, name, password, expdate, version, path} (the vendor's registration).
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Module ModCatalogue

    Private ReadOnly Catalogue_Lock As New Object

#Region "Pages"
    Public Function Serve(ByVal Page As String, ByVal Req As JObject) As String
        SyncLock Catalogue_Lock
            If Page = "get_sydarel.php" OrElse Page = "add_shop.php" Then Return Shops(Page, Req)
            Dim Shop As String = Str(Req("shopid"))
            If Shop = "" Then Throw New ClsHttp_Error(400, "No shopid")
            Dim Ds As DataSet = Load_Shop(Shop)
            Dim Items As DataTable = Ds.Tables("item")
            Dim Masters As DataTable = Ds.Tables("master")
            Dim Records As Integer = 0
            Select Case Page
                Case "get_master.php"
                    Return Get_Master(Ds, Str(Req("filter")))
                Case "sync_item.php"
                    For Each Row As JObject In Rows_Of(Req)
                        Dim Item As DataRow = Items.Rows.Find(Str(Row("Code")))
                        If Item Is Nothing Then
                            Item = Items.NewRow()
                            Item("item_code") = Str(Row("Code"))
                            Item("offer_code") = 0
                            Item("item_image") = ""
                            Items.Rows.Add(Item)
                        End If
                        Item("item_name") = Str(Row("Full_Name"))
                        Item("item_display_name") = If(Str(Row("General_Name")) = "", Str(Row("Full_Name")), Str(Row("General_Name")))
                        Item("item_uom") = Str(Row("Uom"))
                        Item("item_weight") = Str(Row("Weight"))
                        Item("selling") = Str(Row("selling"))
                        Item("mrp") = Str(Row("mrp"))
                        Item("stock") = Str(Row("stock"))
                        Item("status") = Str(Row("status"))
                        For Each Kind In {"major|Family", "minor|Category", "inter|SubCategory"}
                            Dim Type As String = Kind.Split("|"c)(0), Field As String = Kind.Split("|"c)(1)
                            Item(Type & "_code") = CLng(Val(Str(Row(Field & "_code"))))
                            If Masters.Rows.Find({Type, Item(Type & "_code")}) Is Nothing Then Masters.Rows.Add(Type, Item(Type & "_code"), Str(Row(Field)), "", "Y", 0, 0)
                        Next
                        Records += 1
                    Next
                Case "sync_customer.php"
                    Dim Customers As DataTable = Ds.Tables("customer")
                    For Each Row As JObject In Rows_Of(Req)
                        Dim Cust As DataRow = Customers.Rows.Find(Str(Row("code")))
                        If Cust Is Nothing Then Cust = Customers.Rows.Add(Str(Row("code")))
                        Cust("data") = Row.ToString(Formatting.None)
                        Records += 1
                    Next
                Case "update_category.php"
                    For Each Row As JObject In Rows_Of(Req)
                        Dim Item As DataRow = Items.Rows.Find(Str(Row("item_code")))
                        If Item Is Nothing Then Continue For
                        For Each Field In {"major_code", "minor_code", "inter_code", "offer_code"}
                            If Row(Field) IsNot Nothing Then Item(Field) = CLng(Val(Str(Row(Field))))
                        Next
                        If Str(Row("item_image")) <> "" Then Item("item_image") = Str(Row("item_image"))
                        Records += 1
                    Next
                Case "update_master.php"
                    Dim Type As String = (Str(Req("type"))).ToLower
                    Dim Master As DataRow = Masters.Rows.Find({Type, CLng(Val(Str(Req("code"))))})
                    If Master Is Nothing Then Master = Masters.Rows.Add(Type, CLng(Val(Str(Req("code")))), "", "", "Y", 0, 0)
                    If Str(Req("image")) <> "" Then Master("image") = Str(Req("image"))
                    For Each Field In {"name", "status", "disperc", "disprice"}
                        If Req(Field) IsNot Nothing Then Master(Field) = Str(Req(Field))
                    Next
                    Records = 1
                Case Else
                    Throw New ClsHttp_Error(404, "Not Found")
            End Select
            Ds.WriteXml(Shop_File(Shop), XmlWriteMode.WriteSchema)
            Return New JObject From {{"status", 1}, {"records", Records}}.ToString(Formatting.None)
        End SyncLock
    End Function

    Private Function Rows_Of(ByVal Req As JObject) As JArray
        Return If(TryCast(Req("data"), JArray), New JArray())
    End Function

    ''' <summary>
    ''' The masters (major, minor, inter as code/name; offer and slider with their fields) and the
    ''' items passing the filter, each with its masters' names and images.
    ''' </summary>
    Private Function Get_Master(ByVal Ds As DataSet, ByVal Filter As String) As String
        Dim Masters As DataTable = Ds.Tables("master")
        Dim Items As DataTable = Ds.Tables("item").Copy()
        For Each Type In {"major", "minor", "inter"}
            Items.Columns.Add(Type & "_name")
            If Type <> "inter" Then Items.Columns.Add(Type & "_image")
        Next
        Items.Columns.Add("offer_name")
        For Each Item As DataRow In Items.Rows
            For Each Type In {"major", "minor", "inter", "offer"}
                Dim Master As DataRow = Masters.Rows.Find({Type, Item(Type & "_code")})
                Item(Type & "_name") = If(Master Is Nothing, "", Master("name"))
                If Items.Columns.Contains(Type & "_image") Then Item(Type & "_image") = If(Master Is Nothing, "", Master("image"))
            Next
        Next
        Dim Reply As New JObject
        For Each Type In {"major", "minor", "inter"}
            Reply(Type) = JArray.FromObject(New DataView(Masters, "type = '" & Type & "'", "name", DataViewRowState.CurrentRows).ToTable(False, "code", "name"))
        Next
        Dim Offers As DataTable = New DataView(Masters, "type = 'offer'", "code", DataViewRowState.CurrentRows).ToTable(False, "code", "name", "image", "type", "status", "disperc", "disprice")
        For Each Col In {"code", "name", "image"}
            Offers.Columns(Col).ColumnName = "offer_" & Col
        Next
        Reply("offer") = JArray.FromObject(Offers)
        Reply("slider") = JArray.FromObject(New DataView(Masters, "type = 'slider'", "code", DataViewRowState.CurrentRows).ToTable(False, "code", "name", "image", "status"))
        Try
            Reply("item") = JArray.FromObject(New DataView(Items, Filter, "item_name", DataViewRowState.CurrentRows).ToTable())
        Catch ex As Exception When TypeOf ex Is EvaluateException OrElse TypeOf ex Is SyntaxErrorException
            Return New JObject From {{"status", 0}, {"error", "Invalid filter: " & ex.Message}}.ToString(Formatting.None)
        End Try
        Return Reply.ToString(Formatting.None)
    End Function

    ''' <summary>get_sydarel.php: {version, path, shop:[{code, name, password, expdate}]}; add_shop.php sets a shop.</summary>
    Private Function Shops(ByVal Page As String, ByVal Req As JObject) As String
        Dim File_Path As String = Path.Combine(Catalogue_Folder(), "shops.json")
        Dim List As JArray = If(File.Exists(File_Path), JArray.Parse(File.ReadAllText(File_Path)), New JArray())
        Dim Code As String = Str(If(Page = "add_shop.php", Req("code"), Req("shopid")))
        Dim Shop As JObject = List.OfType(Of JObject)().FirstOrDefault(Function(S) Str(S("code")) = Code)
        If Page = "add_shop.php" Then
            If Shop IsNot Nothing Then Shop.Remove()
            List.Add(Req)
            File.WriteAllText(File_Path, List.ToString(Formatting.None))
            Return New JObject From {{"status", 1}, {"records", 1}}.ToString(Formatting.None)
        End If
        If Code <> "" Then List = If(Shop Is Nothing, New JArray(), New JArray(Shop))
        Dim Reply As New JObject From {{"version", If(Shop Is Nothing, "", Str(Shop("version")))}, {"path", If(Shop Is Nothing, "", Str(Shop("path")))}}
        Reply("shop") = New JArray(List.Select(Function(S) New JObject From {{"code", S("code")}, {"name", S("name")}, {"password", Str(S("password"))}, {"expdate", Str(S("expdate"))}}))
        Return Reply.ToString(Formatting.None)
    End Function
#End Region

#Region "Keeping"
    Private Function Catalogue_Folder() As String
        Return Directory.CreateDirectory(Path.Combine(Data_Folder, "catalogue")).FullName
    End Function

    Private Function Shop_File(ByVal Shop As String) As String
        Return Path.Combine(Catalogue_Folder(), "shop_" & Safe_Name(Shop) & ".xml")
    End Function

    ''' <summary>The shop's catalogue as kept, or an empty one.</summary>
    Private Function Load_Shop(ByVal Shop As String) As DataSet
        Dim Ds As New DataSet("catalogue")
        If File.Exists(Shop_File(Shop)) Then
            Ds.ReadXml(Shop_File(Shop), XmlReadMode.ReadSchema)
            Return Ds
        End If
        Dim Items As DataTable = Ds.Tables.Add("item")
        For Each Col In {"item_code", "item_name", "item_display_name", "item_uom", "item_weight", "major_code", "minor_code", "inter_code", "offer_code", "item_image", "selling", "mrp", "stock", "status"}
            Items.Columns.Add(Col, If(Col.EndsWith("_code") AndAlso Col <> "item_code", GetType(Long), GetType(String)))
        Next
        Items.PrimaryKey = {Items.Columns("item_code")}
        Dim Masters As DataTable = Ds.Tables.Add("master")
        Masters.Columns.Add("type")
        Masters.Columns.Add("code", GetType(Long))
        For Each Col In {"name", "image", "status", "disperc", "disprice"}
            Masters.Columns.Add(Col)
        Next
        Masters.PrimaryKey = {Masters.Columns("type"), Masters.Columns("code")}
        ' An item without an offer has offer 0.
        Masters.Rows.Add("offer", 0, "None", "", "Y", 0, 0)
        Dim Customers As DataTable = Ds.Tables.Add("customer")
        Customers.Columns.Add("code")
        Customers.Columns.Add("data")
        Customers.PrimaryKey = {Customers.Columns("code")}
        Return Ds
    End Function
#End Region

End Module
