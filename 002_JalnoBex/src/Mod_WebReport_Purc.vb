' Serves purchase, purchase-RN, purchase-return, annexure, audit, PRR and statistics reports as
' JSON text through ten public functions that share one six-argument signature. Each call may
' check and regenerate the work table named by CursorName. It then picks one query by report name,
' removes and refills a named table of Con_DataSet, and sorts it through a DataView. The rows are
' serialized with Newtonsoft.Json and joined to the column layout that a Set_..._Columns call
' writes into a text buffer. The variant flags and ChkCancel are module fields read by every
' function, and the work table must be ready before any query runs.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.Common
Imports ZendeNo.Exten
Imports ZendeNo
Imports JalnoBex.ModCommon_Variables
Imports System.ServiceModel
Imports System.ServiceModel.Web

Imports Newtonsoft.Json

''' <summary>
''' Builds the purchase-side web reports. Every public function follows the same steps: optionally
''' rebuild the cursor's report table, then either return the report-node tree or run one named
''' report query and return its column layout and rows as one JSON object. Each function returns a
''' string in every case. Failures come back as RunTimeErrorMsg followed by the exception text and
''' are never thrown to the caller.
''' </summary>
Module Mod_WebReport_Purc

    ''' <summary>
    ''' These flags are module-level, so they keep their values between calls and are shared by
    ''' every report function here. Each function passes them to Check_Variant_Avail before choosing
    ''' a report.
    ''' </summary>
    Dim Is_Var_Avail As Boolean = False
    ''' <summary>
    ''' Of the eight flags, only Brand through Material travel further: into the itemwise
    ''' generators, the detail query builders and their column setters. Is_Var_Avail goes only to
    ''' Check_Variant_Avail and is read nowhere else in this module.
    ''' </summary>
    Dim Is_Var_Brand As Boolean = False
    Dim Is_Var_Style As Boolean = False
    Dim Is_Var_Design As Boolean = False
    Dim Is_Var_Colour As Boolean = False
    Dim Is_Var_Size As Boolean = False
    Dim Is_Var_Gender As Boolean = False
    Dim Is_Var_Material As Boolean = False
    ''' <summary>
    ''' Nothing in this module assigns ChkCancel, so it starts and stays False here. It is handed to
    ''' the generators and to the sold-product query.
    ''' </summary>
    Dim ChkCancel As Boolean = False


    Private Sub Initiate()

    End Sub

#Region "Purchase_Bill"

    ''' <summary>
    ''' Bill-wise purchase reports. Repname picks the report and is matched without regard to case;
    ''' an empty Repname returns the node tree. CursorName names the work table every query reads.
    ''' CursorStatus decides whether that table is checked and rebuilt for FromDate to ToDate. The
    ''' result is {column members,"data":[rows]}, an error string, or an empty string for an
    ''' unmatched Repname.
    ''' </summary>
    Public Function WebReport_PurcBillReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim Errmsg As String = ""
        ' Errstring holds three kinds of text in turn: the generator's failure text, the node
        ' JSON, and the assembled report JSON. Only what it holds when the Try ends without a
        ' throw is returned, so each Case has to assign it as its last step.
        Dim Errstring As String = ""
        ' Holds only the "data": member. The braces around the whole result are added when it is
        ' joined with the column members, so this text is never a complete JSON object on its own.
        Dim View_Detail_String As String = ""
        ' Typeid, Profile_Option_Type and Loca_Code are fixed at 1 and never changed in this
        ' function, so every query below receives the same values.
        Dim Typeid As Integer = 1
        ' Starts as an empty DataView and is replaced in whichever Case runs. No path serializes
        ' the empty one, because every Case assigns view_data before it calls ToTable.
        Dim view_data As New DataView
        ' A new Bp_Report is built on every call with the argument True. It reaches at most one
        ' column setter, the one in the matching Case; the node Case and an unmatched name never
        ' pass it anywhere.
        Dim Bp_Report As New Bp_Report(True)
        ' Starts as the text "json". Each Set_..._Columns call receives it, and the brace trim
        ' acts on whatever it holds afterwards. Left at "json", the trim would give "so".
        Dim Columns_JsonString As String = "json"
        ' Invstatus is never reassigned here, so each builder that takes it gets an empty string.
        ' The MonSum builder does not take it at all.
        Dim Invstatus As String = String.Empty
        Dim Purc_Sales_Type As String = String.Empty
        ' Dist_Ref_No, Report_Column and Favourite_Option are never reassigned here, so every call
        ' below receives an empty string for them.
        Dim Dist_Ref_No As String = String.Empty
        Dim Report_Column As String = String.Empty
        Dim Favourite_Option As String = String.Empty
        ' In this function only the refresh call to Generate_Report_Purchase_Billwise receives
        ' Profile_Option_Type.
        Dim Profile_Option_Type As Integer = 1
        ' Loca_Code reaches only the eight Ack and LR cases, whose builders also take FromDate and
        ' ToDate directly rather than relying only on the cursor table.
        Dim Loca_Code As Integer = 1
        ' Everything in the Try, including the deliberate throws, ends in the Catch. That is why
        ' the caller always gets a string back.
        Try
            Initiate()

            If ModCommon_Variables.Cfg_Profit_percentage_by_NetSales = 1 Then
                Purc_Sales_Type = "Bill_Net_Amt"
            Else
                Purc_Sales_Type = "Bill_Net_Amt-bill_Vat_amt"
            End If

            ' Runs on every call, before the report is chosen. The flags later passed to
            ' Report_Prod_BillWise_Dtl are the ones held after this call.
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            ' An empty CursorStatus skips both the check and the rebuild, and the queries read
            ' whatever the cursor table already holds. Any non-empty value other than refresh
            ' checks the table but does not rebuild it.
            If CursorStatus <> "" Then
                ' The check comes before the rebuild, and the rebuild comes before the Select,
                ' because every query below reads from CursorName.
                Check_Report_Temp_Table_Avail(CursorName)
                ' Both sides are upper-cased, so "Refresh" and "REFRESH" also trigger a rebuild.
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ''Generate Report
                    Errstring = Generate_Report_Purchase_Billwise(CursorName, FromDate, ToDate, Favourite_Option, Profile_Option_Type, Cfg_Report_Date, ChkCancel)
                    ' The generator reports success with an empty string. Any other text is
                    ' thrown, so the Catch returns it behind RunTimeErrorMsg and no report query
                    ' runs on a half-built table.
                    If Errstring <> "" Then Throw New Exception(Errstring)
                End If
            End If

            ' Repname and every Case label are upper-cased, so names match without regard to case,
            ' and only the first matching Case runs. A Nothing Repname throws at ToUpper and comes
            ' back as an error string.
            Select Case Repname.ToUpper
                ' "".ToUpper is still "", so this branch is taken only for an empty Repname and
                ' returns node JSON instead of report rows.
                Case "".ToUpper
                    ' Local work object for the node generator; it is dropped when this branch
                    ' ends.
                    Dim TV As New TreeView
                    Dim Node_JsonString As String = "json"
                    ' The node generator's return value goes into Errstring and is tested on the
                    ' next line. When the marker is found it is returned unchanged after the Try,
                    ' with no brace trimming or joining as in the report cases.
                    Errstring = Generate_Report_Nodes_Purchase_Billwise(TV, Node_JsonString)
                    ' Success is judged only by content. The node text must contain {"data":[
                    ' (both sides lower-cased), and InStr returns 0 when it does not. The whole
                    ' returned text is then thrown as the error message. "{"data":[]}" passes; any
                    ' text without that marker fails.
                    If InStr(Errstring.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Errstring)

                ' The month builder takes only CursorName and Typeid, while DailySum and Detail
                ' also take Invstatus. Adding Invstatus here means changing the builder's
                ' signature, not just this call.
                Case "MonSum".ToUpper
                    ''Month summary
                    Sql = Get_Report_Purchase_BillWise_MonSum_Query(CursorName, Typeid)
                    ' The same table name is used to remove the table, to fill it, and to read it
                    ' back from Con_DataSet. All three must stay identical, or the view is built
                    ' over a table other than the one this query filled.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_MonSum_Report")

                    ' Sql is not declared in this function, so the query text sits in a variable
                    ' outside it. The fill runs that text and stores the rows under the name the
                    ' DataView on the next statement looks up.
                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_MonSum_Report")

                    ' An empty row filter keeps all current rows. ToTable copies them in Sort
                    ' order, so the sort column decides the row order sent out. A sort column
                    ' missing from the query result makes the DataView throw, which ends in the
                    ' Catch.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_MonSum_Report"), "", "Purc_Date", DataViewRowState.CurrentRows)

                    ' SerializeObject writes the DataTable as a JSON array with one object per row
                    ' and one property per column. This part therefore reads "data":[{...},...],
                    ' or "data":[] for no rows.
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The setter's column names have to agree with the field names in the
                    ' serialized rows, since both halves are sent together in one object.
                    Set_Report_Purchase_BillWise_MonSum_Columns(Bp_Report, Columns_JsonString)

                    ' An empty layout skips the trim, and the result then begins with "{," and has
                    ' no column part.
                    If Columns_JsonString <> "" Then
                        ' Drops the first character, the opening brace: Mid from position 2 for
                        ' Len-1 characters. {"columns":[1]} becomes "columns":[1]} here. Both
                        ' trims assume the setter left exactly one JSON object in
                        ' Columns_JsonString.
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        ' Drops the closing brace. With the line above, {"columns":[1]} (15
                        ' characters) becomes "columns":[1] (13 characters), ready to sit beside
                        ' the data member. A one-character value is empty by this line, and Mid
                        ' with a length of -1 throws ArgumentException, which ends in the Catch.
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    ' Joins the unwrapped column members and the data member into one object, for
                    ' example {"columns":[1],"data":[]} when the query returns no rows. This text
                    ' is the success result returned after the Try.
                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Same date ordering as the month summary, but this query also takes Invstatus,
                ' which is empty here.
                Case ("DailySum").ToUpper
                    ' The daily builder gets CursorName, Typeid and the empty Invstatus. Its text
                    ' replaces whatever Sql held from an earlier report or call before the fill
                    ' runs it.
                    Sql = Get_Report_Purchase_BillWise_DailySum_Query(CursorName, Typeid, Invstatus)
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_DailySum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_DailySum_Report")

                    ' Purc_Date is sorted ascending because no Desc is given. Three rows dated day
                    ' 3, day 1 and day 2 leave ToTable as day 1, day 2, day 3.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_DailySum_Report"), "", "Purc_Date", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_BillWise_DailySum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        ' A second worked case: a layout of {"c":[]} is 8 characters. Mid from 2
                        ' for 7 gives "c":[]}, and the next line, Mid from 1 for 6, gives "c":[].
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    ' The pieces are joined as plain text. The outcome is well-formed JSON only
                    ' when the column text is a list of members, for example
                    ' {"c":[],"data":[{"A":1}]} for one row with one column A.
                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Cfg_Dist_Name_Display_Type goes to both the query and the column setter, so rows
                ' and layout are built under the same setting.
                Case ("Detail").ToUpper
                    ''Dtl
                    Sql = Get_Report_Purchase_BillWise_Detail_Query(CursorName, Typeid, Invstatus, Cfg_Dist_Name_Display_Type)
                    ' Detail reads the same cursor table as the month and daily summaries. After
                    ' one refresh, all three report on the table that refresh built.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_Dtl_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_Dtl_Report")

                    ' Purc_No is sorted ascending with no second key, so rows that share a Purc_No
                    ' value come out in no order this view defines. If Purc_No is a text column,
                    ' "10" sorts before "9".
                    view_data = New DataView(Con_DataSet.Tables("Purchase_Dtl_Report"), "", "Purc_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The setter receives the same Cfg_Dist_Name_Display_Type as the builder three
                    ' statements up. Changing the argument on one call but not the other can send
                    ' columns whose names no longer match the row fields.
                    Set_Report_Purchase_BillWise_Detail_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' This query takes FromDate, ToDate and Loca_Code directly as well as reading the
                ' cursor table.
                Case "AckPendSum".ToUpper
                    ''Ack Pending
                    Sql = Get_Report_Purchase_BillWise_AckPendSum_Query(CursorName, Typeid, Invstatus, FromDate, ToDate, Loca_Code)
                    ' The remove, the fill and the DataView each repeat the table name as a
                    ' literal rather than sharing a constant. Renaming the table means editing all
                    ' three strings in this Case.
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseAck_PendSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseAck_PendSum_Report")

                    ' "Purack_Date Desc" lists the newest acknowledgement date first.
                    view_data = New DataView(Con_DataSet.Tables("PurchaseAck_PendSum_Report"), "", "Purack_Date Desc", DataViewRowState.CurrentRows)

                    ' A DBNull cell serializes as null rather than being dropped, so each row
                    ' object has one field per column of the view's table.
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_BillWise_AckpendSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Detail counterpart of AckPendSum. It also passes Cfg_Dist_Name_Display_Type and
                ' the empty Dist_Ref_No.
                Case "AckPend".ToUpper
                    ''Ack Pending
                    Sql = Get_Report_Purchase_BillWise_AckPendDtl_Query(CursorName, Typeid, Invstatus, FromDate, ToDate, Loca_Code, Cfg_Dist_Name_Display_Type, Dist_Ref_No)
                    ' Only the PurchaseAck_Pend_Report name is removed and filled here. The
                    ' AckPendSum table is left as it was, so both can be in Con_DataSet together.
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseAck_Pend_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseAck_Pend_Report")

                    ' Newest Purack_Date first, with no second key. Rows that share one
                    ' Purack_Date keep no order defined by this view.
                    view_data = New DataView(Con_DataSet.Tables("PurchaseAck_Pend_Report"), "", "Purack_Date Desc", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The setter takes the display type but not Dist_Ref_No. Dist_Ref_No can
                    ' change the rows only through the query.
                    Set_Report_Purchase_BillWise_AckpendDtl_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Same parameters and newest-first order as AckPend, with a different query
                ' builder and column setter.
                Case "AckClos".ToUpper
                    ''Ack closed
                    Sql = Get_Report_Purchase_BillWise_AckclosedDtl_Query(CursorName, Typeid, Invstatus, FromDate, ToDate, Loca_Code, Cfg_Dist_Name_Display_Type, Dist_Ref_No)
                    ' Each Ack case works on a table name of its own, so running AckClos does not
                    ' disturb tables filled by AckPend or AckDtl.
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseAck_Clos_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseAck_Clos_Report")

                    view_data = New DataView(Con_DataSet.Tables("PurchaseAck_Clos_Report"), "", "Purack_Date Desc", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_BillWise_AckclosedDtl_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Same parameters and newest-first order as AckPend, filled into its own table
                ' name.
                Case "AckDtl".ToUpper
                    ''Ack detail
                    Sql = Get_Report_Purchase_BillWise_AckDtl_Query(CursorName, Typeid, Invstatus, FromDate, ToDate, Loca_Code, Cfg_Dist_Name_Display_Type, Dist_Ref_No)
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseAck_Dtl_Report")
                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseAck_Dtl_Report")
                    view_data = New DataView(Con_DataSet.Tables("PurchaseAck_Dtl_Report"), "", "Purack_Date Desc", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())
                    ' Like AckPend and AckClos, this setter receives the display type after the
                    ' text buffer. The builder call two statements up passes the same value.
                    Set_Report_Purchase_BillWise_AckDtl_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)
                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If
                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Takes the date range and Loca_Code directly; rows come newest LR date first.
                Case "LRPendSum".ToUpper
                    ''Lr Pending
                    Sql = Get_Report_Purchase_BillWise_LrPendSum_Query(CursorName, Typeid, Invstatus, FromDate, ToDate, Loca_Code)
                    ' The LR summary builder takes no Favourite_Option, unlike LrPend, LrStatus
                    ' and LrClosed, which follow.
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseLr_PendSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseLr_PendSum_Report")

                    ' Newest Lr_Date first: rows dated day 2, day 9 and day 5 come out as day 9,
                    ' day 5, day 2.
                    view_data = New DataView(Con_DataSet.Tables("PurchaseLr_PendSum_Report"), "", "Lr_Date Desc", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The four LR setters take only the report object and the text buffer; no
                    ' display type reaches them.
                    Set_Report_Purchase_BillWise_LRpendSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' LrPend, LrStatus and LrClosed pass Favourite_Option to their builders. AckPend,
                ' AckClos and AckDtl pass the display type and Dist_Ref_No in those positions
                ' instead.
                Case "LrPend".ToUpper

                    ''Lr Pending
                    Sql = Get_Report_Purchase_BillWise_LrPendDtl_Query(CursorName, Typeid, Invstatus, FromDate, ToDate, Loca_Code, Favourite_Option)
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseLr_Pend_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseLr_Pend_Report")

                    ' LR_Date here and Lr_Date in LRPendSum name the same column, because DataView
                    ' sort names fall back to a case-insensitive column lookup.
                    view_data = New DataView(Con_DataSet.Tables("PurchaseLr_Pend_Report"), "", "LR_Date Desc", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The LR detail setter gets no flags and no display type, so its layout
                    ' depends only on the setter itself.
                    Set_Report_Purchase_BillWise_LRpendDtl_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' The empty Favourite_Option is passed to this query builder.
                Case "LrStatus".ToUpper
                    Sql = Get_Report_Purchase_BillWise_LRStatus_Query(CursorName, Typeid, Invstatus, FromDate, ToDate, Loca_Code, Favourite_Option)
                    ModCommon_Variables.Con.Remove_DataTable("Report_LRStatus")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Report_LRStatus")

                    ' LrPend, LrStatus and LrClosed all sort on LR_Date Desc, so all three present
                    ' the newest LR date first.
                    view_data = New DataView(Con_DataSet.Tables("Report_LRStatus"), "", "LR_Date Desc", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_BillWise_LRStatus_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Same parameters as LrStatus, filled into its own table.
                Case "LrClosed".ToUpper
                    Sql = Get_Report_Purchase_BillWise_LRclosed_Query(CursorName, Typeid, Invstatus, FromDate, ToDate, Loca_Code, Favourite_Option)
                    ' Report_LRClosed and Report_LRStatus are separate names, so the status and
                    ' closed results do not overwrite each other in Con_DataSet.
                    ModCommon_Variables.Con.Remove_DataTable("Report_LRClosed")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Report_LRClosed")

                    view_data = New DataView(Con_DataSet.Tables("Report_LRClosed"), "", "LR_Date Desc", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_BillWise_LRclosed_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Item-level detail inside the bill report. It uses the variant flags and passes
                ' two literal empty strings in fixed positions.
                Case "Report_Prod_BillWise_Dtl".ToUpper

                    ''Report Product Bill Detail
                    Sql = Get_Report_Purchase_ItemWise_ProdBillDtl_Query(CursorName, Typeid, Invstatus, Favourite_Option, Report_Column, "", "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    ' The query builder and the column setter here take the variant flags in the
                    ' order Brand, Style, Colour, Size, Design, Gender, Material.
                    ' Check_Variant_Avail takes Brand, Style, Design, Colour, Size, Gender,
                    ' Material. The flags are positional Booleans, so match each call to its own
                    ' callee's parameter list when editing.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_ProdDtl_Report")

                    ' Purchase_ProdDtl_Report is also the name the ProdDetail case removes and
                    ' fills in WebReport_PurcItemReport. A call to either report replaces what the
                    ' other left under that name.
                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_ProdDtl_Report")

                    ' Sorted by Purc_No like Detail, so rows with equal Purc_No sit next to each
                    ' other in the output.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_ProdDtl_Report"), "", "Purc_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_ProdBillDtl_Columns(Bp_Report, Columns_JsonString, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Rows are ordered by Agent_Name.
                Case "AgentSum".ToUpper

                    ''Purchase Agent Summary
                    Sql = Get_Report_Purchase_BillWise_AgentSum_Query(CursorName, Typeid, Invstatus)
                    ' Agent summary and agent detail take the same three arguments. They differ
                    ' only in builder, table name, sort key and setter.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_AgentSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_AgentSum_Report")

                    ' Agent_Name is compared as text by the DataView, so agents come out in
                    ' alphabetical order with no second key.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_AgentSum_Report"), "", "Agent_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_BillWise_AgentSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Rows are ordered by Purc_No.
                Case "AgentDtl".ToUpper

                    ''Purchase Agent Detail
                    Sql = Get_Report_Purchase_BillWise_AgentDtl_Query(CursorName, Typeid, Invstatus)
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_AgentDtl_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_AgentDtl_Report")

                    ' Detail rows sort by Purc_No rather than Agent_Name, so one agent's rows are
                    ' not necessarily grouped together by this view.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_AgentDtl_Report"), "", "Purc_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_BillWise_AgentDtl_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"


            End Select
        Catch ex As Exception
            ' A failure and a report both come back as plain strings; only the leading
            ' RunTimeErrorMsg text marks a failure. Exceptions from the generator, the fill, the
            ' DataView and the Mid calls all end here.
            WebReport_PurcBillReport = RunTimeErrorMsg + ex.Message
            ' Exit Function leaves at once with the error text, and the Finally block still runs
            ' before control returns.
            Exit Function
        Finally
            ' Clears only this local reference; Bp_Report is not used after the Try.
            Bp_Report = Nothing
        End Try
        ' Reached only when nothing was thrown. The value is the report JSON, the node JSON, or an
        ' empty string when Repname matched no Case, because a successful refresh leaves Errstring
        ' empty.
        WebReport_PurcBillReport = Errstring
    End Function

#End Region

#Region "Item_Report"

    ''' <summary>
    ''' Item-wise purchase reports. Same contract as WebReport_PurcBillReport, but the rebuild also
    ''' passes the variant flags, and the report names listed here are matched instead.
    ''' </summary>
    Public Function WebReport_PurcItemReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim Errmsg As String = ""
        Dim Errstring As String = ""
        Dim View_Detail_String As String = ""
        Dim Typeid As Integer = 1
        Dim view_data As New DataView
        Dim Bp_Report As New Bp_Report(True)
        Dim Columns_JsonString As String = "json"
        Dim Invstatus As String = String.Empty
        Dim Purc_Sales_Type As String = String.Empty
        Dim Dist_Ref_No As String = String.Empty
        Dim Report_Column As String = String.Empty
        ' Spelled Favouite_Opt in this and the later functions. It stays empty, so every builder
        ' receives an empty string for it.
        Dim Favouite_Opt As String = String.Empty
        ' Profile_Option_Type goes to the itemwise generator. In ReorderDist it also goes, as
        ' text, into the stored-procedure value list.
        Dim Profile_Option_Type As Integer = 1
        ' Loca_Code is used only by TaxSum, TaxDtl and the ReorderDist procedure call in this
        ' function.
        Dim Loca_Code As Integer = 1

        Try

            Initiate()

            If ModCommon_Variables.Cfg_Profit_percentage_by_NetSales = 1 Then
                Purc_Sales_Type = "Bill_Net_Amt"
            Else
                Purc_Sales_Type = "Bill_Net_Amt-bill_Vat_amt"
            End If

            ' Runs before the rebuild, because the generator call below takes these flags.
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            ' CursorStatus is compared exactly against "". A status of spaces counts as non-empty,
            ' so it causes the table check but no rebuild.
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                ' Nothing trims CursorStatus before it is upper-cased. " refresh" with a leading
                ' space does not match and skips the rebuild.
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ''Generate Report
                    Errstring = Generate_Report_Purchase_Itemwise(CursorName, FromDate, ToDate, Favouite_Opt, Profile_Option_Type, Cfg_Report_Date, ChkCancel, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                    ' The generator above takes the variant flags as Brand, Style, Size, Design,
                    ' Colour, Gender, Material. That order differs from both Check_Variant_Avail
                    ' and the detail query builders below.
                    If Errstring <> "" Then Throw New Exception(Errstring)
                End If
            End If

            ' Matched without regard to case, as in the bill report. An unmatched name returns an
            ' empty string.
            Select Case Repname.ToUpper
                Case "".ToUpper
                    Dim TV As New TreeView
                    Dim Node_JsonString As String = "json"
                    ' Uses the itemwise node generator, so an empty Repname returns a different
                    ' node tree here than in the bill report.
                    Errstring = Generate_Report_Nodes_Purchase_Itemwise(TV, Node_JsonString)
                    ' InStr is 1-based. A node text that begins with the marker gives 1 and
                    ' passes, while a text that contains the marker nowhere gives 0 and is thrown.
                    If InStr(Errstring.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Errstring)

                ' Summary queries here take Invstatus, Report_Column and Favouite_Opt in that
                ' order, all empty. Each is sorted by its grouping name.
                Case "ProdSum".ToUpper
                    ''Purchase item summary
                    Sql = Get_Report_Purchase_ItemWise_ProdSum_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt)
                    ' Each item summary reads the cursor table as the most recent refresh left it,
                    ' whether that refresh ran on this call or an earlier one.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_ProdSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_ProdSum_Report")

                    ' ProdSum, ProdMonSum and ProdDailySum all sort by Item_Name. Even the month
                    ' and daily results come out ordered by item name rather than by period.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_ProdSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                Case "ProdMonSum".ToUpper
                    ''PURCHASE ITEM MONTHSUM
                    Sql = Get_Report_Purchase_ItemWise_ProdMonSum_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt)
                    ' ProdMonSum has its own table name, so its rows and ProdSum's can both stay
                    ' in Con_DataSet after two calls.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_ProdMonSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_ProdMonSum_Report")

                    view_data = New DataView(Con_DataSet.Tables("Purchase_ProdMonSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_ProdMonSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                Case "ProdDailySum".ToUpper
                    ''PURCHASE ITEM DAILY SUMMARY
                    Sql = Get_Report_Purchase_ItemWise_ProdDailySum_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt)
                    ' The daily item summary passes the same five arguments as ProdSum and
                    ' ProdMonSum. Only the builder, table and setter change.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_ProdDailySum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_ProdDailySum_Report")

                    view_data = New DataView(Con_DataSet.Tables("Purchase_ProdDailySum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_ProdDailySum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"


                ' Rows are ordered by Mfr_Name.
                Case "MfrSum".ToUpper
                    ''PURCHASE ITEM Manuf SUMMARY
                    Sql = Get_Report_Purchase_ItemWise_ProdMfrSum_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt)
                    ' The summary cases from MfrSum through FloorMonSum share one argument list:
                    ' CursorName, Typeid, Invstatus, Report_Column and Favouite_Opt. They differ
                    ' in builder, sort key and setter.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_MfrSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_MfrSum_Report")

                    ' Mfr_Name ascending, with no second key, so rows with the same Mfr_Name have
                    ' no order set by this view.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_MfrSum_Report"), "", "Mfr_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_ProdMfrSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Rows are ordered by Brand_Name.
                Case "BrandSum".ToUpper
                    ''PURCHASE ITEM BRAND SUMMARY
                    Sql = Get_Report_Purchase_ItemWise_ProdBrandSum_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt)
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_BrandSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_BrandSum_Report")

                    ' Brand_Name ascending. An empty or DBNull Brand_Name sorts ahead of named
                    ' brands under the DataView comparison.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_BrandSum_Report"), "", "Brand_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_ProdBrandSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Rows are ordered by Maj_Name; MajorMonSum below keeps the same key.
                Case "MajorSum".ToUpper
                    ''PURCHASE ITEM MAJOR SUMMARY
                    Sql = Get_Report_Purchase_ItemWise_ProdMajSum_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt)
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_MajorSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_MajorSum_Report")

                    ' MajorSum and MajorMonSum both sort by Maj_Name, so their rows come out in
                    ' the same group order.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_MajorSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_ProdMajsum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                Case "MajorMonSum".ToUpper
                    ''PURCHASE ITEM MAJOR MONTHSUM
                    Sql = Get_Report_Purchase_ItemWise_ProdMajMonSum_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt)
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_MajorMonSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_MajorMonSum_Report")

                    ' MajorMonSum keeps its own table name, unlike the FloorSum and FloorMonSum
                    ' pair further down.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_MajorMonSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_ProdMajMonsum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Rows are ordered by Min_Name.
                Case "MinorSum".ToUpper
                    ''PURCHASE ITEM Minor SUMMARY
                    Sql = Get_Report_Purchase_ItemWise_ProdMinSum_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt)
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_MinorSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_MinorSum_Report")

                    ' Min_Name is the sort key for both minor summaries, mirroring the Maj_Name
                    ' pair above.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_MinorSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_ProdMinsum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                Case "MinorMonSum".ToUpper
                    ''PURCHASE ITEM Minor MONTHSUM
                    Sql = Get_Report_Purchase_ItemWise_ProdMinMonSum_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt)
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_MinorMonSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_MinorMonSum_Report")

                    ' The month variant fills Purchase_MinorMonSum_Report, separate from
                    ' MinorSum's table.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_MinorMonSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_ProdMinMonsum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Rows are ordered by Int_Name.
                Case "InterSum".ToUpper

                    ''PURCHASE ITEM Inter SUMMARY
                    Sql = Get_Report_Purchase_ItemWise_ProdIntSum_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt)
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_InterSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_InterSum_Report")

                    ' Int_Name ascending, the same key that InterMonSum uses below.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_InterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_ProdIntsum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                Case "InterMonSum".ToUpper

                    ''PURCHASE ITEM Inter MONTHSUM
                    Sql = Get_Report_Purchase_ItemWise_ProdIntMonSum_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt)
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_InterMonSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_InterMonSum_Report")

                    ' Like the other month summaries, this one is ordered by its group name and
                    ' not by month.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_InterMonSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_ProdIntMonsum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Rows are ordered by Floor_Name.
                Case "FloorSum".ToUpper
                    ''PURCHASE ITEM FLOOR SUMMARY
                    Sql = Get_Report_Purchase_ItemWise_ProdfloorSum_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt)
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_FloorSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_FloorSum_Report")

                    ' Floor_Name ascending. FloorMonSum below uses the same table and the same
                    ' key.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_FloorSum_Report"), "", "Floor_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_Prodfloorsum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                Case "FloorMonSum".ToUpper

                    ''PURCHASE ITEM FLOOR MONTHSUM
                    Sql = Get_Report_Purchase_ItemWise_ProdfloorMonSum_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt)
                    ' FloorMonSum removes and fills the same table name as FloorSum. The two
                    ' results are never held at the same time, and changing either name affects
                    ' both cases.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_FloorSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_FloorSum_Report")

                    view_data = New DataView(Con_DataSet.Tables("Purchase_FloorSum_Report"), "", "Floor_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The table name is shared with FloorSum, but the month setter is its own. The
                    ' layout sent therefore comes from this Case's setter and not from FloorSum's.
                    Set_Report_Purchase_ItemWise_ProdfloorMonsum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Variant flags here follow the query builder's order: Brand, Style, Colour, Size,
                ' Design, Gender, Material.
                Case "ProdDetail".ToUpper
                    ''Purchase Product Detail
                    Sql = Get_Report_Purchase_ItemWise_ProdDtl_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt, "", "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    ' Shares the Purchase_ProdDtl_Report name with the bill report's
                    ' Report_Prod_BillWise_Dtl case in WebReport_PurcBillReport.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_ProdDtl_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_ProdDtl_Report")

                    ' Rows sort by Purc_No, so each Purc_No's item rows are adjacent in the
                    ' output.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_ProdDtl_Report"), "", "Purc_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The setter receives the flags in the same order as the builder call above:
                    ' Brand, Style, Colour, Size, Design, Gender, Material.
                    Set_Report_Purchase_ItemWise_ProdDtl_Columns(Bp_Report, Columns_JsonString, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Takes FromDate and ToDate directly. The empty sort keeps the order the query
                ' returns.
                Case "Purc_Serial_Dtl".ToUpper
                    ''Purchase Serial Detail
                    Sql = Get_Report_Purchase_ItemWise_SerDtl_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt, FromDate, ToDate)
                    ' The serial builder gets FromDate and ToDate after Favouite_Opt. It is one of
                    ' six item cases here whose builders take the date range directly.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_Serialized_Item_dtl")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_Serialized_Item_dtl")

                    view_data = New DataView(Con_DataSet.Tables("Purchase_Serialized_Item_dtl"), "", "", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The setter receives the display type even though the serial builder above
                    ' does not take it.
                    Set_Report_Purchase_ItemWise_SerDtl_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                Case "DistGrpdtl".ToUpper
                    ''Report Grouped Summary

                Case "Purc_Inv_dtl".ToUpper
                    ''Purchase Bill Detail
                    Sql = Get_Report_Purchase_ItemWise_ProdInvDtl_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt, "", "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    ' The setter also receives Cfg_Dist_Name_Display_Type, after the seven variant
                    ' flags.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_Purc_inv_Dtl_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_Purc_inv_Dtl_Report")

                    ' Purc_No ascending, like ProdDetail and CostVarDetail.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_Purc_inv_Dtl_Report"), "", "Purc_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_ProdInvDtl_Columns(Bp_Report, Columns_JsonString, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Cfg_Variance_Based_selling reaches only the query; the column setter gets the
                ' display type instead.
                Case ("CostVarDetail").ToUpper
                    'Cost Variance Report 
                    Sql = Get_Report_Purchase_ItemWise_CostVar_Query(CursorName, Typeid, Invstatus, Report_Column, Favouite_Opt, Cfg_Variance_Based_selling)
                    ' CostVarDetail fills its own table, Purchase_CostVarDtl_Report, and sorts by
                    ' Purc_No like the other item detail cases.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_CostVarDtl_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_CostVarDtl_Report")

                    view_data = New DataView(Con_DataSet.Tables("Purchase_CostVarDtl_Report"), "", "Purc_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_CostVar_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"


                ' Uses the bill-wise purchase-versus-order builder from the item report, with the
                ' dates passed directly.
                Case "purcvspo".ToUpper

                    ''purchase vs Po Report  (Bill date wise)
                    Sql = Get_Report_Purchase_BillWise_Purord_Vs_Po_Query(CursorName, Typeid, Invstatus, Cfg_Dist_Name_Display_Type, FromDate, ToDate, Dist_Ref_No, Report_Column)
                    ' purcvspo, PoSummary and PoDtl pass identical arguments. Invstatus,
                    ' Dist_Ref_No and Report_Column are empty; the display type and both dates
                    ' carry values.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_Vs_PO_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_Vs_PO_Report")

                    ' Purc_No ascending here, while the two purchase-order cases below sort by
                    ' PurOrd_No.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_Vs_PO_Report"), "", "Purc_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_BillWise_Purord_Vs_Po_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Rows are ordered by PurOrd_No; PoDtl below uses the same key.
                Case "PoSummary".ToUpper
                    ''purchase Order Summary
                    Sql = Get_Report_Purchase_BillWise_PurordSum_Query(CursorName, Typeid, Invstatus, Cfg_Dist_Name_Display_Type, FromDate, ToDate, Dist_Ref_No, Report_Column)
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_PoSum")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_PoSum")

                    ' PurOrd_No ascending. If the column is text, "PO10" sorts before "PO9".
                    view_data = New DataView(Con_DataSet.Tables("Purchase_PoSum"), "", "PurOrd_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_BillWise_PurOrdSum_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                Case "PoDtl".ToUpper
                    ''purchase Order Detail
                    Sql = Get_Report_Purchase_BillWise_PurordDtl_Query(CursorName, Typeid, Invstatus, Cfg_Dist_Name_Display_Type, FromDate, ToDate, Dist_Ref_No, Report_Column)
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_PoDtl")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_PoDtl")

                    ' PoSummary and PoDtl share a sort key but fill separate tables, so unlike the
                    ' floor pair they do not overwrite each other.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_PoDtl"), "", "PurOrd_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_BillWise_PurOrdDtl_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"


                ' The tax queries take the date range, Cfg_Report_Date and Loca_Code directly.
                ' Sorting by Purc_Vat_Perc groups rows by tax rate, lowest first.
                Case "TaxSum".ToUpper
                    ''Tax Summary
                    Sql = Get_Report_Purchase_ItemWise_Taxsum_Query(CursorName, Typeid, Invstatus, "", "", FromDate, ToDate, Cfg_Report_Date, Loca_Code)
                    ' The two empty literals sit between Invstatus and FromDate. Their meaning is
                    ' fixed by the builder's parameter list, so their positions must be kept.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_TaxSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_TaxSum_Report")

                    ' If Purc_Vat_Perc is numeric, rates 18, 5 and 12 come out 5, 12, 18. If it is
                    ' text, the same values come out "12", "18", "5".
                    view_data = New DataView(Con_DataSet.Tables("Purchase_TaxSum_Report"), "", "Purc_Vat_Perc", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_TaxSum_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' The display type goes to both the query and the setter.
                Case "TaxDtl".ToUpper
                    ''Tax Detail
                    Sql = Get_Report_Purchase_ItemWise_TaxDtl_Query(CursorName, Typeid, Invstatus, "", "", FromDate, ToDate, Cfg_Report_Date, Loca_Code, Cfg_Dist_Name_Display_Type)
                    ' Tax detail passes the same leading arguments as TaxSum and adds the display
                    ' type at the end.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_TaxDtl_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Purchase_TaxDtl_Report")

                    ' Sorted by Purc_No instead of Purc_Vat_Perc, so rows with different rates are
                    ' interleaved in Purc_No order.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_TaxDtl_Report"), "", "Purc_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_ItemWise_TaxDtl_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' The reorder builder receives only CursorName. The other inputs reach the stored
                ' procedure as parameters on the fill line below.
                Case "ReorderDist".ToUpper
                    ''Reorder Chart
                    Sql = Get_Report_Purchase_ItemWise_Reorder_Query(CursorName)
                    ' Same remove-then-fill pattern, but the fill below uses the stored-procedure
                    ' variant with parameter lists.
                    ModCommon_Variables.Con.Remove_DataTable("Purchase_Reorder_Report")

                    ' Stored-procedure fill. Parameter names, SQL types and values go in as three
                    ' comma lists that must keep the same length and order. With the values here
                    ' the value list is "0,1,1": no favourite distributor, so @distcode 0 (all).
                    ModCommon_Variables.Con.Fill_DataSet_Sp(Sql, "Purchase_Reorder_Report", "@distcode,@compcode,@locacode", "int,int,int", Val(Favouite_Opt) & "," & Profile_Option_Type & "," & Loca_Code)

                    ' Two-key sort: by distcode first, then by Item_Name within each distcode.
                    view_data = New DataView(Con_DataSet.Tables("Purchase_Reorder_Report"), "", "distitem_dist_code, Item_Name", DataViewRowState.CurrentRows)

                    ' The reorder rows serialize like every other case, so this Case returns the
                    ' same {columns,"data":[...]} shape.
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The setter also receives Favouite_Opt, so the layout can differ with that
                    ' value.
                    Set_Report_Purchase_ItemWise_Reorder_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type, Favouite_Opt)

                    ' The brace trim applies to the reorder layout exactly as elsewhere, whatever
                    ' Favouite_Opt made the setter produce.
                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

            End Select
        Catch ex As Exception
            ' Same error path as the bill report: the message comes back behind RunTimeErrorMsg.
            WebReport_PurcItemReport = RunTimeErrorMsg + ex.Message
            ' Leaves immediately with the error text. The Finally below still clears Bp_Report.
            Exit Function
        Finally
            Bp_Report = Nothing
        End Try
        ' An unmatched Repname, or the DistGrpdtl name, reaches here with Errstring still empty.
        WebReport_PurcItemReport = Errstring
    End Function

#End Region

#Region "Purchase_Return_Bill"

    ''' <summary>
    ''' Bill-wise purchase-return reports. The contract is the same as WebReport_PurcBillReport,
    ''' with its own generator, node builder and report names.
    ''' </summary>
    Public Function WebReport_PurcRnBillReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim Errmsg As String = ""
        Dim Errstring As String = ""
        Dim View_Detail_String As String = ""
        Dim Typeid As Integer = 1
        Dim view_data As New DataView
        Dim Bp_Report As New Bp_Report(True)
        Dim Columns_JsonString As String = "json"
        Dim Invstatus As String = String.Empty
        Dim Purc_Sales_Type As String = String.Empty
        Dim Dist_Ref_No As String = String.Empty
        Dim Report_Column As String = String.Empty
        Dim Favouite_Opt As String = String.Empty
        ' Goes only to Generate_Report_PurcRn_Billwise in this function.
        Dim Profile_Option_Type As Integer = 1
        Dim Loca_Code As Integer = 1
        Try
            Initiate()

            If ModCommon_Variables.Cfg_Profit_percentage_by_NetSales = 1 Then
                Purc_Sales_Type = "Bill_Net_Amt"
            Else
                Purc_Sales_Type = "Bill_Net_Amt-bill_Vat_amt"
            End If

            ' None of the flags set here reach this function's generator or queries; the call
            ' still runs before the refresh check.
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            ' As in the other functions, an empty CursorStatus skips both the check and the
            ' rebuild.
            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ''Generate Report
                    Errstring = Generate_Report_PurcRn_Billwise(CursorName, FromDate, ToDate, Favouite_Opt, Profile_Option_Type, Cfg_Report_Date, ChkCancel)
                    ' A non-empty generator result becomes the exception message and comes back
                    ' behind RunTimeErrorMsg.
                    If Errstring <> "" Then Throw New Exception(Errstring)
                End If
            End If

            ' Only the three RN names below and the empty name are matched. Any other name returns
            ' an empty string.
            Select Case Repname.ToUpper
                Case "".ToUpper
                    Dim TV As New TreeView
                    Dim Node_JsonString As String = "json"
                    ' The RN node generator supplies the tree returned for an empty Repname.
                    Errstring = Generate_Report_Nodes_PurcRn_Billwise(TV, Node_JsonString)
                    If InStr(Errstring.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Errstring)

                ' Rows are ordered by PurRn_Date.
                Case "PurRnMonSum".ToUpper
                    ''Month summary
                    Sql = Get_Report_PurcRn_BillWise_MonSum_Query(CursorName, Typeid)
                    ' The RN month table name differs from the purchase one, so the two never
                    ' overwrite each other.
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseRn_MonSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseRn_MonSum_Report")

                    ' PurRn_Date ascending, the earliest date first.
                    view_data = New DataView(Con_DataSet.Tables("PurchaseRn_MonSum_Report"), "", "PurRn_Date", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The RN month setter takes no display type.
                    Set_Report_PurcRn_BillWise_MonSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Takes Invstatus, which the month summary does not.
                Case "PurRnDailySum".ToUpper
                    ' Unlike the RN month builder, this one also receives the empty Invstatus.
                    Sql = Get_Report_PurcRn_BillWise_DailySum_Query(CursorName, Typeid, Invstatus)
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseRn_DailySum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseRn_DailySum_Report")

                    ' Uses the same PurRn_Date ascending order as the month summary.
                    view_data = New DataView(Con_DataSet.Tables("PurchaseRn_DailySum_Report"), "", "PurRn_Date", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_PurcRn_BillWise_DailySum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"
                ' Rows are ordered by PurRn_No.
                Case "PurRnDetail".ToUpper
                    ''Dtl
                    Sql = Get_Report_PurcRn_BillWise_Dtl_Query(CursorName, Typeid, Invstatus)
                    ' The RN detail builder gets no display type, unlike the purchase Detail
                    ' builder in WebReport_PurcBillReport.
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseRn_Dtl_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseRn_Dtl_Report")

                    ' PurRn_No ascending with no second key.
                    view_data = New DataView(Con_DataSet.Tables("PurchaseRn_Dtl_Report"), "", "PurRn_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The setter likewise takes no display type, so query and layout stay
                    ' consistent.
                    Set_Report_PurcRn_BillWise_Dtl_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

            End Select
        Catch ex As Exception
            ' Same error path as the other functions: RunTimeErrorMsg followed by the exception
            ' text.
            WebReport_PurcRnBillReport = RunTimeErrorMsg + ex.Message
            Exit Function
        Finally
            Bp_Report = Nothing
        End Try
        ' Returns the RN node or report JSON, or an empty string for an unmatched name.
        WebReport_PurcRnBillReport = Errstring
    End Function

#End Region

#Region "Purchase_return_Item_Report"

    ''' <summary>
    ''' Item-wise purchase-return reports. The rebuild passes the variant flags in the same order as
    ''' the item report's generator.
    ''' </summary>
    Public Function WebReport_PurcRnItemReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim Errmsg As String = ""
        Dim Errstring As String = ""
        Dim View_Detail_String As String = ""
        Dim Typeid As Integer = 1
        Dim view_data As New DataView
        Dim Bp_Report As New Bp_Report(True)
        Dim Columns_JsonString As String = "json"
        Dim Invstatus As String = String.Empty
        Dim Purc_Sales_Type As String = String.Empty
        Dim Dist_Ref_No As String = String.Empty
        Dim Report_Column As String = String.Empty
        Dim Favouite_Opt As String = String.Empty
        Dim Profile_Option_Type As Integer = 1
        Dim Loca_Code As Integer = 1
        Try
            Initiate()
            If ModCommon_Variables.Cfg_Profit_percentage_by_NetSales = 1 Then
                Purc_Sales_Type = "Bill_Net_Amt"
            Else
                Purc_Sales_Type = "Bill_Net_Amt-bill_Vat_amt"
            End If

            ' Must run before the rebuild below, because the generator call takes these flags.
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' Variant flags here are Brand, Style, Size, Design, Colour, Gender, Material,
                    ' matching this generator's order.
                    Errstring = Generate_Report_PurcRn_Itemwise(CursorName, FromDate, ToDate, Favouite_Opt, Profile_Option_Type, Cfg_Report_Date, ChkCancel, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                    ' Stops before any RN item query runs when the generator returns text.
                    If Errstring <> "" Then Throw New Exception(Errstring)
                End If
            End If

            ' Only PurRnProdSum, PurRnProdDetail and the empty name are matched here.
            Select Case Repname.ToUpper
                Case "".ToUpper
                    Dim TV As New TreeView
                    Dim Node_JsonString As String = "json"
                    ' The RN itemwise node generator builds the tree for an empty Repname.
                    Errstring = Generate_Report_Nodes_PurcRn_Itemwise(TV, Node_JsonString)
                    If InStr(Errstring.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Errstring)

                ' Unlike the purchase ProdSum query, this builder takes Favouite_Opt before
                ' Report_Column and Invstatus. All three are empty today, so a swap would not show
                ' until one of them gets a value.
                Case "PurRnProdSum".ToUpper
                    ''Purchase item summary
                    Sql = Get_Report_PurcRn_ItemWise_ProdSum_Query(CursorName, Typeid, Favouite_Opt, Report_Column, Invstatus)
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseRn_ProdSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseRn_ProdSum_Report")

                    ' Item_Name ascending, as in the purchase ProdSum case.
                    view_data = New DataView(Con_DataSet.Tables("PurchaseRn_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The RN summary setter takes only the report object and the text buffer.
                    Set_Report_PurcRn_ItemWise_ProdSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Detail query flags follow Brand, Style, Colour, Size, Design, Gender, Material,
                ' as with the other detail builders.
                Case "PurRnProdDetail".ToUpper
                    ''Purchase Product Detail
                    Sql = Get_Report_PurcRn_ItemWise_ProdDtl_Query(CursorName, Typeid, Invstatus, Favouite_Opt, Report_Column, "", "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    ' Its own table name, separate from the purchase ProdDtl table.
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseRn_ProdDtl_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseRn_ProdDtl_Report")

                    ' PurRn_No ascending, so rows with the same PurRn_No are adjacent.
                    view_data = New DataView(Con_DataSet.Tables("PurchaseRn_ProdDtl_Report"), "", "PurRn_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' Flag order matches the builder above: Brand, Style, Colour, Size, Design,
                    ' Gender, Material.
                    Set_Report_PurcRn_ItemWise_ProdDtl_Columns(Bp_Report, Columns_JsonString, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

            End Select
        Catch ex As Exception
            ' Failures come back behind RunTimeErrorMsg, as in every function here.
            WebReport_PurcRnItemReport = RunTimeErrorMsg + ex.Message
            Exit Function
        Finally
            Bp_Report = Nothing
        End Try
        WebReport_PurcRnItemReport = Errstring
    End Function

#End Region

#Region "Purchase_Return_Bill"

    ''' <summary>
    ''' Bill-wise purchase-return reports built from Generate_Report_PurcRet_Billwise and its own
    ''' node builder, with the same result contract as the bill report.
    ''' </summary>
    Public Function WebReport_PurcRetBillReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim Errmsg As String = ""
        Dim Errstring As String = ""
        Dim View_Detail_String As String = ""
        Dim Typeid As Integer = 1
        Dim view_data As New DataView
        Dim Bp_Report As New Bp_Report(True)
        Dim Columns_JsonString As String = "json"
        Dim Invstatus As String = String.Empty
        Dim Purc_Sales_Type As String = String.Empty
        Dim Dist_Ref_No As String = String.Empty
        Dim Report_Column As String = String.Empty
        Dim Favouite_Opt As String = String.Empty
        Dim Profile_Option_Type As Integer = 1
        Dim Loca_Code As Integer = 1
        Try
            Initiate()
            If ModCommon_Variables.Cfg_Profit_percentage_by_NetSales = 1 Then
                Purc_Sales_Type = "Bill_Net_Amt"
            Else
                Purc_Sales_Type = "Bill_Net_Amt-bill_Vat_amt"
            End If
            ' The generator below takes no variant flags. The call still runs before the table
            ' check.
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' Takes no variant flags. Failure text is thrown to the Catch.
                    Errstring = Generate_Report_PurcRet_Billwise(CursorName, FromDate, ToDate, Favouite_Opt, Profile_Option_Type, Cfg_Report_Date, ChkCancel)
                    ' Non-empty generator text is thrown and no PRet query runs.
                    If Errstring <> "" Then Throw New Exception(Errstring)
                End If
            End If
            ' PRetMonSum, PRetDailySum, PRetDetail and the empty name are matched. Anything else
            ' returns an empty string.
            Select Case Repname.ToUpper
                Case "".ToUpper
                    Dim TV As New TreeView
                    Dim Node_JsonString As String = "json"
                    ' Uses Generate_Report_Nodes_BillWise_Purchase_Return for the node tree.
                    Errstring = Generate_Report_Nodes_BillWise_Purchase_Return(TV, Node_JsonString)
                    If InStr(Errstring.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Errstring)
                ' Rows are ordered by PurRet_Date.
                Case "PRetMonSum".ToUpper
                    ''Month summary
                    Sql = Get_Report_PurcRet_BillWise_MonSum_Query(CursorName, Typeid)
                    ' PurchaseRet_ table names keep these results apart from the PurchaseRn_
                    ' tables.
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseRet_MonSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseRet_MonSum_Report")

                    ' PurRet_Date ascending, earliest first.
                    view_data = New DataView(Con_DataSet.Tables("PurchaseRet_MonSum_Report"), "", "PurRet_Date", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_PurcRet_BillWise_MonSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"
                ' Unlike the other daily summaries, this builder takes no Invstatus.
                Case "PRetDailySum".ToUpper
                    Sql = Get_Report_PurcRet_BillWise_DailySum_Query(CursorName, Typeid)
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseRet_DailySum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseRet_DailySum_Report")

                    ' The daily summary sorts on the same PurRet_Date key as the month summary.
                    view_data = New DataView(Con_DataSet.Tables("PurchaseRet_DailySum_Report"), "", "PurRet_Date", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_PurcRet_BillWise_DailySum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"
                ' The display type goes to both the query and the setter.
                Case "PRetDetail".ToUpper
                    ''Dtl
                    Sql = Get_Report_PurcRet_BillWise_Dtl_Query(CursorName, Typeid, Cfg_Dist_Name_Display_Type)
                    ' The only PRet bill case whose builder takes the display type.
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseRet_Dtl_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseRet_Dtl_Report")

                    ' PurRet_No ascending with no second key.
                    view_data = New DataView(Con_DataSet.Tables("PurchaseRet_Dtl_Report"), "", "PurRet_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_PurcRet_BillWise_Dtl_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

            End Select
        Catch ex As Exception
            ' Same error return pattern.
            WebReport_PurcRetBillReport = RunTimeErrorMsg + ex.Message
            Exit Function
        Finally
            Bp_Report = Nothing
        End Try
        WebReport_PurcRetBillReport = Errstring
    End Function

#End Region

#Region "Purchase_Return_Item_Report"

    ''' <summary>
    ''' Item-wise purchase-return reports. The rebuild takes the variant flags in the generator's
    ''' own order.
    ''' </summary>
    Public Function WebReport_PurcRetItemReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim Errmsg As String = ""
        Dim Errstring As String = ""
        Dim View_Detail_String As String = ""
        Dim Typeid As Integer = 1
        Dim view_data As New DataView
        Dim Bp_Report As New Bp_Report(True)
        Dim Columns_JsonString As String = "json"
        Dim Invstatus As String = String.Empty
        Dim Purc_Sales_Type As String = String.Empty
        Dim Dist_Ref_No As String = String.Empty
        Dim Report_Column As String = String.Empty
        Dim Favouite_Opt As String = String.Empty
        Dim Profile_Option_Type As Integer = 1
        Dim Loca_Code As Integer = 1
        Try
            Initiate()

            If ModCommon_Variables.Cfg_Profit_percentage_by_NetSales = 1 Then
                Purc_Sales_Type = "Bill_Net_Amt"
            Else
                Purc_Sales_Type = "Bill_Net_Amt-bill_Vat_amt"
            End If

            ' Must precede the rebuild, since the generator below receives the flags.
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' Generator flags come in the order Brand, Style, Size, Design, Colour,
                    ' Gender, Material, as for the other itemwise generators in this module.
                    Errstring = Generate_Report_PurcRet_Itemwise(CursorName, FromDate, ToDate, Favouite_Opt, Profile_Option_Type, Cfg_Report_Date, ChkCancel, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                    If Errstring <> "" Then Throw New Exception(Errstring)
                End If
            End If

            Select Case Repname.ToUpper
                Case "".ToUpper
                    Dim TV As New TreeView
                    Dim Node_JsonString As String = "json"
                    ' Uses Generate_Report_Nodes_ItemWise_Purchase_Return for the node tree.
                    Errstring = Generate_Report_Nodes_ItemWise_Purchase_Return(TV, Node_JsonString)
                    If InStr(Errstring.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Errstring)

                ' This summary builder takes only Favouite_Opt besides the cursor and type.
                Case "PRetProdSum".ToUpper
                    ''Purchase item summary
                    Sql = Get_Report_PurcRet_ItemWise_ProdSum_Query(CursorName, Typeid, Favouite_Opt)
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseRet_ProdSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseRet_ProdSum_Report")

                    ' Item_Name ascending.
                    view_data = New DataView(Con_DataSet.Tables("PurchaseRet_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_PurcRet_ItemWise_ProdSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Flags follow Brand, Style, Colour, Size, Design, Gender, Material.
                Case "PRetProdDetail".ToUpper
                    ''Purchase Product Detail
                    Sql = Get_Report_PurcRet_ItemWise_ProdDtl_Query(CursorName, Typeid, Invstatus, Favouite_Opt, Report_Column, "", "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)
                    ' Its own PurchaseRet_ProdDtl_Report name.
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseRet_ProdDtl_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseRet_ProdDtl_Report")

                    ' PurRet_No ascending.
                    view_data = New DataView(Con_DataSet.Tables("PurchaseRet_ProdDtl_Report"), "", "PurRet_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' Flag order matches the builder call above.
                    Set_Report_PurcRet_ItemWise_ProdDtl_Columns(Bp_Report, Columns_JsonString, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"
                ' Takes the date range, Cfg_Report_Date and Loca_Code directly. Sorting by
                ' PurRet_Vat_Perc groups rows by tax rate.
                Case "PRetTaxSum".ToUpper
                    ''Tax Summary
                    Sql = Get_Report_PurcRet_ItemWise_Taxsum_Query(CursorName, Typeid, Invstatus, "", "", FromDate, ToDate, Cfg_Report_Date, Loca_Code)
                    ' The two empty literals follow Invstatus, as in the purchase TaxSum builder.
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseRet_TaxSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseRet_TaxSum_Report")

                    ' If PurRet_Vat_Perc is numeric, rates 12, 5 and 0 come out 0, 5, 12.
                    view_data = New DataView(Con_DataSet.Tables("PurchaseRet_TaxSum_Report"), "", "PurRet_Vat_Perc", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The setter takes the display type, though the builder above does not.
                    Set_Report_PurcRet_ItemWise_TaxSum_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"
                ' The display type goes to both the query and the setter.
                Case "PRetTaxDtl".ToUpper
                    ''Tax Detail
                    Sql = Get_Report_PurcRet_ItemWise_TaxDtl_Query(CursorName, Typeid, Invstatus, "", "", FromDate, ToDate, Cfg_Report_Date, Loca_Code, Cfg_Dist_Name_Display_Type)
                    ModCommon_Variables.Con.Remove_DataTable("PurchaseRet_TaxDtl_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurchaseRet_TaxDtl_Report")

                    ' PurRet_No ascending, so rows of different tax rates are interleaved.
                    view_data = New DataView(Con_DataSet.Tables("PurchaseRet_TaxDtl_Report"), "", "PurRet_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_PurcRet_ItemWise_TaxDtl_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"
            End Select
        Catch ex As Exception
            ' Same error return pattern as the other functions.
            WebReport_PurcRetItemReport = RunTimeErrorMsg + ex.Message
            Exit Function
        Finally
            Bp_Report = Nothing
        End Try
        WebReport_PurcRetItemReport = Errstring
    End Function

#End Region

#Region "Annexure_PurcReport"
    ''' <summary>
    ''' Annexure reports. A refresh request here only checks the cursor table and generates nothing,
    ''' so each query takes FromDate, ToDate and Loca_Code directly.
    ''' </summary>
    Public Function WebReport_PurcAnnexureReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim Errmsg As String = ""
        Dim Errstring As String = ""
        Dim View_Detail_String As String = ""
        Dim Typeid As Integer = 1
        Dim view_data As New DataView
        Dim Bp_Report As New Bp_Report(True)
        Dim Columns_JsonString As String = "json"
        Dim Invstatus As String = String.Empty
        Dim Purc_Sales_Type As String = String.Empty
        Dim Dist_Ref_No As String = String.Empty
        Dim Report_Column As String = String.Empty
        Dim Favouite_Opt As String = String.Empty
        Dim Profile_Option_Type As Integer = 1
        Dim Loca_Code As Integer = 1
        Try
            Initiate()
            If ModCommon_Variables.Cfg_Profit_percentage_by_NetSales = 1 Then
                Purc_Sales_Type = "Bill_Net_Amt"
            Else
                Purc_Sales_Type = "Bill_Net_Amt-bill_Vat_amt"
            End If
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    Errstring = ""
                    If Errstring <> "" Then Throw New Exception(Errstring)
                End If
            End If

            ' Only the annexure names below and the empty name are matched.
            Select Case Repname.ToUpper
                Case "".ToUpper
                    Dim TV As New TreeView
                    Dim Node_JsonString As String = "json"
                    ' The annexure node generator builds the tree for an empty Repname.
                    Errstring = Generate_Report_Nodes_Purchase_Annexure(TV, Node_JsonString)
                    If InStr(Errstring.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Errstring)

                ' Cfg_Vat_Format reaches only the column setter, so it changes the layout but not
                ' the query.
                Case "Annexure1".ToUpper
                    ' Every annexure builder in this function places two empty literals after
                    ' ToDate and before Loca_Code. Keep that position if a builder call is edited.
                    Sql = Get_Report_Purchase_Annexure_1(CursorName, FromDate, ToDate, "", "", Loca_Code, Cfg_Dist_Name_Display_Type, Cfg_Report_Date)
                    ModCommon_Variables.Con.Remove_DataTable("Annexure_1_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Annexure_1_Report")

                    ' Purc_No ascending.
                    view_data = New DataView(Con_DataSet.Tables("Annexure_1_Report"), "", "Purc_No", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_Annexure_1_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type, Cfg_Vat_Format)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Two-key sort: Bill_Date, then Bill_No within a date.
                Case "Annexure15".ToUpper
                    ' Annexure15's builder stops at Loca_Code and takes no display type or
                    ' report-date setting.
                    Sql = Get_Report_Purchase_Annexure_15(CursorName, FromDate, ToDate, "", "", Loca_Code)
                    ModCommon_Variables.Con.Remove_DataTable("Annexure_15")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Annexure_15")
                    ' Bill_Date first, then Bill_No among rows with the same date.
                    view_data = New DataView(Con_DataSet.Tables("Annexure_15"), "", "Bill_Date, Bill_No", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The setter takes only the report object and the text buffer.
                    Set_Report_Purchase_Annexure_15_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                Case "GSTR1B2B".ToUpper
                ' Fills a table named GSTR1_B2B; that name must match in all three places.
                Case "Einvoice".ToUpper
                    ' A sales builder serves this case from the purchase module. Its rows go into
                    ' the GSTR1_B2B table.
                    Sql = Get_Report_Sales_Einvoice(CursorName, FromDate, ToDate, "", "", Loca_Code)
                    ModCommon_Variables.Con.Remove_DataTable("GSTR1_B2B")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "GSTR1_B2B")

                    ' Bill_Date, then Bill_No.
                    view_data = New DataView(Con_DataSet.Tables("GSTR1_B2B"), "", "Bill_Date, Bill_No", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The Einvoice setter takes no display type.
                    Set_Report_Sales_Einvoice_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"


                ' Rows are ordered by Purc_Inv_Dt.
                Case "Annexure_Purchase".ToUpper
                    ' The V3 builder adds the display type and Cfg_Report_Date after Loca_Code.
                    Sql = Get_Report_Purchase_Annexure_V3(CursorName, FromDate, ToDate, "", "", Loca_Code, Cfg_Dist_Name_Display_Type, Cfg_Report_Date)
                    ModCommon_Variables.Con.Remove_DataTable("Standard_Purchase_V3")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Standard_Purchase_V3")
                    ' Purc_Inv_Dt ascending.
                    view_data = New DataView(Con_DataSet.Tables("Standard_Purchase_V3"), "", "Purc_Inv_Dt", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_Annexure_V3_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Sales annexure served from this purchase module; rows are ordered by
                ' Invoice_Date.
                Case "Annexure_Sales".ToUpper
                    ' The sales V3 builder takes the same argument list as the purchase V3
                    ' builder.
                    Sql = Get_Report_Sales_Annexure_V3(CursorName, FromDate, ToDate, "", "", Loca_Code, Cfg_Dist_Name_Display_Type, Cfg_Report_Date)
                    ModCommon_Variables.Con.Remove_DataTable("Standard_Sales_V3")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Standard_Sales_V3")
                    ' Invoice_Date ascending.
                    view_data = New DataView(Con_DataSet.Tables("Standard_Sales_V3"), "", "Invoice_Date", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Sales_Annexure_V3_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"


                ' The HSN summaries sort by HSNCODE, so rows for one code sit together.
                Case "Annexure_Purchase_Hsn_Summary".ToUpper
                    ' HSN builders take the display type and Cfg_Report_Date after Loca_Code, like
                    ' the V3 builders.
                    Sql = Get_Report_Purchase_Hsn_Summary(CursorName, FromDate, ToDate, "", "", Loca_Code, Cfg_Dist_Name_Display_Type, Cfg_Report_Date)
                    ModCommon_Variables.Con.Remove_DataTable("Annexure_Pur_Hsn_Summary")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Annexure_Pur_Hsn_Summary")
                    ' Rows with the same HSNCODE sit together, with no second key among them.
                    view_data = New DataView(Con_DataSet.Tables("Annexure_Pur_Hsn_Summary"), "", "HSNCODE", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_Hsn_Summary_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                Case "Annexure_Sales_Hsn_Summary".ToUpper
                    ' The sales HSN summary fills Annexure_Sal_Hsn_Summary, separate from the
                    ' purchase table.
                    Sql = Get_Report_Sales_Hsn_Summary(CursorName, FromDate, ToDate, "", "", Loca_Code, Cfg_Dist_Name_Display_Type, Cfg_Report_Date)
                    ModCommon_Variables.Con.Remove_DataTable("Annexure_Sal_Hsn_Summary")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Annexure_Sal_Hsn_Summary")
                    view_data = New DataView(Con_DataSet.Tables("Annexure_Sal_Hsn_Summary"), "", "HSNCODE", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Sales_Hsn_Summary_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                Case "Annexure_Sales_B2B_Hsn_Summary".ToUpper
                    ' The B2B variant has its own builder and table but the same argument list.
                    Sql = Get_Report_Sales_Hsn_B2B_Summary(CursorName, FromDate, ToDate, "", "", Loca_Code, Cfg_Dist_Name_Display_Type, Cfg_Report_Date)
                    ModCommon_Variables.Con.Remove_DataTable("Annexure_Sal_B2B_Hsn_Summary")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Annexure_Sal_B2B_Hsn_Summary")
                    view_data = New DataView(Con_DataSet.Tables("Annexure_Sal_B2B_Hsn_Summary"), "", "HSNCODE", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Sales_Hsn_B2B_Summary_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Same parameters as the HSN summary, with its own builder and table.
                Case "Annexure_Purchase_Hsn_GrpSummary".ToUpper
                    ' The group summary fills Annexure_Pur_Hsn_GrpSummary.
                    Sql = Get_Report_Purchase_HsnGrp_Summary(CursorName, FromDate, ToDate, "", "", Loca_Code, Cfg_Dist_Name_Display_Type, Cfg_Report_Date)
                    ModCommon_Variables.Con.Remove_DataTable("Annexure_Pur_Hsn_GrpSummary")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Annexure_Pur_Hsn_GrpSummary")
                    view_data = New DataView(Con_DataSet.Tables("Annexure_Pur_Hsn_GrpSummary"), "", "HSNCODE", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_HsnGrp_Summary_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' This builder takes no display type or report-date setting.
                Case "Annexure_Purchase_Hsn_Item_Summary".ToUpper
                    ' The HSN item builder takes no display type or report date.
                    Sql = Get_Report_Purchase_Hsnitem(CursorName, FromDate, ToDate, "", "", Loca_Code)
                    ModCommon_Variables.Con.Remove_DataTable("Annexure_Pur_Hsn_Item_Summary")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Annexure_Pur_Hsn_Item_Summary")
                    view_data = New DataView(Con_DataSet.Tables("Annexure_Pur_Hsn_Item_Summary"), "", "HSNCODE", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_HsnItem_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                Case "Annexure_Sales_Hsn_Item_Summary".ToUpper
                    ' The sales HSN item summary takes the same argument list as the purchase HSN
                    ' item builder.
                    Sql = Get_Report_Sales_Hsnitem(CursorName, FromDate, ToDate, "", "", Loca_Code)
                    ModCommon_Variables.Con.Remove_DataTable("Annexure_Sal_Hsn_Item_Summary")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Annexure_Sal_Hsn_Item_Summary")
                    view_data = New DataView(Con_DataSet.Tables("Annexure_Sal_Hsn_Item_Summary"), "", "HSNCODE", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Sales_HsnItem_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"


                Case "Annexure_Sales_Hsn_Item_Detail".ToUpper
                    ' The detail case uses the same setter as Annexure_Sales_Hsn_Item_Summary, so
                    ' both sales HSN item reports send one column layout.
                    Sql = Get_Report_Sales_Hsnitem_Dtl(CursorName, FromDate, ToDate, "", "", Loca_Code)
                    ModCommon_Variables.Con.Remove_DataTable("Annexure_Sal_Hsn_Item_Detail")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Annexure_Sal_Hsn_Item_Detail")
                    view_data = New DataView(Con_DataSet.Tables("Annexure_Sal_Hsn_Item_Detail"), "", "HSNCODE", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Sales_HsnItem_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Two-key sort: Invoice_Date, then Bill_No.
                Case "Annexure21".ToUpper
                    ' Annexure21 passes the full argument list, including the display type and the
                    ' report date.
                    Sql = Get_Report_Purchase_Annexure_21(CursorName, FromDate, ToDate, "", "", Loca_Code, Cfg_Dist_Name_Display_Type, Cfg_Report_Date)
                    ModCommon_Variables.Con.Remove_DataTable("Annexure_21")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Annexure_21")
                    ' Invoice_Date first, then Bill_No.
                    view_data = New DataView(Con_DataSet.Tables("Annexure_21"), "", "Invoice_Date, Bill_No", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_Annexure_21_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Two-key sort: Bill_Date, then Salret_No.
                Case "Annexure19".ToUpper
                    ' Annexure19 fills Annexure_19.
                    Sql = Get_Report_Purchase_Annexure_19(CursorName, FromDate, ToDate, "", "", Loca_Code, Cfg_Dist_Name_Display_Type, Cfg_Report_Date)
                    ModCommon_Variables.Con.Remove_DataTable("Annexure_19")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Annexure_19")
                    ' Sorted by Bill_Date, then Salret_No.
                    view_data = New DataView(Con_DataSet.Tables("Annexure_19"), "", "Bill_Date, Salret_No", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_Annexure_19_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Rows are ordered by PurRet_No.
                Case "Annexure5".ToUpper
                    ' Annexure5 fills Annexure_5_Report.
                    Sql = Get_Report_Purchase_Annexure_5(CursorName, FromDate, ToDate, "", "", Loca_Code, Cfg_Dist_Name_Display_Type, Cfg_Report_Date)
                    ModCommon_Variables.Con.Remove_DataTable("Annexure_5_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Annexure_5_Report")

                    ' PurRet_No ascending.
                    view_data = New DataView(Con_DataSet.Tables("Annexure_5_Report"), "", "PurRet_No", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_Annexure_5_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Rows are ordered by Bill_Date only.
                Case "Annexure2Date".ToUpper
                    ' The Annexure_2 builder fills a table named Annexure_2_Date_Report.
                    Sql = Get_Report_Purchase_Annexure_2(CursorName, FromDate, ToDate, "", "", Loca_Code, Cfg_Dist_Name_Display_Type, Cfg_Report_Date)
                    ModCommon_Variables.Con.Remove_DataTable("Annexure_2_Date_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Annexure_2_Date_Report")

                    ' Bill_Date is the only key, so rows on one date keep no order set by this
                    ' view.
                    view_data = New DataView(Con_DataSet.Tables("Annexure_2_Date_Report"), "", "Bill_Date", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_Annexure_2_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Like Annexure1, Cfg_Vat_Format goes only to the column setter.
                Case "Annexure3".ToUpper
                    Sql = Get_Report_Purchase_Annexure_3(CursorName, FromDate, ToDate, "", "", Loca_Code, Cfg_Dist_Name_Display_Type, Cfg_Report_Date)
                    ModCommon_Variables.Con.Remove_DataTable("Annexure_3_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Annexure_3_Report")

                    ' Purc_No ascending.
                    view_data = New DataView(Con_DataSet.Tables("Annexure_3_Report"), "", "Purc_No", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_Annexure_3_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type, Cfg_Vat_Format)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                Case "Annexure7".ToUpper
                    ' Annexure7 passes the full argument list. Its setter takes the display type
                    ' but not Cfg_Vat_Format.
                    Sql = Get_Report_Purchase_Annexure_7(CursorName, FromDate, ToDate, "", "", Loca_Code, Cfg_Dist_Name_Display_Type, Cfg_Report_Date)
                    ModCommon_Variables.Con.Remove_DataTable("Annexure_7_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Annexure_7_Report")

                    ' Purc_No ascending.
                    view_data = New DataView(Con_DataSet.Tables("Annexure_7_Report"), "", "Purc_No", DataViewRowState.CurrentRows)
                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_Annexure_7_Columns(Bp_Report, Columns_JsonString, Cfg_Dist_Name_Display_Type)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

            End Select
        Catch ex As Exception
            ' Same error return pattern.
            WebReport_PurcAnnexureReport = RunTimeErrorMsg + ex.Message
            Exit Function
        Finally
            Bp_Report = Nothing
        End Try
        ' An unmatched name returns an empty string.
        WebReport_PurcAnnexureReport = Errstring
    End Function


#End Region

#Region "Purchase_Audit_Report"

    ''' <summary>
    ''' Audit reports for purchases, purchase RN and purchase returns. The rebuild takes the date
    ''' range but no report date, cancel flag or variant flags.
    ''' </summary>
    Public Function WebReport_PurcAuditReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim Errmsg As String = ""
        Dim Errstring As String = ""
        Dim View_Detail_String As String = ""
        Dim Typeid As Integer = 1
        Dim view_data As New DataView
        Dim Bp_Report As New Bp_Report(True)
        Dim Columns_JsonString As String = "json"
        Dim Invstatus As String = String.Empty
        Dim Purc_Sales_Type As String = String.Empty
        Dim Dist_Ref_No As String = String.Empty
        Dim Report_Column As String = String.Empty
        Dim Favouite_Opt As String = String.Empty
        Dim Profile_Option_Type As Integer = 1
        Dim Loca_Code As Integer = 1
        Try
            Initiate()
            If ModCommon_Variables.Cfg_Profit_percentage_by_NetSales = 1 Then
                Purc_Sales_Type = "Bill_Net_Amt"
            Else
                Purc_Sales_Type = "Bill_Net_Amt-bill_Vat_amt"
            End If
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ' A non-empty result is thrown and returned as an error string.
                    Errstring = Generate_Report_Purchase_Audit(CursorName, FromDate, ToDate, Favouite_Opt, Profile_Option_Type)
                    ' A non-empty result stops the function before any audit query runs.
                    If Errstring <> "" Then Throw New Exception(Errstring)
                End If
            End If
            ' The six audit names below and the empty name are matched.
            Select Case Repname.ToUpper
                Case "".ToUpper
                    Dim TV As New TreeView
                    Dim Node_JsonString As String = "json"
                    ' The audit node generator builds the tree for an empty Repname.
                    Errstring = Generate_Report_Nodes_Purchase_Audit(TV, Node_JsonString)
                    If InStr(Errstring.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Errstring)
                ' Audit views use an empty sort, so rows keep the order the query returns.
                Case "PurcAuditSum".ToUpper
                    ''Purc Summary
                    Sql = Get_Report_Purchase_AudSum_Query(CursorName, Typeid, Invstatus)
                    ' Purchase audit summary rows go into Aud_Purc_Summary.
                    ModCommon_Variables.Con.Remove_DataTable("Aud_Purc_Summary")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Aud_Purc_Summary")

                    ' An empty sort string leaves the rows in the table's own order.
                    view_data = New DataView(Con_DataSet.Tables("Aud_Purc_Summary"), "", "", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The setter takes only the report object and the text buffer.
                    Set_Report_Purchase_Audum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"
                Case "PurcAuditDtl".ToUpper
                    ''Purc Detail
                    Sql = Get_Report_Purchase_AudDtl_Query(CursorName, Typeid, Invstatus)
                    ' The detail table, Aud_Purc_Detail, is separate from the summary table.
                    ModCommon_Variables.Con.Remove_DataTable("Aud_Purc_Detail")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Aud_Purc_Detail")

                    view_data = New DataView(Con_DataSet.Tables("Aud_Purc_Detail"), "", "", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_AudDtl_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Same shape as the purchase audit, using the PurcRn builders and tables.
                Case "RnAuditSum".ToUpper
                    ''PurcRn Summary
                    Sql = Get_Report_PurcRn_AudSum_Query(CursorName, Typeid, Invstatus)
                    ' RN audit summary rows go into Aud_RN_Summary.
                    ModCommon_Variables.Con.Remove_DataTable("Aud_RN_Summary")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Aud_RN_Summary")

                    view_data = New DataView(Con_DataSet.Tables("Aud_RN_Summary"), "", "", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The setter takes only the report object and the text buffer.
                    Set_Report_PurcRn_Audum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"
                Case "RnAuditDtl".ToUpper
                    ''PurcRn detail
                    Sql = Get_Report_PurcRn_AudDtl_Query(CursorName, Typeid, Invstatus)
                    ' RN audit detail rows go into Aud_RN_Detail.
                    ModCommon_Variables.Con.Remove_DataTable("Aud_RN_Detail")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Aud_RN_Detail")

                    view_data = New DataView(Con_DataSet.Tables("Aud_RN_Detail"), "", "", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_PurcRn_AudDtl_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"
                ' Same shape, using the PurcRet builders and tables.
                Case "PrAuditSum".ToUpper
                    ''Purc Return Summary
                    Sql = Get_Report_PurcRet_AudSum_Query(CursorName, Typeid, Invstatus)
                    ' Purchase-return audit summary rows go into Aud_Pr_Summary.
                    ModCommon_Variables.Con.Remove_DataTable("Aud_Pr_Summary")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Aud_Pr_Summary")

                    view_data = New DataView(Con_DataSet.Tables("Aud_Pr_Summary"), "", "", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The setter takes only the report object and the text buffer.
                    Set_Report_PurcRet_Audsum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                Case "PrAuditDtl".ToUpper
                    ''PurcRet detail
                    Sql = Get_Report_PurcRet_AudDtl_Query(CursorName, Typeid, Invstatus)
                    ' Purchase-return audit detail rows go into Aud_Pr_Detail.
                    ModCommon_Variables.Con.Remove_DataTable("Aud_Pr_Detail")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "Aud_Pr_Detail")

                    view_data = New DataView(Con_DataSet.Tables("Aud_Pr_Detail"), "", "", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_PurcRet_AudDtl_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

            End Select
        Catch ex As Exception
            ' Same error return pattern.
            WebReport_PurcAuditReport = RunTimeErrorMsg + ex.Message
            Exit Function
        Finally
            Bp_Report = Nothing
        End Try
        WebReport_PurcAuditReport = Errstring
    End Function

#End Region

#Region "Purchase_Prr_Report"

    ''' <summary>
    ''' PRR reports. A refresh request only checks the cursor table, so each query takes Loca_Code
    ''' and the date range directly. All views keep the query's row order.
    ''' </summary>
    Public Function WebReport_PurcRRReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim Errmsg As String = ""
        Dim Errstring As String = ""
        Dim View_Detail_String As String = ""
        Dim Typeid As Integer = 1
        Dim view_data As New DataView
        Dim Bp_Report As New Bp_Report(True)
        Dim Columns_JsonString As String = "json"
        Dim Invstatus As String = String.Empty
        Dim Purc_Sales_Type As String = String.Empty
        Dim Dist_Ref_No As String = String.Empty
        Dim Report_Column As String = String.Empty
        Dim Favouite_Opt As String = String.Empty
        Dim Profile_Option_Type As Integer = 1
        Dim Loca_Code As Integer = 1
        Try
            Initiate()

            If ModCommon_Variables.Cfg_Profit_percentage_by_NetSales = 1 Then
                Purc_Sales_Type = "Bill_Net_Amt"
            Else
                Purc_Sales_Type = "Bill_Net_Amt-bill_Vat_amt"
            End If
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    Errstring = ""
                    If Errstring <> "" Then Throw New Exception(Errstring)
                End If
            End If

            ' The four PRR names below and the empty name are matched.
            Select Case Repname.ToUpper
                Case "".ToUpper
                    Dim TV As New TreeView
                    Dim Node_JsonString As String = "json"
                    ' The PRR node generator builds the tree for an empty Repname.
                    Errstring = Generate_Report_Nodes_Purchase_PRR(TV, Node_JsonString)
                    If InStr(Errstring.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Errstring)
                ' The caller must send this exact spelling (case aside) to reach the bill detail.
                Case "PrrBillDeail".ToUpper
                    ' Favouite_Opt goes in the third position here, where the other PRR builders
                    ' pass Invstatus. Both are empty in this function.
                    Sql = Get_Report_PurcPRR_BillWise_Dtl_Query(CursorName, Typeid, Favouite_Opt, Loca_Code, FromDate, ToDate)
                    ModCommon_Variables.Con.Remove_DataTable("PRR_Bill_Detail")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PRR_Bill_Detail")

                    ' An empty sort keeps the query's row order.
                    view_data = New DataView(Con_DataSet.Tables("PRR_Bill_Detail"), "", "", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The setter takes only the report object and the text buffer.
                    Set_Report_PurcPRR_BillWise_Dtl_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Takes Invstatus where the bill detail takes Favouite_Opt.
                Case "PrrItemSum".ToUpper
                    ' PRR item summary rows go into PRR_Item_Sum.
                    Sql = Get_Report_PurcPRR_Itemwise_ProdSum_Query(CursorName, Typeid, Invstatus, Loca_Code, FromDate, ToDate)
                    ModCommon_Variables.Con.Remove_DataTable("PRR_Item_Sum")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PRR_Item_Sum")

                    view_data = New DataView(Con_DataSet.Tables("PRR_Item_Sum"), "", "", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_PurcPRR_Itemwise_ProdSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                Case "PrrItemDtl".ToUpper
                    ' The PRR item detail builder takes the same argument list as the item summary
                    ' builder.
                    Sql = Get_Report_PurcPRR_Itemwise_ProdDtl_Query(CursorName, Typeid, Invstatus, Loca_Code, FromDate, ToDate)
                    ModCommon_Variables.Con.Remove_DataTable("PRR_Item_Dtl")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PRR_Item_Dtl")

                    view_data = New DataView(Con_DataSet.Tables("PRR_Item_Dtl"), "", "", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_PurcPRR_Itemwise_ProdDtl_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Removes and fills the same table name as PrrItemDtl, so the two results are
                ' never held at the same time.
                Case "PrrItemStatus".ToUpper
                    Sql = Get_Report_PurcPRR_Status_Query(CursorName, Typeid, Invstatus, Loca_Code, FromDate, ToDate)
                    ModCommon_Variables.Con.Remove_DataTable("PRR_Item_Dtl")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PRR_Item_Dtl")

                    view_data = New DataView(Con_DataSet.Tables("PRR_Item_Dtl"), "", "", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' Status has its own setter. The columns sent can therefore differ from
                    ' PrrItemDtl's even though the two share a table name.
                    Set_Report_PurcPRR_Status_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Rows go into their own PRR_Item_Returned table.
                Case "PrrItemRetDetail".ToUpper
                    ' The returned-item detail builder takes the same argument list as the other
                    ' PRR item builders.
                    Sql = Get_Report_PurcPRR_Detail_Query(CursorName, Typeid, Invstatus, Loca_Code, FromDate, ToDate)
                    ModCommon_Variables.Con.Remove_DataTable("PRR_Item_Returned")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PRR_Item_Returned")

                    view_data = New DataView(Con_DataSet.Tables("PRR_Item_Returned"), "", "", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_PurcPRR_Detail_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"
            End Select
        Catch ex As Exception
            ' Same error return pattern.
            WebReport_PurcRRReport = RunTimeErrorMsg + ex.Message
            Exit Function
        Finally
            Bp_Report = Nothing
        End Try
        WebReport_PurcRRReport = Errstring
    End Function

#End Region

#Region "Purchase_Statistics_Report"

    ''' <summary>
    ''' Purchase statistics reports. The rebuild takes the variant flags in the generator's order,
    ''' and the cases below pass the display type to most queries.
    ''' </summary>
    Public Function WebReport_PurcStatusticReport(ByVal Menuid As Integer, ByVal Repname As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal CursorName As String, ByVal CursorStatus As String) As String
        Dim Errmsg As String = ""
        Dim Errstring As String = ""
        Dim View_Detail_String As String = ""
        Dim Typeid As Integer = 1
        Dim view_data As New DataView
        Dim Bp_Report As New Bp_Report(True)
        Dim Columns_JsonString As String = "json"
        Dim Invstatus As String = String.Empty
        Dim Purc_Sales_Type As String = String.Empty
        Dim Dist_Ref_No As String = String.Empty
        Dim Report_Column As String = String.Empty
        Dim Favouite_Opt As String = String.Empty
        Dim Profile_Option_Type As Integer = 1
        Dim Loca_Code As Integer = 1
        Try
            Initiate()

            If ModCommon_Variables.Cfg_Profit_percentage_by_NetSales = 1 Then
                Purc_Sales_Type = "Bill_Net_Amt"
            Else
                Purc_Sales_Type = "Bill_Net_Amt-bill_Vat_amt"
            End If

            ' Must run before the rebuild, because the statistics generator below takes these
            ' flags.
            Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)

            If CursorStatus <> "" Then
                Check_Report_Temp_Table_Avail(CursorName)
                If CursorStatus.ToUpper = "refresh".ToUpper Then
                    ''Generate Report
                    Errstring = Generate_Report_Purchase_Statistics(CursorName, FromDate, ToDate, Favouite_Opt, Profile_Option_Type, Cfg_Report_Date, ChkCancel, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                    ' A non-empty generator result is thrown and no statistics query runs.
                    If Errstring <> "" Then Throw New Exception(Errstring)
                End If
            End If

            ' The statistics names below and the empty name are matched.
            Select Case Repname.ToUpper
                Case "".ToUpper
                    Dim TV As New TreeView
                    Dim Node_JsonString As String = "json"
                    ' The statistics node generator builds the tree for an empty Repname.
                    Errstring = Generate_Report_Nodes_Purchase_Statistics(TV, Node_JsonString)
                    If InStr(Errstring.ToLower, Trim("{""data"":[").ToLower) = 0 Then Throw New Exception(Errstring)

                ' Rows are ordered by Dist_Name.
                Case "PurcStatDistSum".ToUpper
                    '''Report Distributor Groupwise Summary
                    Sql = Get_Report_Purchase_Stat_DistSum_Query(CursorName, Typeid, Invstatus, Favouite_Opt, Report_Column, Cfg_Dist_Name_Display_Type)
                    ' The statistics summaries pass Invstatus, Favouite_Opt, Report_Column and the
                    ' display type to their builders. Their setters receive only the report object
                    ' and the text buffer.
                    ModCommon_Variables.Con.Remove_DataTable("PurcStat_DistributorSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurcStat_DistributorSum_Report")

                    ' Dist_Name ascending.
                    view_data = New DataView(Con_DataSet.Tables("PurcStat_DistributorSum_Report"), "", "Dist_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_Stat_DistSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                Case "PurcStatDistMonSum".ToUpper
                    '''Report Distributor Groupwise MonthSummary
                    Sql = Get_Report_Purchase_Stat_DistMonSum_Query(CursorName, Typeid, Invstatus, Favouite_Opt, Report_Column, Cfg_Dist_Name_Display_Type)
                    ModCommon_Variables.Con.Remove_DataTable("PurcStat_DistributorMonSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurcStat_DistributorMonSum_Report")

                    ' The month variant is also sorted by Dist_Name.
                    view_data = New DataView(Con_DataSet.Tables("PurcStat_DistributorMonSum_Report"), "", "Dist_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_Stat_DistMonSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"


                ' Rows are ordered by Purc_No.
                Case "PurcStatDistInvSum".ToUpper
                    ''Report Distributor groupwise Invoice wise summary 
                    Sql = Get_Report_Purchase_Stat_DistInvSum_Query(CursorName, Typeid, Invstatus, Favouite_Opt, Report_Column, Cfg_Dist_Name_Display_Type)
                    ModCommon_Variables.Con.Remove_DataTable("PurcStat_DistributorInvSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurcStat_DistributorInvSum_Report")

                    ' Purc_No ascending.
                    view_data = New DataView(Con_DataSet.Tables("PurcStat_DistributorInvSum_Report"), "", "Purc_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_Stat_DistInvSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"


                ' The display type comes last, after the seven variant flags. The setter takes
                ' only the flags.
                Case "PurcStatDistInvProdDtl".ToUpper
                    ''Report Product Detail


                    Sql = Get_Report_Purchase_Stat_ProdDtl_Query(CursorName, Typeid, Invstatus, Favouite_Opt, Report_Column, "", "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material, Cfg_Dist_Name_Display_Type)
                    ModCommon_Variables.Con.Remove_DataTable("PurcStat_DistributorProdDtl_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurcStat_DistributorProdDtl_Report")

                    ' Purc_No ascending.
                    view_data = New DataView(Con_DataSet.Tables("PurcStat_DistributorProdDtl_Report"), "", "Purc_No", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' Flag order matches the builder call above.
                    Set_Report_Purchase_Stat_ProdDtl_Columns(Bp_Report, Columns_JsonString, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Takes the date range, ChkCancel and Profile_Option_Type directly instead of
                ' relying only on the rebuilt table.
                Case "PurcStatDistSoldSum".ToUpper

                    Sql = Get_Report_Purchase_Stat_SoldProdDtl_Query(CursorName, FromDate, ToDate, Typeid, Invstatus, Favouite_Opt, Report_Column, Cfg_Dist_Name_Display_Type, ChkCancel, Profile_Option_Type)
                    ModCommon_Variables.Con.Remove_DataTable("PurcStat_DistributorProdsoldDtl_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurcStat_DistributorProdsoldDtl_Report")

                    ' Dist_Name ascending.
                    view_data = New DataView(Con_DataSet.Tables("PurcStat_DistributorProdsoldDtl_Report"), "", "Dist_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    ' The setter takes only the report object and the text buffer.
                    Set_Report_Purchase_Stat_SoldProdDtl_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Rows are ordered by Brand_Name.
                Case "PurcStatbrandSum".ToUpper
                    Sql = Get_Report_Purchase_Stat_BrandSum_Query(CursorName, Typeid, Invstatus, Favouite_Opt, Report_Column, Cfg_Dist_Name_Display_Type)
                    ModCommon_Variables.Con.Remove_DataTable("PurcStat_BrandSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurcStat_BrandSum_Report")

                    ' Brand_Name ascending.
                    view_data = New DataView(Con_DataSet.Tables("PurcStat_BrandSum_Report"), "", "Brand_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_Stat_BrandSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Rows are ordered by Maj_Name.
                Case "PurcStatMajorsum".ToUpper
                    Sql = Get_Report_Purchase_Stat_MajSum_Query(CursorName, Typeid, Invstatus, Favouite_Opt, Report_Column, Cfg_Dist_Name_Display_Type)
                    ModCommon_Variables.Con.Remove_DataTable("PurcStat_MajorSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurcStat_MajorSum_Report")

                    ' Maj_Name ascending.
                    view_data = New DataView(Con_DataSet.Tables("PurcStat_MajorSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_Stat_MajSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Rows are ordered by Min_Name.
                Case "PurcStatMinorsum".ToUpper
                    Sql = Get_Report_Purchase_Stat_MinSum_Query(CursorName, Typeid, Invstatus, Favouite_Opt, Report_Column, Cfg_Dist_Name_Display_Type)
                    ModCommon_Variables.Con.Remove_DataTable("PurcStat_MinorSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurcStat_MinorSum_Report")

                    ' Min_Name ascending.
                    view_data = New DataView(Con_DataSet.Tables("PurcStat_MinorSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_Stat_MinSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

                ' Rows are ordered by Int_Name.
                Case "PurcStatInterSum".ToUpper
                    Sql = Get_Report_Purchase_Stat_IntSum_Query(CursorName, Typeid, Invstatus, Favouite_Opt, Report_Column, Cfg_Dist_Name_Display_Type)
                    ModCommon_Variables.Con.Remove_DataTable("PurcStat_InterSum_Report")

                    ModCommon_Variables.Con.Fill_DataSet(Sql, "PurcStat_InterSum_Report")

                    ' Int_Name ascending.
                    view_data = New DataView(Con_DataSet.Tables("PurcStat_InterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)

                    View_Detail_String = """data"":" + JsonConvert.SerializeObject(view_data.ToTable())

                    Set_Report_Purchase_Stat_IntSum_Columns(Bp_Report, Columns_JsonString)

                    If Columns_JsonString <> "" Then
                        Columns_JsonString = Mid(Columns_JsonString, 2, (Len(Columns_JsonString) - 1))
                        Columns_JsonString = Mid(Columns_JsonString, 1, (Len(Columns_JsonString) - 1))
                    End If

                    Errstring = "{" + Columns_JsonString + "," + View_Detail_String + "}"

            End Select
        Catch ex As Exception
            ' Same error return pattern as the other functions.
            WebReport_PurcStatusticReport = RunTimeErrorMsg + ex.Message
            Exit Function
        Finally
            Bp_Report = Nothing
        End Try
        ' An unmatched name returns an empty string.
        WebReport_PurcStatusticReport = Errstring
    End Function

#End Region

End Module
