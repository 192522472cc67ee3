' Builds the JSON text that the web report screens display for scrap return bills, scrap return
' items and sales estimate bills. Each of the three public functions follows the same path. It
' initialises shared state and picks the net-amount SQL expression from configuration. When asked
' to, it regenerates the working table named by CursorName. It then dispatches on the report name.
' Named reports run a query into the shared Con_DataSet, sort and serialize the rows, and merge
' them with a column definition into one JSON object. An empty report name returns the node tree.
' Any failure comes back as RunTimeErrorMsg followed by the message.
Imports Newtonsoft.Json

Partial Module Mod_WerbReport

    ''' <summary>
    ''' Returns either the scrap return bill-wise node list (empty Repname) or one of five named
    ''' sub-reports as a single JSON object, or an error string. The refresh step must run before
    ''' the Select, because every sub-report query reads from the table named by CursorName.
    ''' </summary>
    Public Function WebReport_ScrapRetBillReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String

        Dim Data_str As String = ""
        Dim ColumnHead_str As String = ""
        Dim Overall_str As String = ""
        Dim Srno As Integer = 1
        Dim ViewReport As New DataView
        ' Report is only handed to the column setters, which use it to describe the grid columns,
        ' and it is released in Finally.
        Dim Report As New ZendeNo.Bp_Report(True)
        ' Format is reused as the column-definition text: after the column setter has run, its
        ' content is treated as a JSON object whose outer braces are stripped below.
        Dim Format As String = "json"
        Dim Net_amount As String = String.Empty
        Dim SubByName As String = String.Empty
        Dim Cur_Date As String = String.Empty
        Dim CurMonFromDate As String = String.Empty
        Dim CurMonToDate As String = String.Empty
        Dim brand As Integer = 1
        Dim Var_Avail As Integer = 1

        Try
            Call Initiate()

            ' Net_amount is an SQL column expression, not a number. It is passed into the generate
            ' and query builders, so with the setting at 1 they total Bill_Net_Amt, and otherwise
            ' Bill_Net_Amt minus bill_Vat_amt.
            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Net_amount = "Bill_Net_Amt"
            Else
                Net_amount = "Bill_Net_Amt-bill_Vat_amt"
            End If

            ' Fills the module-level Is_Var_* flags on every request, whatever report is asked
            ' for.
            Call Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            ' An empty CursorStatus skips both the table check and the rebuild, so the sub-report
            ' reads whatever the cursor table already holds from an earlier refresh.
            If CursorStatus <> "" Then
                Call Check_Report_Temp_Table_Avail(CursorName)
                ' The comparison ignores case, so "Refresh" or "REFRESH" also rebuild the cursor
                ' table for the given date range.
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    Overall_str = Generate_Report_ScrapRet_Billwise(CursorName, FromDate, ToDate, CurMonFromDate, brand, Net_amount)
                    ' The generator reports failure by returning non-empty text; throwing it sends
                    ' it through the Catch, so the caller gets RunTimeErrorMsg plus that text.
                    If Overall_str <> "" Then
                        Throw New Exception(Overall_str)
                    End If
                End If
            End If

            ' Both sides are upper-cased, so the match ignores case. A name that matches no Case
            ' leaves Overall_str empty, and the function then returns an empty string.
            Select Case Repname.ToUpper
                ' An empty report name asks for the node tree, produced by the node generator
                ' straight into Overall_str as JSON.
                Case ""
                    Dim t_Tree As New TreeView
                    Dim Node_Name As String = "json"
                    Overall_str = Generate_Report_Nodes_ScrapRet_Billwise(t_Tree, Node_Name)
                    ' Validation is a case-insensitive search for {"data":[ anywhere in the
                    ' result; if it is absent, the whole returned text is treated as an error
                    ' message.
                    If InStr(Overall_str.ToLower, Trim("{""data"":[").ToLower) = 0 Then
                        Throw New Exception(Overall_str)
                    End If
                Case "ScrapretMonSum".ToUpper
                    ' Sql is module-level shared state; it holds only the most recent query text
                    ' built here.
                    Sql = Get_Report_ScrapRet_BillWise_MonSum_Query(CursorName, Srno, Net_amount)
                    ' The table of this name is removed from the shared Con_DataSet before it is
                    ' filled, so the view below reads only the rows this query returns.
                    Con.Remove_DataTable("ScrapRet_MonSum_Report", False)
                    Con.Fill_DataSet(Sql, "ScrapRet_MonSum_Report", False)
                    ' An empty row filter keeps every current row, and the view sorts by
                    ' ScrRet_Date; ToTable then copies the rows in that sorted order.
                    ViewReport = New DataView(Con_DataSet.Tables("ScrapRet_MonSum_Report"), "", "ScrRet_Date", DataViewRowState.CurrentRows)
                    ' Newtonsoft serializes a DataTable as an array of row objects, giving text
                    ' such as "data":[{...},{...}].
                    Data_str = """data"":" & JsonConvert.SerializeObject(ViewReport.ToTable())
                    Call Set_Report_ScrapRet_BillWise_MonSum_Columns(Report, Format)
                    ' Strips the first and then the last character: for Format = {"cols":[1]} the
                    ' first Mid gives "cols":[1]} and the second gives "cols":[1]. The column
                    ' properties can then sit beside "data" in one object.
                    If Format <> "" Then
                        Format = Mid(Format, 2, Len(Format) - 1)
                        Format = Mid(Format, 1, Len(Format) - 1)
                    End If
                    ' Final shape is {<column properties>,"data":[rows]}, the same {"data":[
                    ' family of output the node tree produces.
                    Overall_str = "{" & Format & "," & Data_str & "}"
                Case "ScrapretDailySum".ToUpper
                    Sql = Get_Report_ScrapRet_BillWise_DailySum_Query(CursorName, Srno, Net_amount)
                    Con.Remove_DataTable("ScrapRet_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "ScrapRet_DailySum_Report", False)
                    ViewReport = New DataView(Con_DataSet.Tables("ScrapRet_DailySum_Report"), "", "ScrRet_Date", DataViewRowState.CurrentRows)
                    Data_str = """data"":" & JsonConvert.SerializeObject(ViewReport.ToTable())
                    Call Set_Report_ScrapRet_BillWise_DailySum_Columns(Report, Format)
                    If Format <> "" Then
                        Format = Mid(Format, 2, Len(Format) - 1)
                        Format = Mid(Format, 1, Len(Format) - 1)
                    End If
                    Overall_str = "{" & Format & "," & Data_str & "}"

                Case "ScrapretDetail".ToUpper
                    Sql = Get_Report_ScrapRet_BillWise_Detail_Query(CursorName, Srno, Net_amount)
                    Con.Remove_DataTable("ScrapRet_Dtl_Report", False)
                    Con.Fill_DataSet(Sql, "ScrapRet_Dtl_Report", False)
                    ' Detail-type reports sort by ScrRet_No instead of date, so rows come out in
                    ' bill-number order.
                    ViewReport = New DataView(Con_DataSet.Tables("ScrapRet_Dtl_Report"), "", "ScrRet_No", DataViewRowState.CurrentRows)
                    Data_str = """data"":" & JsonConvert.SerializeObject(ViewReport.ToTable())
                    Call Set_Report_ScrapRet_BillWise_Detail_Columns(Report, Format)
                    If Format <> "" Then
                        Format = Mid(Format, 2, Len(Format) - 1)
                        Format = Mid(Format, 1, Len(Format) - 1)
                    End If
                    Overall_str = "{" & Format & "," & Data_str & "}"

                Case "ScrapretCredit".ToUpper
                    Sql = Get_Report_ScrapRet_BillWise_Credit_Query(CursorName, Srno, Net_amount)
                    Con.Remove_DataTable("ScrapRet_CreditDtl_Report", False)
                    Con.Fill_DataSet(Sql, "ScrapRet_CreditDtl_Report", False)
                    ViewReport = New DataView(Con_DataSet.Tables("ScrapRet_CreditDtl_Report"), "", "ScrRet_No", DataViewRowState.CurrentRows)
                    Data_str = """data"":" & JsonConvert.SerializeObject(ViewReport.ToTable())
                    Call Set_Report_ScrapRet_BillWise_Credit_Columns(Report, Format)
                    If Format <> "" Then
                        Format = Mid(Format, 2, Len(Format) - 1)
                        Format = Mid(Format, 1, Len(Format) - 1)
                    End If
                    Overall_str = "{" & Format & "," & Data_str & "}"

                Case "ScrapretCreditNote".ToUpper
                    Sql = Get_Report_ScrapRet_BillWise_CreditNote_Query(CursorName, Srno, Net_amount)
                    Con.Remove_DataTable("ScrapRet_CreditNoteDtl_Report", False)
                    Con.Fill_DataSet(Sql, "ScrapRet_CreditNoteDtl_Report", False)
                    ViewReport = New DataView(Con_DataSet.Tables("ScrapRet_CreditNoteDtl_Report"), "", "ScrRet_No", DataViewRowState.CurrentRows)
                    Data_str = """data"":" & JsonConvert.SerializeObject(ViewReport.ToTable())
                    Call Set_Report_ScrapRet_BillWise_CreditNote_Columns(Report, Format)
                    If Format <> "" Then
                        Format = Mid(Format, 2, Len(Format) - 1)
                        Format = Mid(Format, 1, Len(Format) - 1)
                    End If
                    Overall_str = "{" & Format & "," & Data_str & "}"

                Case "ScrapretCreditNoteStatus".ToUpper
                    Sql = Get_Report_ScrapRet_BillWise_CnStatus_Query(CursorName, Srno, Net_amount)
                    Con.Remove_DataTable("ScrapRet_CreditNotestatus_Report", False)
                    Con.Fill_DataSet(Sql, "ScrapRet_CreditNotestatus_Report", False)
                    ViewReport = New DataView(Con_DataSet.Tables("ScrapRet_CreditNotestatus_Report"), "", "ScrRet_No", DataViewRowState.CurrentRows)
                    Data_str = """data"":" & JsonConvert.SerializeObject(ViewReport.ToTable())
                    Call Set_Report_ScrapRet_BillWise_CnStatus_Columns(Report, Format)
                    If Format <> "" Then
                        Format = Mid(Format, 2, Len(Format) - 1)
                        Format = Mid(Format, 1, Len(Format) - 1)
                    End If
                    Overall_str = "{" & Format & "," & Data_str & "}"

            End Select


        Catch ex As Exception
            ' Exit Function is needed so the assignment after End Try does not overwrite the error
            ' text with Overall_str. Finally still runs before the return.
            WebReport_ScrapRetBillReport = RunTimeErrorMsg & ex.Message
            Exit Function

        Finally
            ' Runs on both the success and error paths.
            Report = Nothing
        End Try
        ' Reached only without an exception. It returns the node JSON, the merged sub-report
        ' object, or an empty string for an unmatched report name.
        WebReport_ScrapRetBillReport = Overall_str
    End Function

    ''' <summary>
    ''' Item-wise scrap return counterpart of the bill function, with the same refresh-then-dispatch
    ''' sequence and output shape. The difference is that the variant flags found at startup flow
    ''' into the rebuild, the product detail query and its columns.
    ''' </summary>
    Public Function WebReport_ScrapRetItemReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String

        Dim Data_str As String = ""
        Dim ColumnHead_str As String = ""
        Dim Overall_str As String = ""
        Dim Srno As Integer = 1
        Dim ViewReport As New DataView
        Dim Report As New ZendeNo.Bp_Report(True)
        Dim Format As String = "json"
        Dim Net_amount As String = String.Empty
        Dim SubByName As String = String.Empty
        Dim Cur_Date As String = String.Empty
        Dim CurMonFromDate As String = String.Empty
        Dim CurMonToDate As String = String.Empty
        Dim brand As Integer = 1
        Dim Var_Avail As Integer = 1
        Try
            Call Initiate()

            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Net_amount = "Bill_Net_Amt"
            Else
                Net_amount = "Bill_Net_Amt-bill_Vat_amt"
            End If


            Call Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            If CursorStatus <> "" Then
                Call Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' The Is_Var_* flags set by Check_Variant_Avail just above are passed into the
                    ' rebuild, so that call must stay ahead of this one.
                    Overall_str = Generate_Report_ScrapRet_ItemWise(CursorName, FromDate, ToDate, CurMonFromDate, brand, Net_amount, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                    If Overall_str <> "" Then
                        Throw New Exception(Overall_str)
                    End If
                End If
            End If

            Select Case Repname.ToUpper
                Case ""
                    Dim t_Tree As New TreeView
                    Dim Node_Name As String = "json"
                    Overall_str = Generate_Report_Nodes_ScrapRet_ItemWise(t_Tree, Node_Name)
                    If InStr(Overall_str.ToLower, Trim("{""data"":[").ToLower) = 0 Then
                        Throw New Exception(Overall_str)
                    End If
                ' Product summary rows are sorted by Item_Name, so the grid lists items
                ' alphabetically rather than by bill.
                Case "ScrapretProdSum".ToUpper
                    Sql = Get_Report_ScrapRet_ItemWise_ProdSum_Query(CursorName, Srno, SubByName, Net_amount)
                    Con.Remove_DataTable("ScrapRet_ProdSum_Report", False)
                    Con.Fill_DataSet(Sql, "ScrapRet_ProdSum_Report", False)
                    ViewReport = New DataView(Con_DataSet.Tables("ScrapRet_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)
                    Data_str = """data"":" & JsonConvert.SerializeObject(ViewReport.ToTable())
                    Call Set_Report_ScrapRet_ItemWise_ProdSum_Columns(Report, Format)
                    If Format <> "" Then
                        Format = Mid(Format, 2, Len(Format) - 1)
                        Format = Mid(Format, 1, Len(Format) - 1)
                    End If
                    Overall_str = "{" & Format & "," & Data_str & "}"

                Case "ScrapretProdDetail".ToUpper
                    ' The same variant flags go to this query and to the column setter below.
                    ' Keeping both lists identical keeps the column definition in step with the
                    ' columns the query returns.
                    Sql = Get_Report_ScrapRet_ItemWise_ProdDtl_Query(CursorName, Srno, SubByName, Net_amount, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    Con.Remove_DataTable("SCrapRet_ProdDtl_Report", False)
                    Con.Fill_DataSet(Sql, "SCrapRet_ProdDtl_Report", False)
                    ViewReport = New DataView(Con_DataSet.Tables("SCrapRet_ProdDtl_Report"), "", "ScrRet_No", DataViewRowState.CurrentRows)
                    Data_str = """data"":" & JsonConvert.SerializeObject(ViewReport.ToTable())
                    Call Set_Report_ScrapRet_ItemWise_ProdDtl_Columns(Report, Format, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    If Format <> "" Then
                        Format = Mid(Format, 2, Len(Format) - 1)
                        Format = Mid(Format, 1, Len(Format) - 1)
                    End If
                    Overall_str = "{" & Format & "," & Data_str & "}"

                Case "ScrapretTaxSum".ToUpper
                    ' The tax reports also receive FromDate, ToDate and brand directly, besides
                    ' reading the cursor table.
                    Sql = Get_Report_ScrapRet_ItemWise_Taxsum_Query(CursorName, Srno, SubByName, brand, Net_amount, FromDate, ToDate)
                    Con.Remove_DataTable("ScrapRet_TaxSum_Report", False)
                    Con.Fill_DataSet(Sql, "ScrapRet_TaxSum_Report", False)
                    ' Tax summary rows are ordered by ScrRet_Vat_Perc, grouping the output by tax
                    ' rate.
                    ViewReport = New DataView(Con_DataSet.Tables("ScrapRet_TaxSum_Report"), "", "ScrRet_Vat_Perc", DataViewRowState.CurrentRows)
                    Data_str = """data"":" & JsonConvert.SerializeObject(ViewReport.ToTable())
                    Call Set_Report_ScrapRet_ItemWise_Taxsum_Columns(Report, Format)
                    If Format <> "" Then
                        Format = Mid(Format, 2, Len(Format) - 1)
                        Format = Mid(Format, 1, Len(Format) - 1)
                    End If
                    Overall_str = "{" & Format & "," & Data_str & "}"

                ' Tax detail follows the same pattern as the tax summary but orders rows by
                ' ScrRet_No.
                Case "ScrapretTaxDet".ToUpper
                    Sql = Get_Report_ScrapRet_ItemWise_TaxDtl_Query(CursorName, Srno, SubByName, brand, Net_amount, FromDate, ToDate)
                    Con.Remove_DataTable("ScrapRet_TaxDtl_Report", False)
                    Con.Fill_DataSet(Sql, "ScrapRet_TaxDtl_Report", False)
                    ViewReport = New DataView(Con_DataSet.Tables("ScrapRet_TaxDtl_Report"), "", "ScrRet_No", DataViewRowState.CurrentRows)
                    Data_str = """data"":" & JsonConvert.SerializeObject(ViewReport.ToTable())
                    Call Set_Report_ScrapRet_ItemWise_TaxDtl_Columns(Report, Format)
                    If Format <> "" Then
                        Format = Mid(Format, 2, Len(Format) - 1)
                        Format = Mid(Format, 1, Len(Format) - 1)
                    End If
                    Overall_str = "{" & Format & "," & Data_str & "}"

            End Select


        Catch ex As Exception
            WebReport_ScrapRetItemReport = RunTimeErrorMsg & ex.Message
            Exit Function

        Finally
            Report = Nothing
        End Try
        WebReport_ScrapRetItemReport = Overall_str
    End Function

    ''' <summary>
    ''' Sales estimate bill-wise counterpart, offering daily and monthly summaries, a detail list
    ''' and a pending detail list. It uses the same rebuild, dispatch, serialize and merge steps as
    ''' the scrap return functions.
    ''' </summary>
    Public Function WebReport_SalEstBillReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String

        Dim Data_str As String = ""
        Dim ColumnHead_str As String = ""
        Dim Overall_str As String = ""
        Dim Srno As Integer = 1
        Dim ViewReport As New DataView
        Dim Report As New ZendeNo.Bp_Report(True)
        Dim Format As String = "json"
        Dim Net_amount As String = String.Empty
        Dim SubByName As String = String.Empty
        Dim Cur_Date As String = String.Empty
        Dim CurMonFromDate As String = String.Empty
        Dim CurMonToDate As String = String.Empty
        Dim brand As Integer = 1
        Dim Var_Avail As Integer = 1
        Try
            Call Initiate()

            If Cfg_Profit_percentage_by_NetSales = 1 Then
                Net_amount = "Bill_Net_Amt"
            Else
                Net_amount = "Bill_Net_Amt-bill_Vat_amt"
            End If


            Call Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            If CursorStatus <> "" Then
                Call Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' Rebuilds the estimate cursor table only when CursorStatus is refresh; a
                    ' non-empty return from the generator is handled as an error just below.
                    Overall_str = Generate_Report_SalesEst_Billwise(CursorName, FromDate, ToDate, CurMonFromDate, brand, Net_amount)
                    If Overall_str <> "" Then
                        Throw New Exception(Overall_str)
                    End If
                End If
            End If

            Select Case Repname.ToUpper
                Case ""
                    Dim t_Tree As New TreeView
                    Dim Node_Name As String = "json"
                    Overall_str = Generate_Report_Nodes_SalEst_Billwise(t_Tree, Node_Name)
                    If InStr(Overall_str.ToLower, Trim("{""data"":[").ToLower) = 0 Then
                        Throw New Exception(Overall_str)
                    End If
                Case "EstDailySum".ToUpper
                    ' The daily summary and both detail queries also take SubByName, which stays
                    ' empty in this function.
                    Sql = Get_Report_SalEst_BillWise_DailySum_Query(CursorName, Srno, Net_amount, SubByName)
                    Con.Remove_DataTable("SalesEst_DailySum_Report", False)
                    Con.Fill_DataSet(Sql, "SalesEst_DailySum_Report", False)
                    ' Both estimate summaries sort on SalEst_Date, while the detail reports sort
                    ' on SalEst_No.
                    ViewReport = New DataView(Con_DataSet.Tables("SalesEst_DailySum_Report"), "", "SalEst_Date", DataViewRowState.CurrentRows)
                    Data_str = """data"":" & JsonConvert.SerializeObject(ViewReport.ToTable())
                    Call Set_Report_SalEst_BillWise_DailySum_Columns(Report, Format)
                    If Format <> "" Then
                        Format = Mid(Format, 2, Len(Format) - 1)
                        Format = Mid(Format, 1, Len(Format) - 1)
                    End If
                    Overall_str = "{" & Format & "," & Data_str & "}"
                Case "EstMonSum".ToUpper
                    Sql = Get_Report_SalEst_BillWise_MonSum_Query(CursorName, Srno, Net_amount)
                    Con.Remove_DataTable("SalesEst_MonSum_Report", False)
                    Con.Fill_DataSet(Sql, "SalesEst_MonSum_Report", False)
                    ViewReport = New DataView(Con_DataSet.Tables("SalesEst_MonSum_Report"), "", "SalEst_Date", DataViewRowState.CurrentRows)
                    Data_str = """data"":" & JsonConvert.SerializeObject(ViewReport.ToTable())
                    Call Set_Report_SalEst_BillWise_MonSum_Columns(Report, Format)
                    If Format <> "" Then
                        Format = Mid(Format, 2, Len(Format) - 1)
                        Format = Mid(Format, 1, Len(Format) - 1)
                    End If
                    Overall_str = "{" & Format & "," & Data_str & "}"

                Case "EstDetail".ToUpper
                    Sql = Get_Report_SalEst_BillWise_Dtl_Query(CursorName, Srno, Net_amount, SubByName)
                    Con.Remove_DataTable("SalesEst_Dtl_Report", False)
                    Con.Fill_DataSet(Sql, "SalesEst_Dtl_Report", False)
                    ViewReport = New DataView(Con_DataSet.Tables("SalesEst_Dtl_Report"), "", "SalEst_No", DataViewRowState.CurrentRows)
                    Data_str = """data"":" & JsonConvert.SerializeObject(ViewReport.ToTable())
                    Call Set_Report_SalEst_BillWise_Dtl_Columns(Report, Format)
                    If Format <> "" Then
                        Format = Mid(Format, 2, Len(Format) - 1)
                        Format = Mid(Format, 1, Len(Format) - 1)
                    End If
                    Overall_str = "{" & Format & "," & Data_str & "}"

                Case "EstPendingDtl".ToUpper
                    ' Pending detail reuses the detail pattern with its own query, table name and
                    ' column setter, so its rows are ordered by estimate number.
                    Sql = Get_Report_SalEst_BillWise_PendingDtl_Query(CursorName, Srno, Net_amount, SubByName)
                    Con.Remove_DataTable("SalesEst_PendDtl_Report", False)
                    Con.Fill_DataSet(Sql, "SalesEst_PendDtl_Report", False)
                    ViewReport = New DataView(Con_DataSet.Tables("SalesEst_PendDtl_Report"), "", "SalEst_No", DataViewRowState.CurrentRows)
                    Data_str = """data"":" & JsonConvert.SerializeObject(ViewReport.ToTable())
                    Call Set_Report_SalEst_BillWise_PendingDtl_Columns(Report, Format)
                    If Format <> "" Then
                        Format = Mid(Format, 2, Len(Format) - 1)
                        Format = Mid(Format, 1, Len(Format) - 1)
                    End If
                    Overall_str = "{" & Format & "," & Data_str & "}"

            End Select


        Catch ex As Exception
            ' As in the other functions, Exit Function keeps the error text from being replaced by
            ' Overall_str after the Try block.
            WebReport_SalEstBillReport = RunTimeErrorMsg & ex.Message
            Exit Function

        Finally
            Report = Nothing
        End Try
        ' Returns the JSON built in the matching Case, or an empty string when Repname matched
        ' none.
        WebReport_SalEstBillReport = Overall_str
    End Function


End Module
