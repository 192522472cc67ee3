' Loads the shop list and the required version from a web service, lets the user pick a shop,
' fills the category filter and set combo boxes, copies chosen categories into every grid row and
' posts those rows back as JSON. get_shopid runs first. It checks the version, fills Cmb_Shop and
' calls Obj_SelectedIndexChanged, which sets Shop_id and loads the sub-masters before
' Fill_Filter_Set builds the combo tables. BtnSetValue_Click writes the Set combo choices into the
' grid, and BtnSetUpload_Click serialises the grid rows under Shop_id. validate_shop checks a
' password and an expiry date against Shop_Dt, and Check_RegisterIni opens the SQL Server
' connection from Register.ini.
Imports System.Text
Imports System.Data.OleDb
Imports Microsoft.Office.Interop

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Dim All_Shops As Boolean
    Dim shopFolder As String
    Const password = "YOUR_PASSWORD"

    ''' <summary>
    ''' Holds the shop list returned by the server. validate_shop looks up the selected code here,
    ''' so get_shopid must have filled it first.
    ''' </summary>
    Dim Shop_Dt As DataTable
    ''' <summary>
    ''' The Clone tables feed the filter combos and the Set tables feed the set combos. Each combo
    ''' gets its own copy, so the two groups do not share one DataTable.
    ''' </summary>
    Dim MajorClone_Dt As DataTable
    Dim MinorClone_Dt As DataTable
    Dim InterClone_Dt As DataTable
    Dim OfferClone_Dt As DataTable
    Dim MajorSet_Dt As DataTable
    Dim MinorSet_Dt As DataTable
    Dim InterSet_Dt As DataTable
    Dim OfferSet_Dt As DataTable


    Private Sub get_shopid()
        Dim shopid As String = ""
        Dim strurl As String
        Dim seurl As Byte()
        Dim tmpResponse As String
        Dim Cls_License As New ZendeNo.Cls_License

        tmpResponse = ""

        If System.IO.File.Exists("license.ini") = True Then
            All_Shops = False
            ' Mid from position 3 drops the first two characters of the licensed customer id, so
            ' an id of AB123 sends 123.
            shopid = Mid(Cls_License.License_Customer_Id, 3)
            Btn_MapImage.Visible = True
            Btn_Expo_Webcart.Visible = True
            Btn_Expo_Customer.Visible = True
        End If

        Dim strJson As String = ""
        strJson = "{"

        strJson = strJson & """shopid"":""" & shopid & """"
        strJson = strJson & "}"
        seurl = System.Text.Encoding.UTF8.GetBytes(strJson)
        strurl = baseURL & Apiurl & "/get_sydarel.php"

        ' The reply is parsed only when it contains a brace. Otherwise the version check and the
        ' shop list are skipped, and the Shop_id test at the end ends the program.
        tmpResponse = Mod_WebConnect.SendRequest(strurl, seurl, "application/json", "POST", New Label, "")
        If InStr(tmpResponse, "{") <> 0 Then
            Dim strObj As Object = Newtonsoft.Json.JsonConvert.DeserializeObject(tmpResponse)
            Dim Recent_Version As String = ""
            If strObj("version").ToString <> "" And strObj("version").ToString <> "[]" Then
                Recent_Version = strObj("version").ToString
                ' Version_Convert with no argument gives the running version. Any difference,
                ' older or newer, shows the download message and ends the program.
                If Version_Convert() <> Version_Convert(Recent_Version) Then
                    MsgBox("Shoping Version should be " & Recent_Version & vbNewLine & vbNewLine & "Current version is " & Exe_Version() & vbNewLine & vbNewLine & "Download latest file from the below link and continue..." & vbNewLine & strObj("path").ToString, MsgBoxStyle.Information, Me.Text)
                    Dim pro As New Process
                    ' The download folder is the path with its last slash-separated segment
                    ' removed, so a path ending in /dir/setup.zip ends in /dir/ after this.
                    Dim downloadPath As String = Replace(strObj("path").ToString, strObj("path").ToString.Split("/").ToArray()(strObj("path").ToString.Split("/").ToArray().Length - 1), "")
                    Dim downloadUri As Uri = Nothing
                    ' Only an absolute http or https URI is opened. Any other value skips the
                    ' browser launch, but the program still ends.
                    If Uri.TryCreate(downloadPath, UriKind.Absolute, downloadUri) AndAlso (downloadUri.Scheme = Uri.UriSchemeHttp OrElse downloadUri.Scheme = Uri.UriSchemeHttps) Then
                        pro.Start(downloadUri.AbsoluteUri)
                    End If
                    pro.Dispose()
                    Me.Dispose()
                    End
                End If
            End If
            If strObj("shop").ToString <> "" And strObj("shop").ToString <> "[]" Then
                Shop_Dt = Newtonsoft.Json.JsonConvert.DeserializeObject(Of DataTable)(strObj("shop").ToString)
                Call Set_Combobox(Me.Cmb_Shop, Shop_Dt, "code", "name")
                AddHandler Cmb_Shop.SelectedIndexChanged, AddressOf Obj_SelectedIndexChanged
                ' The handler is called directly once, so Shop_id and the filter combos are set
                ' for the first shop without waiting for a user selection.
                Obj_SelectedIndexChanged(Cmb_Shop, New System.EventArgs())
            End If
            Me.Text = Me.Text & " - " & Exe_Version()
        End If

        ' In this file, Shop_id is assigned only by Obj_SelectedIndexChanged, so it stays
        ' unchanged when no shop rows came back. An empty value shows the request and the reply,
        ' then ends the process.
        If Shop_id = "" Then
            MsgBox("Empty data" + vbLf + vbLf + strJson + vbLf + tmpResponse, , Nothing)
            End
        End If

    End Sub

    Private Sub Fill_Filter_Set()
        ' The loop runs at most once because both paths exit it. It acts as a block that is
        ' skipped while Major_Dt has no columns yet.
        While True
            If Major_Dt.Columns.Count > 0 Then
                MajorClone_Dt = Major_Dt.Clone
                MajorClone_Dt = Major_Dt.Copy
                MinorClone_Dt = Minor_Dt.Clone
                MinorClone_Dt = Minor_Dt.Copy
                InterClone_Dt = Inter_Dt.Clone
                InterClone_Dt = Inter_Dt.Copy
                OfferClone_Dt = Offer_Dt.Clone
                OfferClone_Dt = Offer_Dt.Copy
                ' ------------------ FOR FILTER SET -------------------
                MajorSet_Dt = Major_Dt.Clone
                MajorSet_Dt = Major_Dt.Copy
                MinorSet_Dt = Minor_Dt.Clone
                MinorSet_Dt = Minor_Dt.Copy
                InterSet_Dt = Inter_Dt.Clone
                InterSet_Dt = Inter_Dt.Copy
                OfferSet_Dt = Offer_Dt.Clone
                OfferSet_Dt = Offer_Dt.Copy


                Dim dr As DataRow
                ' Each table gets an All row with code -1 at index 0, so it is the first combo
                ' entry. BtnSetValue_Click treats -1 as no change.
                dr = MajorClone_Dt.NewRow
                dr("code") = -1
                dr("name") = "All"
                MajorClone_Dt.Rows.InsertAt(dr, 0)

                dr = MinorClone_Dt.NewRow
                dr("code") = -1
                dr("name") = "All"
                MinorClone_Dt.Rows.InsertAt(dr, 0)

                dr = InterClone_Dt.NewRow
                dr("code") = -1
                dr("name") = "All"
                InterClone_Dt.Rows.InsertAt(dr, 0)

                dr = OfferClone_Dt.NewRow
                ' The offer tables use offer_code and offer_name columns rather than code and
                ' name.
                dr("offer_code") = -1
                dr("offer_name") = "All"
                OfferClone_Dt.Rows.InsertAt(dr, 0)


                dr = MajorSet_Dt.NewRow
                dr("code") = -1
                dr("name") = "All"
                MajorSet_Dt.Rows.InsertAt(dr, 0)

                dr = MinorSet_Dt.NewRow
                dr("code") = -1
                dr("name") = "All"
                MinorSet_Dt.Rows.InsertAt(dr, 0)

                dr = InterSet_Dt.NewRow
                dr("code") = -1
                dr("name") = "All"
                InterSet_Dt.Rows.InsertAt(dr, 0)

                dr = OfferSet_Dt.NewRow
                dr("offer_code") = -1
                dr("offer_name") = "All"
                OfferSet_Dt.Rows.InsertAt(dr, 0)

                Call Set_Combobox(Me.Cmb_MajFilter, MajorClone_Dt, "code", "name")
                Call Set_Combobox(Me.Cmb_MinFilter, MinorClone_Dt, "code", "name")
                Call Set_Combobox(Me.Cmb_IntFilter, InterClone_Dt, "code", "name")
                Call Set_Combobox(Me.Cmb_OffFilter, OfferClone_Dt, "offer_code", "offer_name")

                Call Set_Combobox(Me.Cmb_MajSet, MajorSet_Dt, "code", "name")
                Call Set_Combobox(Me.Cmb_MinSet, MinorSet_Dt, "code", "name")
                Call Set_Combobox(Me.Cmb_IntSet, InterSet_Dt, "code", "name")
                Call Set_Combobox(Me.Cmb_OffSet, OfferSet_Dt, "offer_code", "offer_name")

                Exit While
            End If
            Exit While
        End While
    End Sub

    Private Sub Obj_SelectedIndexChanged(sender As Object, e As System.EventArgs)

        With CType(Cmb_Shop, ComboBox)
            Shop_id = .SelectedValue
            ' For example, a selected code 12 gives the folder /shop_12.
            shopFolder = "/shop_" & .SelectedValue
        End With

        Dim strFilt As String = ""

        ' The text starts with a comma, so it is a fragment to join after other fields rather than
        ' a complete JSON object.
        strFilt = ",""type"":"""""
        strFilt = strFilt & ",""filter"":"""""

        Call Load_SubMasters(strFilt)


        ' Appending an empty string turns a Nothing Tag into an empty string before the compare.
        ' The combos are rebuilt only when the Tag does not already hold this shop's code.
        If BtnRefresh.Tag & "" <> Shop_id Then
            Fill_Filter_Set()
        End If
    End Sub

    Private Function validate_shop() As Boolean
        ' Shop_id is placed between quotes in the row filter, so the code column is matched as
        ' text.
        Dim dv As New DataView(Shop_Dt, "code = '" & Shop_id & "'", "", DataViewRowState.CurrentRows)
        ' The password is asked for before the row is checked, so the prompt appears even for a
        ' code not in Shop_Dt.
        Dim auth As String = InputBox("Enter password :", "Password")

        If dv.Count > 0 Then
            If dv.Item(0)("password") <> auth Then
                MsgBox("Invalid password", , Nothing)
                Return False
            End If

            ' expdate must parse as a date. Any value earlier than the current moment rejects the
            ' shop, even one earlier today.
            If Date.Parse(dv.Item(0)("expdate")) < Date.Now Then
                MsgBox("Expired on " & Format(Date.Parse(dv.Item(0)("expdate")), "dd/MM/yyy"), , Nothing)
                Return False
            End If
        Else
            MsgBox("Not a valid data", , Nothing)
            Return False
        End If
        Return True
    End Function

#Region " Check RegisterIni "

    Private Sub Check_RegisterIni()
        Dim Cls_RegisterIni As New ZendeNo.Cls_RegisterIni
        Dim MsDatabase As String = String.Empty
        Dim SaPassword As String = String.Empty

        Try
            ' Without Register.ini the error is shown and End stops the application before any
            ' connection is tried.
            If System.IO.File.Exists(MyAppPath & "\Register.ini") = False Then
                ShowErrorMsg("SydaRel", "", New Exception("Register.ini file not found"))
                End
            End If
            MsDatabase = SydaRel_Database
            Dim installation_Type As String = Cls_RegisterIni.Get_Installation_Type
            Dim TillName As String = Cls_RegisterIni.Get_Till_Name
            Dim datasource As String = Cls_RegisterIni.Get_Server_DataSource
            SaPassword = Cls_RegisterIni.Get_Server_Password

            With Con
                ' The connection logs in as sa, using the password read from Register.ini, against
                ' the SydaRel_Database catalog.
                .ServerConnection = "Data Source=" + datasource + ";Initial Catalog=" + MsDatabase + ";User ID=sa;Password=" + SaPassword
                .Open()
            End With

            If installation_Type.ToUpper <> "Server".ToUpper Then
            End If

        Catch ex As Exception
            ' Any failure, including a failed Open, is only reported. The method then returns
            ' normally and Con may be left unopened.
            ShowErrorMsg("Easy Reach", "Check_RegisterIni", ex)
        End Try
    End Sub

#End Region

    Private Sub BtnSetValue_Click(sender As System.Object, e As System.EventArgs) Handles BtnSetValue.Click
        With CType(Dgv, DataGridView)
            For i As Integer = 0 To .RowCount - 1
                ' Major, minor and inter codes are written only when above zero, so the All row
                ' (-1) leaves those grid cells as they are.
                If Val(CType(Cmb_MajSet.SelectedValue, Object)) > 0 Then
                    .Item("major_code", i).Value = CType(Cmb_MajSet.SelectedValue, Object)
                    .Item("major_name", i).Value = Cmb_MajSet.Text
                End If
                If Val(CType(Cmb_MinSet.SelectedValue, Object)) > 0 Then
                    .Item("minor_code", i).Value = CType(Cmb_MinSet.SelectedValue, Object)
                    .Item("minor_name", i).Value = Cmb_MinSet.Text
                End If
                If Val(CType(Cmb_IntSet.SelectedValue, Object)) > 0 Then
                    .Item("inter_code", i).Value = CType(Cmb_IntSet.SelectedValue, Object)
                    .Item("inter_name", i).Value = Cmb_IntSet.Text
                End If
                ' The offer test is >= 0, so an offer code of 0 is also copied into every row.
                ' Only -1 is skipped.
                If Val(CType(Cmb_OffSet.SelectedValue, Object)) >= 0 Then
                    .Item("offer_code", i).Value = CType(Cmb_OffSet.SelectedValue, Object)
                    .Item("offer_name", i).Value = Cmb_OffSet.Text
                End If
            Next
        End With
    End Sub

    Private Sub BtnSetUpload_Click(sender As System.Object, e As System.EventArgs) Handles BtnSetUpload.Click
        Dim strJson As String = ""
        Dim sep As String = ""
        With CType(Dgv, DataGridView)
            ' sep holds the array body. Each row after the first is preceded by a comma, so two
            ' rows give {..},{..}.
            For rec As Integer = 0 To .RowCount - 1
                If rec <> 0 Then
                    sep = sep & ","
                End If
                sep = sep & "{"
                sep = sep & """item_code"":""" & .Item("item_code", rec).Value & """"
                ' Val turns each code cell into a number, so an empty or non-numeric cell is sent
                ' as 0. item_code is sent as text unchanged.
                sep = sep & ",""major_code"":""" & Val(.Item("major_code", rec).Value) & """"
                sep = sep & ",""minor_code"":""" & Val(.Item("minor_code", rec).Value) & """"
                sep = sep & ",""inter_code"":""" & Val(.Item("inter_code", rec).Value) & """"
                sep = sep & ",""offer_code"":""" & Val(.Item("offer_code", rec).Value) & """"
                sep = sep & "}"
            Next
        End With

        ' The payload takes the form {"shopid":...,"data":[...]}. With no grid rows, data is an
        ' empty array.
        strJson = "{"
        strJson = strJson & """shopid"":""" & Shop_id & ""","
        strJson = strJson & """data"":[" & sep & "]"
        strJson = strJson & "}"

        Send_Data(strJson, baseURL & Apiurl & "/update_category.php")

        ' LblEdit_Click runs as soon as Send_Data returns.
        LblEdit_Click(LblEdit, New System.EventArgs())

    End Sub

End Class
