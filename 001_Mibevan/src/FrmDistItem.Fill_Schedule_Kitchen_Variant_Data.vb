' Loads item, kitchen-note, distributor-item and sales-commission rows into the shared Dgv_Item
' grid, using a different set of column-index fields for each layout. Each loader builds SQL in
' the shared Sql field or a local string and drops the named table with Con.Remove_DataTable
' before refilling it with Con.Fill_DataSet. It then wraps that table in a DataView and copies the
' rows cell by cell, numbering them from 1. Fill_Kitchen_Item_Data resolves an item, looks for it
' in the grid or offers to link it, then ends by calling Fill_KitchenNote_Item_List. Errors are
' caught in each method and passed to ShowErrorMsg rather than rethrown.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports ZendeNo
Imports RawPrint
Imports System.Drawing.Printing

Partial Public Class FrmDistItem
    Inherits System.Windows.Forms.Form

#Region " " ' Declaration for Distributor Item Detail 
#End Region


#Region " " ' Declaration for Distributor Item Grid Columns

#End Region

#Region " " ' Declaration for Item Schedule Grid Columns

#End Region

#Region " " 'Declaration For Variant Details

#End Region
#Region " " 'Declaration for Kitchen Note
#End Region


    ''' <summary>
    ''' Loads the schedule settings of the single item whose code is in Txt_ItemCode. The left join
    ''' keeps the item row even when it has no schedule detail, and then the Isnull calls turn the
    ''' four schedules and both stock limits into 0.
    ''' </summary>
    Private Sub Fill_Item_Schedule_Data()
        Dim RowNo As Integer = 0
        Try
            Sql = "Select Item_code,Item_Id,Item_Name,Isnull(SchItem_sch1,0) As Sch1,"
            Sql &= "  Isnull(SchItem_sch2,0) As Sch2,Isnull(SchItem_sch3,0) As Sch3,"
            Sql &= " Isnull(SchItem_sch4,0) As Sch4,isnull(SchItem_min_stk,0) as SchItem_min_stk ,Isnull(SchItem_Max_Stk,0) as SchItem_Max_Stk,Sch_Dept"
            Sql &= " From Mast_Item Left Join Mast_Schedule_Item_Dtl On Item_code=SchItem_Item_Code"
            ' Val returns 0 for empty or non-numeric text, so a blank code box queries Item_Code=0
            ' rather than failing.
            Sql &= " Where Item_Code=" & Val(Txt_ItemCode.Text)
            Con.Remove_DataTable("Item_Schedule", False)
            Con.Fill_DataSet(Sql, "Item_Schedule", False)
            ' Kept in the shared Tmpdw field rather than a local, so the view stays reachable
            ' after the method returns.
            Tmpdw = New DataView(Con.Con_DataSet.Tables("Item_Schedule"), "", "", DataViewRowState.CurrentRows)
            ' An empty result clears the grid and leaves, so the Count > 0 test below can only be
            ' true when it is reached.
            If Tmpdw.Count = 0 Then
                Clear_Grid()
                Exit Sub
            End If
            If Tmpdw.Count > 0 Then
                With Dgv_Item
                    ' The row count is set before the loop so every index from 0 to Count-1
                    ' exists; the serial cell is 1-based, so row 0 shows 1.
                    .RowCount = Tmpdw.Count
                    For RowNo = 0 To Tmpdw.Count - 1
                        With Dgv_Item
                            .Item(FlexSch_Sno, RowNo).Value = RowNo + 1
                            .Item(FlexSch_Item_code, RowNo).Value = Tmpdw(RowNo)("Item_code")
                            .Item(FlexSch_Item_Id, RowNo).Value = Tmpdw(RowNo)("Item_Id")
                            .Item(FlexSch_Item_Name, RowNo).Value = Tmpdw(RowNo)("Item_Name")
                            .Item(FlexSch_Item_Minstk, RowNo).Value = Tmpdw(RowNo)("SchItem_Min_Stk")
                            .Item(FlexSch_Item_MaxStk, RowNo).Value = Tmpdw(RowNo)("SchItem_Max_Stk")
                            .Item(FlexSch_Sch1, RowNo).Value = Tmpdw(RowNo)("sch1")
                            .Item(FlexSch_Sch2, RowNo).Value = Tmpdw(RowNo)("sch2")
                            .Item(FlexSch_Sch3, RowNo).Value = Tmpdw(RowNo)("sch3")
                            .Item(FlexSch_Sch4, RowNo).Value = Tmpdw(RowNo)("sch4")
                            .Item(FlexSch_Item_Dept, RowNo).Value = Tmpdw(RowNo)("Sch_Dept")
                        End With
                    Next
                End With
            End If
        Catch ex As Exception
            ShowErrorMsg("", "Fill_Item_Schedule_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the items linked to the kitchen note whose code is in Txt_Kitchenkode. The inner joins
    ''' drop any item without a link row or whose note is missing from Mast_Kitchen_Notes. Food_Type
    ''' is 'Veg' only when Item_Veg is 1; any other value, null included, gives 'Nveg'.
    ''' </summary>
    Private Sub Fill_KitchenNote_Item_List()
        Dim Dv As New DataView
        Dim RowNo As Integer = 0
        Try
            Sql = "Select Item_Code Code,Item_Id,Item_Name,Notes.Kn_code As Kn_code,Kn_Id,Kn_Name,Item_Selling,Case when Item_Veg=1 then 'Veg' else 'Nveg' end As Food_Type"
            Sql &= "  From Mast_Item Item Inner join Mast_Item_Kitchen_Notes Notes On Item_code=Kn_Item_code"
            Sql &= " Inner join Mast_Kitchen_Notes Kitchen on Kitchen.Kn_code=Notes.Kn_code"
            Sql &= " Where Notes.Kn_Code=" & Val(Txt_Kitchenkode.Text)
            Con.Remove_DataTable("Item_Kitchen_Note", False)
            Con.Fill_DataSet(Sql, "Item_Kitchen_Note", False)
            Dv = New DataView(Con.Con_DataSet.Tables("Item_Kitchen_Note"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then
                Clear_Grid()
                Exit Sub
            End If
            If Dv.Count > 0 Then
                With Dgv_Item
                    .RowCount = Dv.Count
                    For RowNo = 0 To Dv.Count - 1
                        With Dgv_Item
                            .Item(FlexKit_sno, RowNo).Value = RowNo + 1
                            ' Concatenating "" turns a DBNull into an empty string, so every cell
                            ' in this layout holds text.
                            .Item(FlexKit_Item_code, RowNo).Value = Dv(RowNo)("code") & ""
                            .Item(FlexKit_Item_Id, RowNo).Value = Dv(RowNo)("Item_Id") & ""
                            .Item(FlexKit_Item_Name, RowNo).Value = Dv(RowNo)("Item_Name") & ""
                            .Item(FlexKit_code, RowNo).Value = Dv(RowNo)("Kn_code") & ""
                            .Item(FlexKit_Item_Selling, RowNo).Value = Dv(RowNo)("Item_selling") & ""
                            .Item(FlexKit_Item_food_type, RowNo).Value = Dv(RowNo)("Food_Type") & ""
                        End With
                    Next
                End With
            End If
        Catch ex As Exception
            ShowErrorMsg("", "Fill_Kitchen_Item_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the item to use, either from the given Code or, when Code is 0, from the Item_Code of
    ''' row RowCount in Lov_Dv. It then re-reads that item, shows it in the text boxes and either
    ''' selects it in the kitchen-note grid or offers to add it.
    ''' </summary>
    Private Sub Fill_Kitchen_Item_Data(ByVal RowCount As Integer, ByVal Lov_Dv As DataView, Optional ByVal Code As Integer = 0)
        Dim ErrMsg As String = ""
        Dim Found As Boolean = False
        Try
            ' Example: with Code 0 and a row holding "125", Code becomes 125; a non-numeric value
            ' gives 0.
            If Code = 0 Then Code = CInt(Val(Lov_Dv(RowCount)("Item_Code").ToString()))
            Sql = "Select Item_Name, Item_Code from Mast_Item where Item_Code = " & Val(Code)
            Con.Remove_DataTable("KitchenNotevsItem_Item_Master", False)
            Con.Fill_DataSet(Sql, "KitchenNotevsItem_Item_Master", False)
            ' Lov_Dv is passed ByVal, so reassigning it here does not change the caller's view; if
            ' no item matches, Lov_Dv(0) throws and the catch shows the error.
            Lov_Dv = New DataView(Con_DataSet.Tables("KitchenNotevsItem_Item_Master"), "", "", DataViewRowState.CurrentRows)
            Txt_ItemName.Text = Lov_Dv(0)("Item_Name").ToString()
            Txt_ItemCode.Text = Lov_Dv(0)("Item_Code").ToString()
            ' The grid is searched only when a kitchen note code is entered, because only then
            ' does it hold that note's item list.
            If Not Val(Txt_Kitchenkode.Text) = 0 Then
                With Dgv_Item
                    Found = False
                    For RowNo As Integer = 0 To .RowCount - 1
                        If Val(.Item(FlexKit_Item_code, RowNo).Value) = Val(Txt_ItemCode.Text) Then
                            ' Selecting the FlexKit_Item_Select cell of the matching row and
                            ' focusing the grid shows the user the item that is already listed.
                            .CurrentCell = .Item(FlexKit_Item_Select, RowNo)
                            .CurrentCell.Selected = True
                            .Focus()
                            Found = True
                            Exit For
                        End If
                    Next
                    If Not Found Then
                        ' ErrMsg stays empty if the user answers No, so nothing is thrown. A
                        ' non-empty string returned by Insert_Kitchen_Note_vs_Item is raised so
                        ' that the catch block reports it.
                        If Bp_Confirm("Do you want to add " & vbLf & "<B>" & Txt_ItemName.Text & "</B> to this Kitchen Note list", "Add", MessageBoxIcon.Question, 1, "&Yes", "&No") = MsgBoxResult.Yes Then ErrMsg = Insert_Kitchen_Note_vs_Item()
                        If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)
                    End If
                End With
            End If
            ' Runs on every path that reaches it, so the grid shows any new link. With no note
            ' code, the list query filters on Kn_Code=0.
            Fill_KitchenNote_Item_List()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Item_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Only builds the distributor-item query and returns it as a string typed Object; it does not
    ''' run it. Only items with status 1 are included. The inner joins also leave out items whose
    ''' manufacturer, brand, category or floor has no matching master row.
    ''' </summary>
    Private Function Get_Dist_Item_Dtl_Query(ByVal Dist_Code As Long) As Object
        Dim Filter As String = ""
        Filter = Get_Default_Filter()
        Dim Query As String = ""
        Query = "select DistItem_Dist_Code as Dist_Code, DistItem_Item_Code as Code, Item_Id as Id, Item_Name as Name"
        ' The left join to purchases keeps items with no last transaction. Their null date becomes
        ' '', which SQL Server converts to a datetime in the year 1900.
        Query &= ", isnull(Purc_Date, '') as Purc_Date"
        Query &= ", DistItem_Cost, DistItem_Selling, DistItem_Mrp, DistItem_Dept"
        Query &= ", DistItem_Item_Disc_Perc, DistItem_Vat_Perc, DistItem_ROI, DistItem_TOT_Perc"
        Query &= " from Mast_Dist_Item_Dtl with (nolock)"
        Query &= " inner join (Select Item_Code, Item_Id, Item_Name,Item_Status,Item_Brand,Item_Cat_Major,Item_Cat_Minor,Item_Cat_Inter,Item_Mfr,Item_Floor from Mast_Item with (nolock)) itm on Item_Code = DistItem_Item_Code"
        Query &= " left outer join (Select Purc_No, Purc_Date from Tran_Purc_Head with (nolock)) Purc On Purc_No = DistItem_Last_Tran_No"
        Query &= " inner join (Select Mfr_Code, Mfr_Name from Mast_Mfr) Mfr on Mfr_Code = Item_Mfr"
        Query &= " inner join (Select Brand_Code, Brand_Name from Mast_Brand) Brand on Brand_Code = Item_Brand"
        Query &= " inner join (Select Maj_Code, Maj_Name from Mast_Category_Major) Maj on Maj_Code = Item_Cat_Major"
        Query &= " inner join (Select Min_Code, Min_Name from Mast_Category_Minor) Min on Min_Code = Item_Cat_Minor"
        Query &= " inner join (Select Int_Code, Int_Name from Mast_Category_Inter) Int on Int_Code = Item_Cat_Inter"
        Query &= " Inner join (Select Floor_Code,Floor_Name From Mast_Floor)Floor On Floor_Code=Item_Floor"
        Query = Query & " where DistItem_Dist_Code = " & Val(Dist_Code) & " and Item_Status=1 "
        ' The default filter is joined with "and", so it must be a bare condition without its own
        ' where.
        If Filter <> "" Then Query = Query & " and " & Filter
        Return Query
    End Function

    ''' <summary>
    ''' Copies a distributor-item view into the grid while advancing a progress bar. An empty view
    ''' returns at once, so the grid keeps whatever rows it already held.
    ''' </summary>
    Private Sub Fill_Dist_Item_Data(ByVal Lov_Dv As DataView)
        Try
            If Lov_Dv.Count = 0 Then Exit Sub
            With Dgv_Item
                .RowCount = Lov_Dv.Count
                PBar.Value = 0
                PBar.Maximum = Lov_Dv.Count
                PBar.Visible = True
                For RowNo As Integer = 0 To .RowCount - 1
                    .Item(FlexDistItem_Sno, RowNo).Value = RowNo + 1
                    .Item(FlexDistItem_Dist_Code, RowNo).Value = Val(Lov_Dv(RowNo)("Dist_Code") & "")
                    .Item(FlexDistItem_Item_Code, RowNo).Value = Val(Lov_Dv(RowNo)("Code") & "")
                    .Item(FlexDistItem_Item_Id, RowNo).Value = Trim(Lov_Dv(RowNo)("Id") & "")
                    .Item(FlexDistItem_Item_Name, RowNo).Value = Trim(Lov_Dv(RowNo)("Name") & "")
                    ' Dates before 2000 leave the date cell empty. This catches the year-1900
                    ' value produced for items never purchased, while other dates are written as
                    ' dd/MM/yyyy.
                    If Year(CDate(Lov_Dv(RowNo)("Purc_Date"))) < 2000 Then
                    Else
                        .Item(FlexDistItem_Last_Tran_Date, RowNo).Value = Format(Lov_Dv(RowNo)("Purc_Date"), "dd/MM/yyyy")
                    End If
                    ' A null cost gives "" and then Val gives 0, so a missing amount shows as zero
                    ' in Format_AmtWithPaise. The percentage columns below use the same amount
                    ' format.
                    .Item(FlexDistItem_Net_Cost, RowNo).Value = Format(Val(Lov_Dv(RowNo)("DistItem_Cost") & ""), Format_AmtWithPaise)
                    .Item(FlexDistItem_Selling, RowNo).Value = Format(Val(Lov_Dv(RowNo)("DistItem_Selling") & ""), Format_AmtWithPaise)
                    .Item(FlexDistItem_Mrp, RowNo).Value = Format(Val(Lov_Dv(RowNo)("DistItem_Mrp") & ""), Format_AmtWithPaise)
                    .Item(FlexDistItem_Dis_Perc, RowNo).Value = Format(Val(Lov_Dv(RowNo)("DistItem_Item_Disc_Perc") & ""), Format_AmtWithPaise)
                    .Item(FlexDistItem_Tax_Perc, RowNo).Value = Format(Val(Lov_Dv(RowNo)("DistItem_Vat_Perc") & ""), Format_AmtWithPaise)
                    .Item(FlexDistItem_ROI_Perc, RowNo).Value = Format(Val(Lov_Dv(RowNo)("DistItem_ROI") & ""), Format_AmtWithPaise)
                    .Item(FlexDistItem_TOT_Perc, RowNo).Value = Format(Val(Lov_Dv(RowNo)("DistItem_TOT_Perc") & ""), Format_AmtWithPaise)
                    .Item(FlexDistItem_Department, RowNo).Value = Lov_Dv(RowNo)("DistItem_Dept") & ""
                    ' Each loaded row starts unselected.
                    .Item(FlexDistItem_Select, RowNo).Value = 0
                    PBar.Value = RowNo + 1
                    ' DoEvents lets the form repaint and handle input on each row, so the progress
                    ' bar moves while a long list loads.
                    Application.DoEvents()
                Next
                PBar.Value = 0
                PBar.Visible = False
                Txt_ItemName.Focus()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Dist_Item_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens sales-commission record number Code for editing. The period dates and Scomcode are
    ''' taken from its first line, and each line is loaded into the grid. When no row comes back,
    ''' the dates, Scomcode and grid keep their previous values.
    ''' </summary>
    Private Sub Fill_Edit_Variant_Details(ByVal Code As Integer)
        Dim Dv As New DataView
        Try
            ' When no variant row matches the line's item and batch, var_id is null and the item
            ' name is shown in the tag column instead.
            Sql = "SELECT Scom_FrmDate,Scom_ToDate,Item_Code,Scom_No,Case When var_id is not null then Var_Id else Item_Name End Var_id,"
            Sql &= "Isnull(Brand_Name,'')Brand_Name,Isnull(Var_Design_Code,'') Var_Design_Code,Isnull(Colour_Name,'') Colour_Name,"
            Sql &= "Isnull(Size_Name,'') Size_Name,Isnull(Style_Name,'') Style_Name,"
            Sql &= "Isnull(Batch_cur_Stock,0)Batch_cur_Stock,Scom_type,Scom_value,Scom_Batch_code from MAst_Item With (NoLock)"
            Sql &= " Inner join Mast_Item_vs_SalesCom With (NoLock) on Item_Code=Scom_Code"
            Sql &= " Left outer join (Select Isnull(Brand_Name,'') Brand_Name,Isnull(Var_Design_Code,'') Var_Design_Code,Isnull(Colour_Name,'') Colour_Name,"
            Sql &= " Isnull(Size_Name,'') Size_Name,Isnull(Style_Name,'') Style_Name,var_id,Var_BatcHSum_code,Var_Item_code From View_item_variant_Dtl)"
            Sql &= " Variant on Var_Item_code=scom_code And Var_BatcHSum_code=Scom_Batch_Code "
            ' This batch join is a left join, so lines whose batch is missing still load, with
            ' stock 0 from the Isnull above.
            Sql &= " Left Outer join (Select Batch_code,Batch_cur_StocK From Mast_Item_Batch With (NoLock))Batch on Batch_code=Scom_Batch_code"
            Sql &= " where Scom_No=" & Code
            Con.Remove_DataTable("Item_Edit_Variant_Detail", False)
            Con.Fill_DataSet(Sql, "Item_Edit_Variant_Detail", False)
            Dv = New DataView(Con_DataSet.Tables("Item_Edit_Variant_Detail"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count > 0 Then
                ' CDate throws on a null date, and the catch below then stops the whole load.
                DtpFrmdt.Value = CDate(Dv(0)("Scom_FrmDate"))
                DtpTodt.Value = CDate(Dv(0)("Scom_Todate"))
                Scomcode = CInt(Dv(0)("Scom_No"))
                With Dgv_Item
                    ' The grid keeps its new row below the commission's rows.
                    .RowCount = Dv.Count + 1
                    For RowNo As Integer = 0 To Dv.Count - 1
                        .Item(FlexSman_Sno, RowNo).Value = RowNo + 1
                        .Item(FlexSman_Batch_code, RowNo).Value = Val(Dv(RowNo)("Scom_Batch_code") & "")
                        .Item(FlexSman_Stock, RowNo).Value = Val(Dv(RowNo)("Batch_Cur_Stock") & "")
                        .Item(FlexSman_Tag_No, RowNo).Value = Trim(Dv(RowNo)("var_Id") & "")
                        .Item(FlexSman_Brand, RowNo).Value = Trim(Dv(RowNo)("Brand_Name") & "")
                        .Item(FlexSman_Colour, RowNo).Value = Trim(Dv(RowNo)("Colour_Name") & "")
                        .Item(FlexSman_Design, RowNo).Value = Trim(Dv(RowNo)("Var_Design_Code") & "")
                        .Item(FlexSman_Size, RowNo).Value = Trim(Dv(RowNo)("Size_Name") & "")
                        .Item(FlexSman_Style, RowNo).Value = Trim(Dv(RowNo)("Style_Name") & "")
                        .Item(FlexSman_Item_code, RowNo).Value = Trim(Dv(RowNo)("Item_Code") & "")
                        .Item(FlexSman_Comm_Type, RowNo).Value = Dv(RowNo)("Scom_Type") & ""
                        .Item(FlexSman_Comm_Values, RowNo).Value = Dv(RowNo)("Scom_Value")
                    Next
                    ' The cursor starts on the first line's tag cell.
                    .First_Column = FlexSman_Tag_No
                    .Rows(0).Cells(FlexSman_Tag_No).Selected = True
                End With
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Edit_Variant_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
