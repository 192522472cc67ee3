Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Math
Imports Newtonsoft.Json
Imports ZendeNo

Module Mod_WebReport_Inventory
    ''' <summary>
    ''' Decides whether stock queries and column sets include batch numbers. Initiate recomputes it
    ''' on every report call, and the current-stock branches pass it to both the query builder and
    ''' the column setter so the rows and the declared columns stay in step.
    ''' </summary>
    Dim LCfg_Show_BatchNo As Boolean = False
    ''' <summary>
    ''' Only Initiate writes WholeSale. It resets the value to 0 on each call and raises it to 1
    ''' when a wholesale config is on.
    ''' </summary>
    Dim WholeSale As Integer = 0
    ''' <summary>
    ''' Refilled with the seven flags below by Check_Variant_Avail at the start of each public
    ''' function; because these are module fields, each report call overwrites what the previous
    ''' call left.
    ''' </summary>
    Private Is_Var_Avail As Boolean = False
    ''' <summary>
    ''' The variant flags are passed positionally and the callees take them in different orders:
    ''' Check_Variant_Avail takes Brand, Style, Design, Colour, Size; the stock refresh and stock
    ''' builders take Brand, Style, Size, Design, Colour; the detail builders take Brand, Style,
    ''' Colour, Size, Design. A swapped argument silently changes which variant columns appear.
    ''' </summary>
    Private Is_Var_Brand As Boolean = False
    Private Is_Var_Style As Boolean = False
    Private Is_Var_Design As Boolean = False
    Private Is_Var_Colour As Boolean = False
    Private Is_Var_Size As Boolean = False
    Private Is_Var_Gender As Boolean = False
    Private Is_Var_Material As Boolean = False

    ''' <summary>
    ''' Recomputes the two module flags from configuration at the start of each report call, so a
    ''' changed setting takes effect on the next request. Both flags are reset before they are
    ''' tested, which keeps a True or a 1 from an earlier call from surviving when its condition no
    ''' longer holds.
    ''' </summary>
    Private Sub Initiate()
        ' Reset first: without it a True left by an earlier call would survive after the display
        ' mode changes away from Batch_Summary.
        LCfg_Show_BatchNo = False
        ' Batch numbers are considered only for the Batch_Summary display mode; any other mode
        ' skips the database lookup and leaves the flag False.
        If Cfg_Stock_Display_By = Rep_Stock_Display_By.Batch_Summary Then
            ' Looks at the largest Item_Batch_Conf across all items. Appending an empty string
            ' turns a missing or NULL scalar, such as the maximum over an empty item table, into
            ' text that Val reads as 0. Example: a maximum of 2 gives Val 2 > 0 and turns batch
            ' display on; a maximum of 0 leaves it off.
            If Val(Con.GetValue("Select max(Item_Batch_Conf) from Mast_Item") & "") > 0 Then
                LCfg_Show_BatchNo = True
            End If
        End If
        WholeSale = 0
        ' Any one of the three configuration values equal to 1 is enough; Val turns empty or
        ' non-numeric settings into 0, so they never count. Example: values "0", "1", "0" set
        ' WholeSale to 1. Or, not OrElse, is used, so all three settings are read on every call.
        If (Val(Get_Config_Value(0, 1)) = 1 Or Val(Get_Config_Value(0, 2)) = 1) Or Val(Get_Config_Value(0, 3)) = 1 Then
            WholeSale = 1
        End If
    End Sub

#Region "Stock Report"
    ''' <summary>
    ''' Current-stock dispatcher: Repname selects one of many summary, grouped, ledger, non-moving,
    ''' expiry, level and tax layouts read from the temp data named by CursorName. FromDate and
    ''' ToDate reach the refresh step and, among the branches, only the ItemGrpSum and
    ''' ExpiryStockProSum queries. The reply is a JSON object, the node list, an empty string for an
    ''' unrecognised Repname, or error text starting with RunTimeErrorMsg.
    ''' </summary>
    Public Function WebReport_StockReport(Menuid As Integer, Repname As String, FromDate As Date, ToDate As Date, CursorName As String, CursorStatus As String) As String
        ' strout holds, in turn, the refresh error text, then the node JSON or the finished
        ' report. It starts empty, so a Repname that matches no Case returns "" when the refresh
        ' succeeded or was skipped.
        Dim strJsonCollumns As String = "", strJsonValues As String = "", strout As String = ""
        ' Passed unchanged as the second argument of every query builder below; nothing in this
        ' function moves it from 1.
        Dim lastcolumn As Integer = 1
        ' Each report branch replaces this view with a sorted one before anything is serialized.
        Dim dv As New DataView
        ' A new report object per call, handed to the chosen branch's Set_*_Columns routine and
        ' dropped in Finally.
        Dim Rep As Bp_Report = New Bp_Report(True)
        ' In-out text: the column setter receives it, and the code after each setter treats the
        ' value that comes back as enclosed by one leading and one trailing character, which it
        ' strips before splicing the rest into the reply.
        Dim bindingtype As String = "json"
        Dim Bill_Amt_cal As String = String.Empty, Itemcode As String = String.Empty
        Dim UnitId As String = String.Empty, StateCode As String = String.Empty
        ' Itemcode, StateCode and FilterCode stay empty for the whole call and All_Branch stays 1;
        ' they are fixed arguments to the refresh routine and the query builders, not inputs from
        ' the caller.
        Dim FilterCode As String = String.Empty
        Dim All_Branch As Integer = 1, RteWochargesAdded As Integer = 1
        ' All_Loc takes the value 1 from RteWochargesAdded and, in this module, only the
        ' current-stock refresh receives it.
        Dim All_Loc As Integer = RteWochargesAdded

        ' Every step sits inside Try so database, builder and serialization failures come back as
        ' error text rather than propagating.
        Try
            ' Must run before the query and column builders, which receive LCfg_Show_BatchNo.
            Initiate()
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Bill_Amt_cal = "Bill_Net_Amt"
            Else
                Bill_Amt_cal = "Bill_Net_Amt-bill_Vat_amt"
            End If
            ' Fills the module's variant flags before the refresh and the builders receive them;
            ' skipping it would reuse whatever the previous report call left.
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            ' An empty CursorStatus skips both the temp-table check and the rebuild, so the
            ' branches below read whatever the temp data named by CursorName already holds.
            If CursorStatus <> "" Then
                ' Runs for any non-empty status, for example "open", even when no rebuild follows.
                Check_Report_Temp_Table_Avail(CursorName)
                ' Case-insensitive match: "Refresh", "refresh" and "REFRESH" all rebuild, while
                ' "refreshed" or " refresh" with a leading space do not. ToString on a string
                ' returns the same text.
                If CursorStatus.ToUpper.ToString = "refresh".ToUpper.ToString Then
                    ' Rebuilds the stock temp data for the date range with the variant flags,
                    ' display mode, value mode and the fixed branch and location arguments. The
                    ' next lines treat an empty return as success and any other text as an error
                    ' message.
                    strout = Generate_Report_Stock(CursorName, FromDate, ToDate, StateCode, All_Branch, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, Cfg_Stock_Value_By, All_Loc)
                    ' A non-empty return is raised so the Catch below turns it into the standard
                    ' error reply; no report branch runs after a failed rebuild.
                    If strout <> "" Then
                        Throw New Exception(strout)
                    End If
                End If
            End If

            '1.Create Nodes
            Select Case Repname.ToUpper
                ' An empty Repname asks for the node list instead of a report. A Repname of
                ' Nothing fails at ToUpper inside Try and comes back as an error reply.
                Case "" 'Nodes
                    ' The node generator receives a fresh TreeView and the format hint "json".
                    Dim tv As New TreeView
                    Dim strNodes As String = "json"
                    ' The stock node generator also receives the display mode, which none of the
                    ' other node generators in this module do.
                    strout = Generate_Report_Nodes_Stock(tv, strNodes, Cfg_Stock_Display_By)
                    ' Accepts the generator's text only if it contains {"data":[ somewhere,
                    ' compared in lower case; InStr returns 0 when it is absent, and the whole
                    ' text is then raised as the error message. Example: {"data":[{...}]} passes
                    ' unchanged, while a plain database message is thrown. Trim on the literal
                    ' changes nothing.
                    If InStr(strout.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(strout)

                ' Product summary. Unlike most branches it passes FilterCode rather than a literal
                ' empty string as the last query argument, and it orders rows by Item_Code rather
                ' than by a name.
                Case "ProdSum".ToUpper
                    ' The query receives the same variant flags, display mode and batch flag as
                    ' the column setter below; changing one call's arguments without the other
                    ' leaves the declared columns out of step with the row fields.
                    Sql = Get_Report_Stock_Prodsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, FilterCode)
                    ' Removing the named table before filling keeps rows from an earlier request
                    ' out of this reply.
                    Con.Remove_DataTable("CurStk_ProdSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_ProdSum_Report") 'Actual Execution with temp table
                    ' An empty row filter keeps every row, the sort string orders them by
                    ' Item_Code, and CurrentRows leaves out rows marked deleted. The table name
                    ' must match the one just filled.
                    dv = New DataView(Con_DataSet.Tables("CurStk_ProdSum_Report"), "", "Item_Code", DataViewRowState.CurrentRows)
                    ' ToTable copies the rows in the view's sort order; Json.NET writes a
                    ' DataTable as an array of row objects keyed by column name, so the fragment
                    ' reads "data":[{"Item_Code":...},...], or "data":[] when the query returns no
                    ' rows.
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    ' Declares the report's columns on Rep and hands back, through bindingtype,
                    ' the column text spliced below.
                    Set_Report_Stock_Prodsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
                    ' Guard for the trim below: with an empty value the second Mid would receive a
                    ' negative length.
                    If bindingtype <> "" Then
                        ' Drops the first character: Mid from position 2 for Len-1 characters
                        ' returns everything after it. Example: "{abc}" (5 characters) becomes
                        ' "abc}".
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        ' Drops the last character: "abc}" becomes "abc". A one-character value
                        ' becomes "" at the previous step, and Mid with length -1 here raises an
                        ' ArgumentException that the Catch reports.
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    ' Splices the column text and the rows into one object: with "abc" and
                    ' "data":[...] the reply is {abc,"data":[...]}.
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Same steps as ProdSum with the age-summary query and columns; the last query
                ' argument is a literal empty string and rows are ordered by Item_Name.
                Case "AgeProdSum".ToUpper
                    Sql = Get_Report_Stock_Agesum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "")
                    Con.Remove_DataTable("CurStk_AgeProdSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_AgeProdSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_AgeProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Agesum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Manufacturer summary ordered by Mfr_Name; the query and columns receive the same
                ' flags as the product summary.
                Case "MfrSum".ToUpper
                    Sql = Get_Report_Stock_Mfrsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "")
                    Con.Remove_DataTable("CurStk_MfrSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_MfrSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_MfrSum_Report"), "", "Mfr_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Mfrsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Brand summary ordered by Brand_Name, with the same argument pattern as the
                ' manufacturer summary.
                Case "BrandSum".ToUpper
                    Sql = Get_Report_Stock_Brandsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "")
                    Con.Remove_DataTable("CurStk_BrandSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_BrandSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_BrandSum_Report"), "", "Brand_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Brandsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Major-group summary ordered by Maj_Name. The table name CurStk_MajorSum_Report
                ' must be identical in the remove, fill and view lines; a typo in only one of them
                ' leaves the view reading a missing or stale table.
                Case "MajorSum".ToUpper
                    Sql = Get_Report_Stock_Majsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "")
                    Con.Remove_DataTable("CurStk_MajorSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_MajorSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_MajorSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Majsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Minor-group summary ordered by Min_Name, built the same way as the major
                ' summary.
                Case "MinorSum".ToUpper
                    Sql = Get_Report_Stock_Minsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "")
                    Con.Remove_DataTable("CurStk_MinorSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_MinorSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_MinorSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Minsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Summary ordered by Int_Name, with the same argument pattern as the other group
                ' summaries.
                Case "InterSum".ToUpper
                    Sql = Get_Report_Stock_Intsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "")
                    Con.Remove_DataTable("CurStk_InterSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_InterSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_InterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Intsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Summary ordered by Floor_Name; its query and columns take the same flags as the
                ' other summaries.
                Case "FloorSum".ToUpper 'Report By Location
                    Sql = Get_Report_Stock_Floorsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "")
                    Con.Remove_DataTable("CurStk_FloorSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_FloorSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_FloorSum_Report"), "", "Floor_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Floorsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Grouped manufacturer summary. The query additionally receives
                ' Cfg_show_Short_Name, but the column setter below is called without it.
                Case "MfrGrpSum".ToUpper
                    Sql = Get_Report_Stock_MfrGrpsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
                    Con.Remove_DataTable("CurStk_MfrGrpSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_MfrGrpSum_Report") 'Actual Execution with temp table
                    ' Two-key sort: rows are ordered by Mfr_Name and, within one manufacturer, by
                    ' Item_Name. Example: (B, pen), (A, ink), (A, cap) come out as (A, cap), (A,
                    ' ink), (B, pen), so each manufacturer's items are contiguous and
                    ' alphabetical.
                    dv = New DataView(Con_DataSet.Tables("CurStk_MfrGrpSum_Report"), "", "Mfr_Name, Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_MfrGrpsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Grouped brand summary; as in the grouped manufacturer summary only the query
                ' receives Cfg_show_Short_Name, and rows sort by Brand_Name then Item_Name.
                Case "BrandGrpSum".ToUpper
                    Sql = Get_Report_Stock_BrandGrpsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
                    Con.Remove_DataTable("CurStk_BrandGrpSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_BrandGrpSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_BrandGrpSum_Report"), "", "Brand_Name, Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_BrandGrpsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Grouped major summary sorted by Maj_Name then Item_Name, with the same split of
                ' arguments between query and columns.
                Case "MajorGrpSum".ToUpper
                    Sql = Get_Report_Stock_MajGrpsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
                    Con.Remove_DataTable("CurStk_MajorGrpSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_MajorGrpSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_MajorGrpSum_Report"), "", "Maj_Name, Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_MajGrpsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Uses the ProdGrpsum query, column setter and table; like ProdSum it passes
                ' FilterCode and sorts by Item_Code, and it takes no short-name setting.
                Case "ItemGrpwithDtl".ToUpper
                    Sql = Get_Report_Stock_ProdGrpsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, FilterCode)
                    Con.Remove_DataTable("CurStk_ProdGrpSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_ProdGrpSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_ProdGrpSum_Report"), "", "Item_Code", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_ProdGrpsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Grouped minor summary sorted by Min_Name then Item_Name.
                Case "MinorGrpSum".ToUpper
                    Sql = Get_Report_Stock_MinGrpsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
                    Con.Remove_DataTable("CurStk_MinorGrpSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_MinorGrpSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_MinorGrpSum_Report"), "", "Min_Name, Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_MinGrpsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Grouped summary sorted by Int_Name then Item_Name; as in the other grouped
                ' summaries the column setter does not receive Cfg_show_Short_Name.
                Case "InterGrpSum".ToUpper
                    Sql = Get_Report_Stock_IntGrpsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
                    Con.Remove_DataTable("CurStk_InterGrpSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_InterGrpSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_InterGrpSum_Report"), "", "Int_Name, Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_IntGrpsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Stock by Dist_Name then Item_Name. Unlike the grouped summaries above, both the
                ' query and the column setter receive Cfg_show_Short_Name, so they follow the same
                ' short-name setting.
                Case "DistGrpSum".ToUpper
                    Sql = Get_Report_Stock_DistStock_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
                    Con.Remove_DataTable("CurStk_DistGrpSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_DistGrpSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_DistGrpSum_Report"), "", "Dist_Name, Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_DistStock_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo, Cfg_show_Short_Name)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Stored in StkLed_ProdSum_Report rather than a CurStk_ table and sorted by
                ' Item_Name; both query and columns take Cfg_show_Short_Name.
                Case "ProdLedSum".ToUpper
                    Sql = Get_Report_Stock_ProdLed_sum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
                    Con.Remove_DataTable("StkLed_ProdSum_Report")
                    Con.Fill_DataSet(Sql, "StkLed_ProdSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("StkLed_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_ProdLed_sum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo, Cfg_show_Short_Name)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' One of only two report branches here whose query receives FromDate and ToDate,
                ' the other being ExpiryStockProSum.
                Case "ItemGrpSum".ToUpper
                    Sql = Get_Report_Stock_ItemGrpsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", FromDate, ToDate)
                    Con.Remove_DataTable("CurStk_ItemGrpSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_ItemGrpSum_Report") 'Actual Execution with temp table
                    ' Sorting by Item_Name then Tran_dt lists each item's rows in date order,
                    ' oldest first.
                    dv = New DataView(Con_DataSet.Tables("CurStk_ItemGrpSum_Report"), "", "Item_Name,Tran_dt", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_ItemGrpsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Grouped ledger summary by Mfr_Name then Item_Name; in this and the next three
                ' ledger groupings the query and the column setter both receive
                ' Cfg_show_Short_Name.
                Case "ProdLedMfrGrpSum".ToUpper
                    Sql = Get_Report_Stock_ProdLed_MfrGrpsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
                    Con.Remove_DataTable("CurStk_ProdLedMfrGrpSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_ProdLedMfrGrpSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_ProdLedMfrGrpSum_Report"), "", "Mfr_Name, Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_ProdLed_MfrGrpsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo, Cfg_show_Short_Name)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Same as the ledger manufacturer grouping, keyed by Brand_Name then Item_Name.
                Case "ProdLedBrandGrpSum".ToUpper
                    Sql = Get_Report_Stock_ProdLed_BrandGrpsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
                    Con.Remove_DataTable("CurStk_ProdLedBrandGrpSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_ProdLedBrandGrpSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_ProdLedBrandGrpSum_Report"), "", "Brand_Name, Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_ProdLed_BrandGrpsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo, Cfg_show_Short_Name)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Ledger grouping keyed by Maj_Name then Item_Name.
                Case "ProdLedMajorGrpSum".ToUpper
                    Sql = Get_Report_Stock_ProdLed_MajGrpsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
                    Con.Remove_DataTable("CurStk_ProdLedMajorGrpSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_ProdLedMajorGrpSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_ProdLedMajorGrpSum_Report"), "", "Maj_Name, Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_ProdLed_MajGrpsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo, Cfg_show_Short_Name)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Ledger grouping keyed by Min_Name then Item_Name.
                Case "ProdLedMinorGrpSum".ToUpper
                    Sql = Get_Report_Stock_ProdLed_MinGrpsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
                    Con.Remove_DataTable("CurStk_ProdLedMinorGrpSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_ProdLedMinorGrpSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_ProdLedMinorGrpSum_Report"), "", "Min_Name, Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_ProdLed_MinGrpsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo, Cfg_show_Short_Name)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Ledger grouping keyed by Int_Name then Item_Name.
                Case "ProdLedInterGrpSum".ToUpper
                    Sql = Get_Report_Stock_ProdLed_IntGrpsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
                    Con.Remove_DataTable("CurStk_ProdLedInterGrpSum_Report")
                    Con.Fill_DataSet(Sql, "CurStk_ProdLedInterGrpSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_ProdLedInterGrpSum_Report"), "", "Int_Name, Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_ProdLed_IntGrpsum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo, Cfg_show_Short_Name)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Detail report whose query receives only CursorName, lastcolumn and Itemcode and
                ' whose column setter receives only Rep and bindingtype; none of the flags or
                ' settings passed to the other branches are handed to it.
                Case "ProdLedMajorDtl".ToUpper
                    Sql = Get_Report_Stock_ProdLed_MajDtl_Query(CursorName, lastcolumn, Itemcode)
                    Con.Remove_DataTable("CurStk_ProdLedMajorDetail_Report")
                    Con.Fill_DataSet(Sql, "CurStk_ProdLedMajorDetail_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_ProdLedMajorDetail_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_ProdLed_MajDtl_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Non-moving product summary; it takes the full flag set plus Cfg_show_Short_Name,
                ' unlike the other non-moving branches below.
                Case "NonMovProdSum".ToUpper
                    Sql = Get_Report_Stock_Nonmov_Prodsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
                    Con.Remove_DataTable("NonMovStk_ProdSum_Report")
                    Con.Fill_DataSet(Sql, "NonMovStk_ProdSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("NonMovStk_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_NonMov_ProdSum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo, Cfg_show_Short_Name)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Non-moving manufacturer summary. Its query takes only the display mode after the
                ' three common arguments, and its column setter is called without any of the
                ' flags.
                Case "NonMovMfrSum".ToUpper
                    Sql = Get_Report_Stock_NonMov_Mfrsum_Query(CursorName, lastcolumn, Itemcode, Cfg_Stock_Display_By)
                    Con.Remove_DataTable("NonMovStk_MfrSum_Report")
                    Con.Fill_DataSet(Sql, "NonMovStk_MfrSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("NonMovStk_MfrSum_Report"), "", "Mfr_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_NonMov_Mfrsum_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Non-moving brand summary sorted by Brand_Name, with the same reduced arguments
                ' as the non-moving manufacturer summary.
                Case "NonMovBrandSum".ToUpper
                    Sql = Get_Report_Stock_NonMov_Brandsum_Query(CursorName, lastcolumn, Itemcode, Cfg_Stock_Display_By)
                    Con.Remove_DataTable("NonMovStk_BrandSum_Report")
                    Con.Fill_DataSet(Sql, "NonMovStk_BrandSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("NonMovStk_BrandSum_Report"), "", "Brand_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_NonMov_Brandsum_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Non-moving major summary sorted by Maj_Name, reduced arguments.
                Case "NonMovMajorSum".ToUpper
                    Sql = Get_Report_Stock_NonMov_Majsum_Query(CursorName, lastcolumn, Itemcode, Cfg_Stock_Display_By)
                    Con.Remove_DataTable("NonMovStk_MajorSum_Report")
                    Con.Fill_DataSet(Sql, "NonMovStk_MajorSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("NonMovStk_MajorSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_NonMov_Majsum_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Non-moving minor summary sorted by Min_Name, reduced arguments.
                Case "NonMovMinorSum".ToUpper
                    Sql = Get_Report_Stock_NonMov_Minsum_Query(CursorName, lastcolumn, Itemcode, Cfg_Stock_Display_By)
                    Con.Remove_DataTable("NonMovStk_MinorSum_Report")
                    Con.Fill_DataSet(Sql, "NonMovStk_MinorSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("NonMovStk_MinorSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_NonMov_Minsum_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Non-moving summary sorted by Int_Name, the last of the reduced-argument
                ' non-moving branches.
                Case "NonMovInterSum".ToUpper
                    Sql = Get_Report_Stock_NonMov_Intsum_Query(CursorName, lastcolumn, Itemcode, Cfg_Stock_Display_By)
                    Con.Remove_DataTable("NonMovStk_InterSum_Report")
                    Con.Fill_DataSet(Sql, "NonMovStk_InterSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("NonMovStk_InterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_NonMov_Intsum_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Expired-stock product summary with the full flag set and the short-name setting,
                ' sorted by Item_Name.
                Case "ExpiredStockProSum".ToUpper
                    Sql = Get_Report_Stock_Expired_Prodsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name)
                    Con.Remove_DataTable("ExpiredStk_ProdSum_Report")
                    Con.Fill_DataSet(Sql, "ExpiredStk_ProdSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("ExpiredStk_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Expired_ProdSum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo, Cfg_show_Short_Name)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Expiry product summary; its query also receives FromDate and ToDate, which is
                ' its only argument difference from ExpiredStockProSum, and its column setter
                ' takes the same arguments.
                Case "ExpiryStockProSum".ToUpper
                    Sql = Get_Report_Stock_Expiry_Prodsum_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Without_TAg, Cfg_Stock_Display_By, LCfg_Show_BatchNo, "", Cfg_show_Short_Name, FromDate, ToDate)
                    Con.Remove_DataTable("ExpiryStk_ProdSum_Report")
                    Con.Fill_DataSet(Sql, "ExpiryStk_ProdSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("ExpiryStk_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Expiry_ProdSum_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material, Cfg_Stock_Display_By, LCfg_Show_BatchNo, Cfg_show_Short_Name)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Items below minimum level, sorted by Item_Name; the query takes only the display
                ' mode beyond the common arguments and the columns take no flags.
                Case "StockBelowMinLevel".ToUpper
                    Sql = Get_Report_Stock_Blw_Min_Query(CursorName, lastcolumn, Itemcode, Cfg_Stock_Display_By)
                    Con.Remove_DataTable("CurStk_Below_Min_Report")
                    Con.Fill_DataSet(Sql, "CurStk_Below_Min_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_Below_Min_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Blw_Min_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Counterpart of the below-minimum report for the above-maximum case, with the
                ' same argument pattern.
                Case "StockAboveMaxLevel".ToUpper
                    Sql = Get_Report_Stock_Abv_Max_Query(CursorName, lastcolumn, Itemcode, Cfg_Stock_Display_By)
                    Con.Remove_DataTable("CurStk_Above_Max_Report")
                    Con.Fill_DataSet(Sql, "CurStk_Above_Max_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("CurStk_Above_Max_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Abv_Max_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Tax-wise current stock; its table name CurStk_Taxwise_Stock breaks the _Report
                ' suffix pattern, so it must be copied exactly in the remove, fill and view lines.
                Case "TaxCurStock".ToUpper
                    Sql = Get_Report_Stock_Tax_Wise_Query(CursorName, lastcolumn, Itemcode, Cfg_Stock_Display_By)
                    Con.Remove_DataTable("CurStk_Taxwise_Stock")
                    Con.Fill_DataSet(Sql, "CurStk_Taxwise_Stock") 'Actual Execution with temp table
                    ' Sorting by Tax_Perc follows the column's data type: a numeric column orders
                    ' 5 before 12, while a text column would order "12" before "5".
                    dv = New DataView(Con_DataSet.Tables("CurStk_Taxwise_Stock"), "", "Tax_Perc", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Tax_wise_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

            End Select
        Catch ex As Exception
            ' Errors are returned, not thrown: the reply is RunTimeErrorMsg followed by the
            ' message, whether the message came from a generator's error text or from a database
            ' or JSON failure. Returning here still runs the Finally block.
            Return RunTimeErrorMsg & ex.Message
        Finally
            ' Runs on both the normal and the error path, releasing this call's reference to the
            ' report object.
            Rep = Nothing
        End Try
        ' Reached only when nothing failed: the report JSON, the node JSON, or an empty string
        ' when Repname matched no Case.
        Return strout
    End Function
#End Region

#Region "Wastage Report"
    ''' <summary>
    ''' Wastage dispatcher with the same six parameters and the same refresh, node and branch
    ''' pipeline as the stock report. Its summaries sort by a name column, its detail branch by
    ''' Wast_No and Wast_Ref_No, and only the detail branch receives variant flags.
    ''' </summary>
    Public Function WebReport_WastageReport(Menuid As Integer, Repname As String, FromDate As Date, ToDate As Date, CursorName As String, CursorStatus As String) As String
        Dim strJsonCollumns As String = "", strJsonValues As String = "", strout As String = ""
        Dim lastcolumn As Integer = 1
        Dim dv As New DataView
        Dim Rep As Bp_Report = New Bp_Report(True)
        ' Starts as "json" and comes back from the column setter as enclosed text, trimmed the
        ' same way as in the stock report before splicing.
        Dim bindingtype As String = "json"
        Dim Bill_Amt_cal As String = String.Empty, Itemcode As String = String.Empty
        Dim UnitId As String = String.Empty, StateCode As String = String.Empty
        Dim FilterCode As String = String.Empty
        Dim All_Branch As Integer = 1, RteWochargesAdded As Integer = 1
        Dim All_Loc As Integer = RteWochargesAdded
        Try
            ' Resets the batch and wholesale flags as every public function here does, before the
            ' variant check and the refresh.
            Initiate()
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Bill_Amt_cal = "Bill_Net_Amt"
            Else
                Bill_Amt_cal = "Bill_Net_Amt-bill_Vat_amt"
            End If
            ' Refills the shared variant flags; the wastage refresh and the detail branch receive
            ' them.
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            ' Same cursor rule as the stock report: an empty status reads existing temp data, any
            ' other value checks the temp table, and only "refresh" in any letter case rebuilds
            ' it.
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper.ToString = "refresh".ToUpper.ToString Then
                    ' Rebuilds the wastage temp data; unlike the stock refresh it takes no display
                    ' mode, value mode or location argument.
                    strout = Generate_Report_Stock_Wastage(CursorName, FromDate, ToDate, StateCode, All_Branch, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                    ' Error text from the rebuild is raised so it returns through the Catch.
                    If strout <> "" Then
                        Throw New Exception(strout)
                    End If
                End If
            End If

            '1.Create Nodes
            Select Case Repname.ToUpper
                ' An empty Repname returns the wastage node list; this node generator takes no
                ' display mode.
                Case "" 'Nodes
                    Dim tv As New TreeView
                    Dim strNodes As String = "json"
                    strout = Generate_Report_Nodes_Stock_Wastage(tv, strNodes)
                    ' Same {"data":[ check as the stock nodes: any other reply is raised as an
                    ' error.
                    If InStr(strout.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(strout)

                ' Wastage product summary sorted by Item_Name; the summary queries in this
                ' function take only CursorName, lastcolumn and Itemcode, and their column setters
                ' take only Rep and bindingtype.
                Case "WastProdSum".ToUpper
                    Sql = Get_Report_Stock_Wastage_ProdSum_Query(CursorName, lastcolumn, Itemcode)
                    ' The table of this name is dropped before filling, as in every branch, so the
                    ' view sees only this request's rows.
                    Con.Remove_DataTable("Wastage_ProdSum_Report")
                    Con.Fill_DataSet(Sql, "Wastage_ProdSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("Wastage_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Wastage_ProdSum_Columns(Rep, bindingtype)
                    ' Strip the enclosing characters before splicing; a one-character value would
                    ' fail the second Mid with a negative length.
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Wastage summary sorted by Mfr_Name.
                Case "WastMfrSum".ToUpper
                    Sql = Get_Report_Stock_Wastage_MfrSum_Query(CursorName, lastcolumn, Itemcode)
                    Con.Remove_DataTable("Wastage_MfrSum_Report")
                    Con.Fill_DataSet(Sql, "Wastage_MfrSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("Wastage_MfrSum_Report"), "", "Mfr_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Wastage_MfrSum_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Wastage summary sorted by Brand_Name.
                Case "WastBrandSum".ToUpper
                    Sql = Get_Report_Stock_Wastage_BrandSum_Query(CursorName, lastcolumn, Itemcode)
                    Con.Remove_DataTable("Wastage_BrandSum_Report")
                    Con.Fill_DataSet(Sql, "Wastage_BrandSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("Wastage_BrandSum_Report"), "", "Brand_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Wastage_BrandSum_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Wastage summary sorted by Maj_Name.
                Case "WastMajorSum".ToUpper
                    Sql = Get_Report_Stock_Wastage_MajorSum_Query(CursorName, lastcolumn, Itemcode)
                    Con.Remove_DataTable("Wastage_MajorSum_Report")
                    Con.Fill_DataSet(Sql, "Wastage_MajorSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("Wastage_MajorSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Wastage_MajorSum_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Wastage summary sorted by Min_Name.
                Case "WastMinorSum".ToUpper
                    Sql = Get_Report_Stock_Wastage_MinorSum_Query(CursorName, lastcolumn, Itemcode)
                    Con.Remove_DataTable("Wastage_MinorSum_Report")
                    Con.Fill_DataSet(Sql, "Wastage_MinorSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("Wastage_MinorSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Wastage_MinorSum_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Wastage summary sorted by Int_Name.
                Case "WastInterSum".ToUpper
                    Sql = Get_Report_Stock_Wastage_InterSum_Query(CursorName, lastcolumn, Itemcode)
                    Con.Remove_DataTable("Wastage_InterSum_Report")
                    Con.Fill_DataSet(Sql, "Wastage_InterSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("Wastage_InterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Wastage_InterSum_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Wastage detail. Its query and column setter take the variant flags in the order
                ' Brand, Style, Colour, Size, Design, Gender, Material, which differs from the
                ' stock builders' order; keep the two calls identical.
                Case "WastProdDtl".ToUpper
                    Sql = Get_Report_Stock_Wastage_ProdDtl_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    Con.Remove_DataTable("Wastage_ProdDtl_Report")
                    Con.Fill_DataSet(Sql, "Wastage_ProdDtl_Report") 'Actual Execution with temp table
                    ' Rows order by Wast_No and then Wast_Ref_No, so entries sharing a number
                    ' appear together.
                    dv = New DataView(Con_DataSet.Tables("Wastage_ProdDtl_Report"), "", "Wast_No, Wast_Ref_No", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Wastage_ProdDtl_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"
            End Select
        Catch ex As Exception
            ' Error reply built the same way as in the stock report; Finally still runs.
            Return RunTimeErrorMsg & ex.Message
        Finally
            ' Releases the report object on both paths.
            Rep = Nothing
        End Try
        ' Empty when Repname matched no wastage branch and the refresh, if any, succeeded.
        Return strout
    End Function
#End Region

#Region "Opening Report"
    ''' <summary>
    ''' Opening-stock dispatcher, structured like the wastage report: summaries by product,
    ''' manufacturer, brand and the three groups, plus one detail branch sorted by Open_No and
    ''' Open_Ref_No.
    ''' </summary>
    Public Function WebReport_OpenReport(Menuid As Integer, Repname As String, FromDate As Date, ToDate As Date, CursorName As String, CursorStatus As String) As String
        Dim strJsonCollumns As String = "", strJsonValues As String = "", strout As String = ""
        Dim lastcolumn As Integer = 1
        Dim dv As New DataView
        Dim Rep As Bp_Report = New Bp_Report(True)
        Dim bindingtype As String = "json"
        Dim Bill_Amt_cal As String = String.Empty, Itemcode As String = String.Empty
        Dim UnitId As String = String.Empty, StateCode As String = String.Empty
        Dim FilterCode As String = String.Empty
        Dim All_Branch As Integer = 1, RteWochargesAdded As Integer = 1
        Dim All_Loc As Integer = RteWochargesAdded
        Try
            ' Same setup order as the other reports: flags first, then variants, then any refresh.
            Initiate()
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Bill_Amt_cal = "Bill_Net_Amt"
            Else
                Bill_Amt_cal = "Bill_Net_Amt-bill_Vat_amt"
            End If
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            ' An empty status skips the check and rebuild; "refresh" in any letter case rebuilds
            ' the opening data.
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper.ToString = "refresh".ToUpper.ToString Then
                    ' Opening rebuild; takes the dates, the fixed state code and branch value, and
                    ' the variant flags, but no display mode.
                    strout = Generate_Report_Stock_Opening(CursorName, FromDate, ToDate, StateCode, All_Branch, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                    ' Non-empty text means the rebuild failed, and it is reported through the
                    ' Catch.
                    If strout <> "" Then
                        Throw New Exception(strout)
                    End If
                End If
            End If

            '1.Create Nodes
            Select Case Repname.ToUpper
                ' Node list for the opening report.
                Case "" 'Nodes
                    Dim tv As New TreeView
                    Dim strNodes As String = "json"
                    strout = Generate_Report_Nodes_Stock_Opening(tv, strNodes)
                    ' Rejects any node reply lacking {"data":[ by raising it.
                    If InStr(strout.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(strout)

                ' Opening product summary sorted by Item_Name; the opening summary builders take
                ' no variant flags.
                Case "OpenProdSum".ToUpper
                    Sql = Get_Report_Stock_Opening_ProdSum_Query(CursorName, lastcolumn, Itemcode)
                    Con.Remove_DataTable("Opening_ProdSum_Report")
                    Con.Fill_DataSet(Sql, "Opening_ProdSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("Opening_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Opening_ProdSum_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' The builders here are named Opening_Mfr while the Case label and table use
                ' MfrSum; only the table name string links the fill to the view, so it must match
                ' in both places.
                Case "OpenMfrSum".ToUpper
                    Sql = Get_Report_Stock_Opening_Mfr_Query(CursorName, lastcolumn, Itemcode)
                    Con.Remove_DataTable("Opening_MfrSum_Report")
                    Con.Fill_DataSet(Sql, "Opening_MfrSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("Opening_MfrSum_Report"), "", "Mfr_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Opening_Mfr_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Opening totals sorted by Brand_Name.
                Case "OpenBrandSum".ToUpper
                    Sql = Get_Report_Stock_Opening_Brand_Query(CursorName, lastcolumn, Itemcode)
                    Con.Remove_DataTable("Opening_BrandSum_Report")
                    Con.Fill_DataSet(Sql, "Opening_BrandSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("Opening_BrandSum_Report"), "", "Brand_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Opening_Brand_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Opening totals sorted by Maj_Name.
                Case "OpenMajorSum".ToUpper
                    Sql = Get_Report_Stock_Opening_Major_Query(CursorName, lastcolumn, Itemcode)
                    Con.Remove_DataTable("Opening_MajorSum_Report")
                    Con.Fill_DataSet(Sql, "Opening_MajorSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("Opening_MajorSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Opening_Major_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Opening totals sorted by Min_Name.
                Case "OpenMinorSum".ToUpper
                    Sql = Get_Report_Stock_Opening_Minor_Query(CursorName, lastcolumn, Itemcode)
                    Con.Remove_DataTable("Opening_MinorSum_Report")
                    Con.Fill_DataSet(Sql, "Opening_MinorSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("Opening_MinorSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Opening_Minor_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Opening totals sorted by Int_Name.
                Case "OpenInterSum".ToUpper
                    Sql = Get_Report_Stock_Opening_Inter_Query(CursorName, lastcolumn, Itemcode)
                    Con.Remove_DataTable("Opening_InterSum_Report")
                    Con.Fill_DataSet(Sql, "Opening_InterSum_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("Opening_InterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Opening_Inter_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                ' Opening detail; variant flags go in the Brand, Style, Colour, Size, Design
                ' order, identical in the query and column calls.
                Case "OpenProdDtl".ToUpper
                    Sql = Get_Report_Stock_Opening_ProdDtl_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    Con.Remove_DataTable("Opening_ProdDtl_Report")
                    Con.Fill_DataSet(Sql, "Opening_ProdDtl_Report") 'Actual Execution with temp table
                    ' Sorted by Open_No then Open_Ref_No.
                    dv = New DataView(Con_DataSet.Tables("Opening_ProdDtl_Report"), "", "Open_No, Open_Ref_No", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Opening_ProdDtl_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"
            End Select
        Catch ex As Exception
            ' Error reply; Finally still runs.
            Return RunTimeErrorMsg & ex.Message
        Finally
            Rep = Nothing
        End Try
        ' Report JSON, node JSON, or empty for an unmatched Repname.
        Return strout
    End Function
#End Region

#Region "StockUpdtae Report"
    ''' <summary>
    ''' Stock-update dispatcher: besides the node list it serves a single detail report,
    ''' StkUpdtProdDtl.
    ''' </summary>
    Public Function WebReport_StockUpdateReport(Menuid As Integer, Repname As String, FromDate As Date, ToDate As Date, CursorName As String, CursorStatus As String) As String
        Dim strJsonCollumns As String = "", strJsonValues As String = "", strout As String = ""
        Dim lastcolumn As Integer = 1
        Dim dv As New DataView
        Dim Rep As Bp_Report = New Bp_Report(True)
        Dim bindingtype As String = "json"
        Dim Bill_Amt_cal As String = String.Empty, Itemcode As String = String.Empty
        Dim UnitId As String = String.Empty, StateCode As String = String.Empty
        Dim FilterCode As String = String.Empty
        Dim All_Branch As Integer = 1, RteWochargesAdded As Integer = 1
        Dim All_Loc As Integer = RteWochargesAdded
        Try
            ' Flag setup as in the other reports, ahead of the variant check and refresh.
            Initiate()
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Bill_Amt_cal = "Bill_Net_Amt"
            Else
                Bill_Amt_cal = "Bill_Net_Amt-bill_Vat_amt"
            End If
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            ' Cursor handling identical to the other reports.
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper.ToString = "refresh".ToUpper.ToString Then
                    ' Rebuilds stock-update temp data with the variant flags; returned error text
                    ' stops the call.
                    strout = Generate_Report_Stock_Update(CursorName, FromDate, ToDate, StateCode, All_Branch, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                    If strout <> "" Then
                        Throw New Exception(strout)
                    End If
                End If
            End If

            '1.Create Nodes
            Select Case Repname.ToUpper
                ' Node list for stock updates.
                Case "" 'Nodes
                    Dim tv As New TreeView
                    Dim strNodes As String = "json"
                    strout = Generate_Report_Nodes_Stock_Update(tv, strNodes)
                    ' A node reply without {"data":[ is raised as an error.
                    If InStr(strout.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(strout)

                ' Detail rows; the flags go in the Brand, Style, Colour, Size, Design order to
                ' both builders.
                Case "StkUpdtProdDtl".ToUpper
                    Sql = Get_Report_Stock_Update_ProdDtl_Query(CursorName, lastcolumn, Itemcode, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    Con.Remove_DataTable("StkUpdt_ProdDtl_Report")
                    Con.Fill_DataSet(Sql, "StkUpdt_ProdDtl_Report") 'Actual Execution with temp table
                    ' Rows ordered by StkUpdt_No then StkUpdt_Ref_No.
                    dv = New DataView(Con_DataSet.Tables("StkUpdt_ProdDtl_Report"), "", "StkUpdt_No, StkUpdt_Ref_No", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Update_ProdDtl_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    ' Same enclosing-character trim as every other branch.
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

            End Select
        Catch ex As Exception
            ' Error reply; Finally still runs.
            Return RunTimeErrorMsg & ex.Message
        Finally
            Rep = Nothing
        End Try
        ' Empty when Repname is neither empty nor StkUpdtProdDtl and nothing failed.
        Return strout
    End Function

#End Region

#Region "Price Update Report"
    ''' <summary>
    ''' Price-update dispatcher with one detail report; it is the only function here whose builders
    ''' receive WholeSale.
    ''' </summary>
    Public Function WebReport_PriceUpdateReport(Menuid As Integer, Repname As String, FromDate As Date, ToDate As Date, CursorName As String, CursorStatus As String) As String
        Dim strJsonCollumns As String = "", strJsonValues As String = "", strout As String = ""
        Dim lastcolumn As Integer = 1
        Dim dv As New DataView
        Dim Rep As Bp_Report = New Bp_Report(True)
        Dim bindingtype As String = "json"
        Dim Bill_Amt_cal As String = String.Empty, Itemcode As String = String.Empty
        Dim UnitId As String = String.Empty, StateCode As String = String.Empty
        Dim FilterCode As String = String.Empty
        Dim All_Branch As Integer = 1, RteWochargesAdded As Integer = 1
        Dim All_Loc As Integer = RteWochargesAdded
        Try
            ' Initiate sets WholeSale to 0 or 1 here, and the detail branch passes that value to
            ' both its query and its column setter.
            Initiate()
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Bill_Amt_cal = "Bill_Net_Amt"
            Else
                Bill_Amt_cal = "Bill_Net_Amt-bill_Vat_amt"
            End If
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper.ToString = "refresh".ToUpper.ToString Then
                    ' Rebuilds the price-change temp data for the date range with the variant
                    ' flags.
                    strout = Generate_Report_Stock_Pricechange(CursorName, FromDate, ToDate, StateCode, All_Branch, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                    If strout <> "" Then
                        Throw New Exception(strout)
                    End If
                End If
            End If

            '1.Create Nodes
            Select Case Repname.ToUpper
                ' Node list for price updates.
                Case "" 'Nodes
                    Dim tv As New TreeView
                    Dim strNodes As String = "json"
                    strout = Generate_Report_Nodes_Stock_Pricechange(tv, strNodes)
                    If InStr(strout.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(strout)

                ' Query and columns both receive WholeSale, so both see the same value for this
                ' request.
                Case "SPUpdtProdDtl".ToUpper
                    Sql = Get_Report_Stock_Sp_ProdDtl_Query(CursorName, lastcolumn, Itemcode, WholeSale)
                    Con.Remove_DataTable("SPUpdt_ProdDtl_Report")
                    Con.Fill_DataSet(Sql, "SPUpdt_ProdDtl_Report") 'Actual Execution with temp table
                    ' Rows ordered by SPUpdt_Date then Ts, so updates on the same date follow Ts
                    ' order.
                    dv = New DataView(Con_DataSet.Tables("SPUpdt_ProdDtl_Report"), "", "SPUpdt_Date, Ts", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_Sp_ProdDtl_Columns(Rep, bindingtype, WholeSale)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

            End Select
        Catch ex As Exception
            ' Error reply; Finally still runs.
            Return RunTimeErrorMsg & ex.Message
        Finally
            Rep = Nothing
        End Try
        ' Empty when Repname matches neither the node request nor SPUpdtProdDtl.
        Return strout
    End Function
#End Region

#Region "PriceConfirm Report"
    ''' <summary>
    ''' Price-confirmation dispatcher with one detail report sorted by Pc_No.
    ''' </summary>
    Public Function WebReport_PriceConfirmReport(Menuid As Integer, Repname As String, FromDate As Date, ToDate As Date, CursorName As String, CursorStatus As String) As String
        Dim strJsonCollumns As String = "", strJsonValues As String = "", strout As String = ""
        Dim lastcolumn As Integer = 1
        Dim dv As New DataView
        Dim Rep As Bp_Report = New Bp_Report(True)
        Dim bindingtype As String = "json"
        Dim Bill_Amt_cal As String = String.Empty, Itemcode As String = String.Empty
        Dim UnitId As String = String.Empty, StateCode As String = String.Empty
        Dim FilterCode As String = String.Empty
        Dim All_Branch As Integer = 1, RteWochargesAdded As Integer = 1
        Dim All_Loc As Integer = RteWochargesAdded
        Try
            ' Standard setup before the refresh.
            Initiate()
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Bill_Amt_cal = "Bill_Net_Amt"
            Else
                Bill_Amt_cal = "Bill_Net_Amt-bill_Vat_amt"
            End If
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper.ToString = "refresh".ToUpper.ToString Then
                    ' The price-confirmation rebuild takes only the cursor name, dates, state code
                    ' and branch value, without variant flags.
                    strout = Generate_Report_Stock_priceconfirm(CursorName, FromDate, ToDate, StateCode, All_Branch)
                    If strout <> "" Then
                        Throw New Exception(strout)
                    End If
                End If
            End If

            '1.Create Nodes
            Select Case Repname.ToUpper
                ' Node list for price confirmation.
                Case "" 'Nodes
                    Dim tv As New TreeView
                    Dim strNodes As String = "json"
                    strout = Generate_Report_Nodes_Stock_Priceconfirm(tv, strNodes)
                    If InStr(strout.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(strout)

                ' Detail query and columns take no flags; rows are ordered by Pc_No.
                Case "PriceConfirmDtl".ToUpper
                    Sql = Get_Report_Stock_pricecnfm_ProdDtl_Query(CursorName, lastcolumn, Itemcode)
                    Con.Remove_DataTable("Price_Confirm_Report")
                    Con.Fill_DataSet(Sql, "Price_Confirm_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("Price_Confirm_Report"), "", "Pc_No", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_pricecnfm_ProdDtl_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

            End Select
        Catch ex As Exception
            ' Error reply; Finally still runs.
            Return RunTimeErrorMsg & ex.Message
        Finally
            Rep = Nothing
        End Try
        ' Report JSON, node JSON, or empty for an unmatched Repname.
        Return strout
    End Function
#End Region

#Region "Location Report"
    ''' <summary>
    ''' Location-transfer dispatcher with a summary and a detail report, both sorted by Loca_No.
    ''' </summary>
    Public Function WebReport_LocationReport(Menuid As Integer, Repname As String, FromDate As Date, ToDate As Date, CursorName As String, CursorStatus As String) As String
        Dim strJsonCollumns As String = "", strJsonValues As String = "", strout As String = ""
        Dim lastcolumn As Integer = 1
        Dim dv As New DataView
        Dim Rep As Bp_Report = New Bp_Report(True)
        Dim bindingtype As String = "json"
        Dim Bill_Amt_cal As String = String.Empty, Itemcode As String = String.Empty
        Dim UnitId As String = String.Empty, StateCode As String = String.Empty
        Dim FilterCode As String = String.Empty
        Dim All_Branch As Integer = 1, RteWochargesAdded As Integer = 1
        Dim All_Loc As Integer = RteWochargesAdded
        Try
            ' Standard setup before the refresh.
            Initiate()
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Bill_Amt_cal = "Bill_Net_Amt"
            Else
                Bill_Amt_cal = "Bill_Net_Amt-bill_Vat_amt"
            End If
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper.ToString = "refresh".ToUpper.ToString Then
                    ' Location-transfer rebuild taking the cursor name, dates, state code and
                    ' branch value.
                    strout = Generate_Report_Stock_Location_Transfer(CursorName, FromDate, ToDate, StateCode, All_Branch)
                    If strout <> "" Then
                        Throw New Exception(strout)
                    End If
                End If
            End If

            '1.Create Nodes
            Select Case Repname.ToUpper
                ' Node list for location transfers.
                Case "" 'Nodes
                    Dim tv As New TreeView
                    Dim strNodes As String = "json"
                    strout = Generate_Report_Nodes_Stock_Location_Transfer(tv, strNodes)
                    If InStr(strout.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(strout)

                ' Transfer summary; All_Branch, fixed at 1 in this function, is also passed to the
                ' query builder, which no other report's query receives.
                Case "LocaTransSum".ToUpper
                    Sql = Get_Report_Stock_LocTrnsfer_Sum_Query(CursorName, lastcolumn, Itemcode, All_Branch)
                    Con.Remove_DataTable("Loca_Transfer_summary")
                    Con.Fill_DataSet(Sql, "Loca_Transfer_summary") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("Loca_Transfer_summary"), "", "Loca_No", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_LocTrnsfer_Sum_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

                Case "LocaTransDetail".ToUpper
                    ' Transfer detail: All_Branch comes before the variant flags, which follow the
                    ' Brand, Style, Colour, Size, Design order; the column setter gets the flags
                    ' without All_Branch.
                    Sql = Get_Report_Stock_LocTransfer_ProdDtl_Query(CursorName, lastcolumn, Itemcode, All_Branch, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    Con.Remove_DataTable("Loca_Transfer_Detail")
                    Con.Fill_DataSet(Sql, "Loca_Transfer_Detail") 'Actual Execution with temp table
                    ' Sorted by Loca_No only, like the summary.
                    dv = New DataView(Con_DataSet.Tables("Loca_Transfer_Detail"), "", "Loca_No", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_LocTransfer_ProdDtl_Columns(Rep, bindingtype, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"
            End Select
        Catch ex As Exception
            ' Error reply; Finally still runs.
            Return RunTimeErrorMsg & ex.Message
        Finally
            Rep = Nothing
        End Try
        ' Report JSON, node JSON, or empty for an unmatched Repname.
        Return strout
    End Function

#End Region

#Region "SplitStock"
    ''' <summary>
    ''' Split-stock dispatcher with one detail report sorted by Split_No.
    ''' </summary>
    Public Function WebReport_SplitStockReport(Menuid As Integer, Repname As String, FromDate As Date, ToDate As Date, CursorName As String, CursorStatus As String) As String
        Dim strJsonCollumns As String = "", strJsonValues As String = "", strout As String = ""
        Dim lastcolumn As Integer = 1
        Dim dv As New DataView
        Dim Rep As Bp_Report = New Bp_Report(True)
        Dim bindingtype As String = "json"
        Dim Bill_Amt_cal As String = String.Empty, Itemcode As String = String.Empty
        Dim UnitId As String = String.Empty, StateCode As String = String.Empty
        Dim FilterCode As String = String.Empty
        Dim All_Branch As Integer = 1, RteWochargesAdded As Integer = 1
        Dim All_Loc As Integer = RteWochargesAdded
        Try
            Initiate()
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Bill_Amt_cal = "Bill_Net_Amt"
            Else
                Bill_Amt_cal = "Bill_Net_Amt-bill_Vat_amt"
            End If
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper.ToString = "refresh".ToUpper.ToString Then
                    ' Split-stock rebuild, with the same argument list as the location and
                    ' price-confirmation rebuilds.
                    strout = Generate_Report_Stock_Split(CursorName, FromDate, ToDate, StateCode, All_Branch)
                    If strout <> "" Then
                        Throw New Exception(strout)
                    End If
                End If
            End If

            '1.Create Nodes
            Select Case Repname.ToUpper
                ' Node list for split stock.
                Case "" 'Nodes
                    Dim tv As New TreeView
                    Dim strNodes As String = "json"
                    strout = Generate_Report_Nodes_Stock_Split(tv, strNodes)
                    If InStr(strout.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(strout)

                ' Detail query and columns take no flags; rows are ordered by Split_No.
                Case "SplitStockDetail".ToUpper
                    Sql = Get_Report_Stock_SpStk_ProdDtl_Query(CursorName, lastcolumn, Itemcode)
                    Con.Remove_DataTable("Split_Stock_Report")
                    Con.Fill_DataSet(Sql, "Split_Stock_Report") 'Actual Execution with temp table
                    dv = New DataView(Con_DataSet.Tables("Split_Stock_Report"), "", "Split_No", DataViewRowState.CurrentRows)
                    strJsonValues = """data"":" & JsonConvert.SerializeObject((dv.ToTable()))
                    Set_Report_Stock_SpStk_ProdDtl_Columns(Rep, bindingtype)
                    If bindingtype <> "" Then
                        bindingtype = Mid(bindingtype, 2, Len(bindingtype) - 1)
                        bindingtype = Mid(bindingtype, 1, Len(bindingtype) - 1)
                    End If
                    strout = "{" & bindingtype & "," & strJsonValues & "}"

            End Select
        Catch ex As Exception
            ' Error reply; Finally still runs.
            Return RunTimeErrorMsg & ex.Message
        Finally
            Rep = Nothing
        End Try
        ' Report JSON, node JSON, or empty when Repname matches neither the node request nor
        ' SplitStockDetail.
        Return strout
    End Function
#End Region

End Module
