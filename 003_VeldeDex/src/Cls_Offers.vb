' Builds SQL sources from a bill held in a local DataSet table and from the offer master tables,
' then composes derived-table queries that work out which offers the bill qualifies for.
' Promotions_and_Offers drives the sequence. Create_Offer_Tables turns each table into a source
' string through Get_Data_From_Table and stores it in a field. Create_Offer_Views then nests those
' strings into availability queries, and the result of Validate_List_Of_Promotions goes to
' Apply_Offers. The fields are shared state between these steps, so the tables must be prepared
' before the views, and each view before any view that embeds it.
Imports System.Data
Imports System.Data.SqlClient
Partial Public Class Cls_Offers
    Public Event Offer_Cash_Dis_Perc As Offer_Cash_Dis_PercEventHandler
    Public Event Offer_Cash_Dis_Amt As Offer_Cash_Dis_AmtEventHandler
    Public Event Offer_Free As Offer_FreeEventHandler
    Public Event Offer_Apply As Offer_ApplyEventHandler

    ''' <summary>
    ''' These View_Offer_* fields hold SQL text rather than data: a table name, a temp table name, a
    ''' parenthesised derived table with its alias, or an empty string.
    ''' </summary>
    Private View_Offer_Mast_Item As String = ""
    Private View_Offer_Promotion_Type As String = ""
    Private View_Offer_MonthlyRation As String = ""
    Private View_Offer_Eligible As String = ""
    Private View_Offer_Issue As String = ""
    Private View_Offer_Product As String = ""
    Private View_Offer_Product_Exception As String = ""
    Private View_Offer_Any_Avail As String = ""
    Private View_Offer_Any_Avail_List As String = ""
    Private View_Offer_Category_Avail As String = ""
    Private View_Offer_Category_Avail_List As String = ""
    Private View_Offer_Variant_Avail As String = ""
    Private View_Offer_Variant_Avail_List As String = ""
    Private View_Offer_Group_Avail As String = ""
    Private View_Offer_Group_Avail_List As String = ""
    Private View_Offer_Direct_Avail_List As String = ""
    Private View_Offer_Avail As String = ""
    Private View_Offer_Avail_List As String = ""

    ''' <summary>
    ''' Mast_Tran_Process is the source for the bill lines. The other Mast_ fields are sources for
    ''' the offer master tables, all filled by Create_Offer_Tables.
    ''' </summary>
    Private Mast_Tran_Process As String = ""
    Private Mast_Offer_Bill As String = ""
    Private Mast_Offer_Family As String = ""
    Private Mast_Offer_Head As String = ""
    Private Mast_Offer_Image As String = ""
    Private Mast_Offer_Schedule_Days As String = ""
    Private Mast_Offer_Schedule_Hours As String = ""
    Private Mast_Offer_Schedule_NBill As String = ""
    Private Mast_Offer_Schedule_Type As String = ""
    Private Mast_Offer_Product As String = ""
    Private Mast_Offer_Sub_Product As String = ""
    Private Mast_Offer_Issue As String = ""
    Private Mast_Offer_Sub_Issue As String = ""

    Private SqlQry As String = ""
    ''' <summary>
    ''' RowData and ColData are class-level scratch buffers for Get_Data_From_Table. RowData is
    ''' reset at the start of each call and ColData for each row, so their contents only mean
    ''' anything during that call.
    ''' </summary>
    Private RowData As String = ""
    Private ColData As String = ""
    Private List_Of_Promotions As String = ""

    ''' <summary>
    ''' The prefix is built once when the object is created, so later changes to Till_Name do not
    ''' affect it. For example, Till_Name "T1" and bill table "Bill" give the temp table
    ''' "Tmp_Off_T1_Bill", which keeps the work tables of different tills apart.
    ''' </summary>
    Private _Ctr As String = "Tmp_Off_" + Till_Name + "_"
    Private Create_Views As Boolean = True ' To Refresh of Avail Views
    '------------------------------Billing Table Name-------------------
    Private Prop_Billing_Table_Name As String = ""
    ''' <summary>
    ''' The name must match a table in Con_DataSet. Get_Data_From_Table checks against this name to
    ''' skip zero-quantity rows and drop the grid, Ts and screen-code columns.
    ''' </summary>
    Public Property Offer_Billing_Table_Name() As String
        Get
            Return Prop_Billing_Table_Name
        End Get
        Set(ByVal Value As String)
            Prop_Billing_Table_Name = Value
        End Set
    End Property
    '------------------------------------------------------------------

    Private Prop_Bp_Item As Bp_dataGridView = New Bp_dataGridView
    Public Property Offer_Item_Grid() As Bp_dataGridView
        Get
            Return Prop_Bp_Item
        End Get
        Set(ByVal Value As Bp_dataGridView)
            Prop_Bp_Item = Value
        End Set
    End Property
    '------------------------------------------------------------------

    Private Prop_Offline_Status As Boolean
    ''' <summary>
    ''' When True, every source is inlined as a union-all derived table built from Con_DataSet. When
    ''' False, the bill is copied into a server temp table and the offer tables are queried by name.
    ''' </summary>
    Public Property Offer_Offline_Status() As Boolean
        Get
            Return Prop_Offline_Status
        End Get
        Set(ByVal Value As Boolean)
            Prop_Offline_Status = Value
        End Set
    End Property
    '------------------------------------------------------------------

    '----------------------------------Billing Amount-------------------------------------
    Private Prop_Bill_Amount As Double
    Public Property Offer_Bill_Amount() As Double
        Get
            Return Prop_Bill_Amount
        End Get
        Set(ByVal Value As Double)
            Prop_Bill_Amount = Value
        End Set
    End Property
    '------------------------------------------------------------------

    '----------------------------------SystemDate-------------------------------------
    Private Prop_SystemDate As Date
    Public Property Offer_SystemDate() As Date
        Get
            Return Prop_SystemDate
        End Get
        Set(ByVal Value As Date)
            Prop_SystemDate = Value
        End Set
    End Property
    '------------------------------------------------------------------

    '----------------------------------Customer Type----------------------------------
    Private Prop_Cust_Type As Int64
    Public Property Offer_Cust_Type() As Int64
        Get
            Return Prop_Cust_Type
        End Get
        Set(ByVal Value As Int64)
            Prop_Cust_Type = Value
        End Set
    End Property
    '------------------------------------------------------------------

    Private Prop_is_NewCustomer As Boolean
    Public Property Offer_is_NewCustomer() As Boolean
        Get
            Return Prop_is_NewCustomer
        End Get
        Set(ByVal Value As Boolean)
            Prop_is_NewCustomer = Value
        End Set
    End Property

    Private Prop_Loyalty_Card_Status As Boolean
    Public Property Offer_Loyalty_Card_Status() As Boolean
        Get
            Return Prop_Loyalty_Card_Status
        End Get
        Set(ByVal Value As Boolean)
            Prop_Loyalty_Card_Status = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts True and is set False only when validation returns no promotions. An empty bill
    ''' leaves it unchanged.
    ''' </summary>
    Private Prop_Offer_Applied As Boolean = True
    Public ReadOnly Property Offer_Applied() As Boolean
        Get
            Return Prop_Offer_Applied
        End Get
    End Property

    Private Prop_Offer_Header_Details As String
    Public ReadOnly Property Offer_Header_Details() As String
        Get
            Return Prop_Offer_Header_Details
        End Get
    End Property

    '*******************************************************************************************************************
    Public Sub Promotions_and_Offers()
        ' The connection is opened before any other step, because the online path of
        ' Get_Data_From_Table runs Con.Execute while the tables are being prepared.
        Con.Open()
        ' False means the bill had no lines with a nonzero quantity. In that case no views are
        ' built and no offers are applied.
        If Create_Offer_Tables() Then
            Create_Offer_Views()
            List_Of_Promotions = Validate_List_Of_Promotions()
            'List_Of_Promotions Should Contain OfferCode,ApplyCashDiscPerc,ApplyCashDiscAmt,ApplyFreeProds,List_of_Offer_Products_to_Available
            If List_Of_Promotions = "" Then Prop_Offer_Applied = False : Exit Sub
            Apply_Offers(List_Of_Promotions)
        End If
    End Sub

    '*******************************************************************************************************************
    Private Sub Create_Offer_Views()
        'Replace Views - All View Names Begin With View_Offer

        View_Offer_Any_Avail = Get_Query_Offer_Any_Avail()
        ' The list query embeds the View_Offer_Any_Avail string, so View_Offer_Any_Avail must be
        ' assigned first.
        View_Offer_Any_Avail_List = Get_Query_Offer_Any_Avail_List()

        View_Offer_Category_Avail = Get_Query_Offer_Category_Avail()
        View_Offer_Category_Avail_List = Get_Query_Offer_Category_Avail_List()

        View_Offer_Variant_Avail = Get_Query_Offer_Variant_Avail()
        View_Offer_Variant_Avail_List = Get_Query_Offer_Variant_Avail_List()

        View_Offer_Group_Avail = Get_Query_Offer_Group_Avail()
        View_Offer_Group_Avail_List = Get_Query_Offer_Group_Avail_List()

        View_Offer_Avail = Get_Query_Offer_Avail()
        View_Offer_Avail_List = Get_Query_Offer_Avail_List()

        View_Offer_Direct_Avail_List = Get_Query_Offer_Direct_Avail_List()

        Create_Views = False

    End Sub
    '*******************************************************************************************************************
    Private Function Create_Offer_Tables() As Boolean
        'If Grid is Empty then No Need to Proceed Further
        Mast_Tran_Process = Get_Data_From_Table(Prop_Billing_Table_Name)
        ' Returning here, before any offer table is loaded, means an empty bill costs no further
        ' work.
        If Mast_Tran_Process = "" Then Return False

        '----------------------------------------------------------------------------------

        ' PROMO TYPES - Will Override

        View_Offer_Mast_Item = Get_Data_From_Table("View_Offer_Mast_Item", True)
        ' Check_OnLine True makes the online path return the table name unchanged, so the queries
        ' read the server tables directly. Offline, each table is inlined from Con_DataSet, and a
        ' table with no rows yields an empty string.
        View_Offer_Promotion_Type = Get_Data_From_Table("View_Offer_Promotion_Type", True)
        View_Offer_MonthlyRation = Get_Data_From_Table("View_Offer_MonthlyRation", True)

        View_Offer_Eligible = Get_Data_From_Table("View_Offer_Eligible", True)
        View_Offer_Issue = Get_Data_From_Table("View_Offer_Issue", True)

        View_Offer_Product = Get_Data_From_Table("View_Offer_Product", True)
        View_Offer_Product_Exception = Get_Data_From_Table("View_Offer_Product_Exception", True)

        '----------------------------------------------------------------------------------
        Mast_Offer_Bill = Get_Data_From_Table("Mast_Offer_Bill", True)

        ' Same rule as above: the name is used directly online, and the table is inlined from the
        ' DataSet offline.
        Mast_Offer_Family = Get_Data_From_Table("Mast_Offer_Family", True)
        Mast_Offer_Head = Get_Data_From_Table("Mast_Offer_Head", True)

        Mast_Offer_Image = Get_Data_From_Table("Mast_Offer_Image", True)

        Mast_Offer_Schedule_Days = Get_Data_From_Table("Mast_Offer_Schedule_Days", True)
        Mast_Offer_Schedule_Hours = Get_Data_From_Table("Mast_Offer_Schedule_Hours", True)
        Mast_Offer_Schedule_NBill = Get_Data_From_Table("Mast_Offer_Schedule_NBill", True)
        Mast_Offer_Schedule_Type = Get_Data_From_Table("Mast_Offer_Schedule_Type", True)

        Mast_Offer_Product = Get_Data_From_Table("Mast_Offer_Product", True)
        Mast_Offer_Sub_Product = Get_Data_From_Table("Mast_Offer_Sub_Product", True)

        Mast_Offer_Issue = Get_Data_From_Table("Mast_Offer_Issue", True)
        Mast_Offer_Sub_Issue = Get_Data_From_Table("Mast_Offer_Sub_Issue", True)

        Return True
    End Function

    ''' <summary>
    ''' Turns a DataSet table into something a FROM clause can use. Each row becomes a Select of
    ''' literal values, and the rows are joined with union all. Online, the result is written to a
    ''' per-till temp table and the temp table's name is returned. Offline, the parenthesised query
    ''' is returned with the table name as its alias.
    ''' </summary>
    Private Function Get_Data_From_Table(ByVal Table_Name As String, Optional ByVal Check_OnLine As Boolean = False)
        Dim Sql As String = ""
        Dim dc As DataColumn
        Dim ToAddColData As Boolean = True
        Dim Skip_This_Row As Boolean = False

        ' Online offer tables skip the DataSet entirely. Because the bill table is called without
        ' Check_OnLine, it is always read from Con_DataSet.
        If Check_OnLine = True And Prop_Offline_Status = False Then Return Table_Name

        ' The table must exist in Con_DataSet. Rows are read through the DefaultView, so any
        ' filter or sort set on that view applies here.
        Dim dv As DataView = Con_DataSet.Tables(Table_Name).DefaultView
        RowData = ""

        '-----------------------------------------------------------------------------
        For iRw As Int32 = 0 To dv.Count - 1

            'If Tran_Proc_Qty = 0 then Table will not have Data
            Skip_This_Row = False
            If Table_Name = Prop_Billing_Table_Name Then
                ' Val turns a blank or non-numeric quantity into 0, so such bill lines are skipped
                ' along with real zero quantities.
                If Val(dv(iRw)("Tran_Proc_Qty")) = 0 Then Skip_This_Row = True
            End If

            If Skip_This_Row = False Then

                ' Example: a row with Tran_Proc_Code Int32 5, Tran_Proc_Qty Decimal 2 and Name
                ' String "Kid's" becomes " Select 5 as Tran_Proc_Code, 2.0000 as Tran_Proc_Qty,
                ' 'Kid''s' as Name". A second row would be appended after " union all ".
                If RowData <> "" Then RowData &= " union all "
                RowData &= " Select "

                ColData = ""
                For iCol As Int32 = 0 To dv.Table.Columns.Count - 1
                    dc = dv.Table.Columns(iCol)
                    ToAddColData = True
                    If Table_Name = Prop_Billing_Table_Name Then
                        ' These three columns are dropped only from the bill table, and every
                        ' other column is copied.
                        If dc.ColumnName.ToUpper = "Tran_Proc_Grid_Data".ToUpper _
                        Or dc.ColumnName.ToUpper = "Ts".ToUpper _
                        Or dc.ColumnName.ToUpper = "Tran_Proc_Screen_Code".ToUpper Then
                            ToAddColData = False
                        End If
                    End If

                    If ToAddColData = True Then
                        If ColData <> "" Then ColData &= ", "
                        ' The type name is compared in upper case, which is why the lower-case
                        ' "System.int16" literals still match "SYSTEM.INT16".
                        Dim CurColType As String = dc.DataType.ToString.ToUpper
                        If CurColType = "System.Decimal".ToUpper _
                        OrElse CurColType = "System.Double".ToUpper _
                        OrElse CurColType = "System.Single".ToUpper Then
                            ' A null cell becomes an empty string, Val gives 0, and the output is
                            ' "0.0000". Floating values are written unquoted with four decimals.
                            ColData &= Format(Val(dv(iRw)(iCol) & ""), "#0.0000") & " as " & dv.Table.Columns(iCol).ColumnName
                        ElseIf CurColType = "System.String".ToUpper _
                        OrElse CurColType = "System.Char".ToUpper Then
                            ' Single quotes are doubled so that text containing an apostrophe
                            ' stays inside the SQL literal.
                            ColData &= "'" & CStr(dv(iRw)(iCol) & "").Replace("'", "''") & "'" & " as " & dv.Table.Columns(iCol).ColumnName
                        ElseIf CurColType = "System.DateTime".ToUpper Then
                            ' Dates are quoted using VB's default Date-to-String conversion.
                            ' Unlike strings, they get no quote doubling.
                            ColData &= "'" & dv(iRw)(iCol) & "'" & " as " & dv.Table.Columns(iCol).ColumnName
                        ElseIf CurColType = "System.int16".ToUpper _
                        OrElse CurColType = "System.int32".ToUpper _
                        OrElse CurColType = "System.int64".ToUpper Then
                            ' Integers go through Val, so a null becomes 0.
                            ColData &= Val(dv(iRw)(iCol) & "") & " as " & dv.Table.Columns(iCol).ColumnName
                        Else
                            ' Any other type, such as Boolean, is written as quoted text using the
                            ' same escaping as strings.
                            ColData &= "'" & CStr(dv(iRw)(iCol) & "").Replace("'", "''") & "'" & " as " & dv.Table.Columns(iCol).ColumnName
                        End If
                    End If
                Next

                RowData &= ColData
            End If
        Next
        '-----------------------------------------------------------------------------
        If RowData <> "" Then
            If Prop_Offline_Status Then
                ' The result is "(Select … union all Select …) Table_Name", ready to drop into a
                ' FROM or JOIN.
                Return "(" & RowData & ") " & Table_Name
            Else
                ' Select into fails if the target already exists, so any earlier temp table for
                ' this till and table is dropped first.
                Sql = "IF EXISTS (SELECT * FROM sys.objects " _
                & "WHERE OBJECT_ID = OBJECT_ID(N'" & _Ctr & Table_Name & "') " _
              & "AND type in (N'U')) Drop Table " & _Ctr & Table_Name
                Con.Execute(Sql)
                Sql = "Select * into " & _Ctr & Table_Name & " from (" & RowData & ") " & _Ctr & Table_Name
                Con.Execute(Sql)
                ' Callers get the temp table name, so later queries read the copied rows rather
                ' than the DataSet.
                Return _Ctr & Table_Name
            End If
        Else
            ' An empty result is how Create_Offer_Tables detects a bill with nothing to process.
            Return ""
        End If
    End Function
    '*******************************************************************************************************************
    Private Function Get_Query_Offer_Any_Avail()

        Dim Sql As String = ""

        Sql &= "("

        Sql &= "Select Off_Pro_offer_Code"
        Sql &= " , Off_Pro_offer_on    "
        Sql &= " , isnull(Tran_Proc_Code,0) Tran_Proc_Code    "
        Sql &= " , sum(isnull(Tran_Proc_Qty,0.00)) billqty     "
        Sql &= " , sum(isnull(Tran_Proc_Amt,0.00)) billamount     "
        Sql &= " , isnull(max(Offer_Count),0) Offer_Count    "
        Sql &= " , Off_Pro_offer_start_value, Off_Pro_offer_end_value, Off_Pro_offer_based_on    "
        Sql &= " from"

        ' Each non-exception offer product row is expanded into its sub products. The parent item
        ' code is renamed to Off_Pro_group_id, and the sub-product item code becomes
        ' Off_Pro_item_code, which is the key matched against the bill.
        Sql &= " (select distinct Off_Pro_offer_Code, Off_Pro_item_code Off_Pro_group_id, Off_SubPro_item_code Off_Pro_item_code, Off_Pro_offer_on, Off_Pro_offer_based_on, Off_Pro_offer_condition, Off_Pro_offer_start_value, Off_Pro_offer_end_value    "
        Sql &= " from " & Mast_Offer_Product
        Sql &= " inner join " & Mast_Offer_Sub_Product & " on Off_SubPro_offer_code = Off_Pro_offer_Code and Off_SubPro_sub_Code = Off_Pro_item_code    "
        Sql &= " where Off_Pro_offer_on = 'THIS OR THAT' and Off_Pro_offer_exception = 0) a     "
        ' Bill lines whose batch code is listed as a sub item of any VARIANT offer are removed
        ' before the join, so they add nothing to these sums. The left join keeps offer items that
        ' have no bill line, with Tran_Proc_Code null.
        Sql &= " left outer join (Select * from " & Mast_Tran_Process
        Sql &= " where Tran_Proc_Batch_Code not in (select Off_SubPro_item_Code from " & Mast_Offer_Product
        Sql &= " inner join " & Mast_Offer_Sub_Product & " on Off_SubPro_offer_Code = Off_Pro_offer_Code and Off_SubPro_sub_Code = Off_Pro_item_code"
        Sql &= " where off_Pro_Offer_On = 'VARIANT')"
        Sql &= " ) mtp on Tran_Proc_Code = Off_Pro_item_code"
        ' Offer_Count is the number of non-exception 'THIS OR THAT' product rows configured for
        ' each offer.
        Sql &= " left outer join (Select Off_Pro_offer_Code OfferId, count(Off_Pro_offer_Code) Offer_Count from " & Mast_Offer_Product & " where Off_Pro_offer_on = 'THIS OR THAT' and Off_Pro_offer_exception = 0 group by Off_Pro_offer_Code) c on OfferId = Off_Pro_offer_Code    "
        Sql &= " where Off_Pro_offer_on = 'THIS OR THAT'"
        Sql &= " group by Off_Pro_offer_on, Off_Pro_offer_Code, Tran_Proc_Code, Off_Pro_offer_start_value, Off_Pro_offer_end_value, Off_Pro_offer_based_on"
        ' Off_Pro_offer_based_on 1 tests quantity and 2 tests amount. When a bound does not apply,
        ' the case compares the sum with itself, which always passes. Example with based_on 1,
        ' start 3 and end 6: quantity 4 passes and 7 fails. If start and end are both 3, the upper
        ' bound is skipped and 7 passes.
        Sql &= " having sum(isnull(Tran_Proc_Qty,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 1 then Off_Pro_offer_start_value else sum(isnull(Tran_Proc_Qty,0)) end and sum(isnull(Tran_Proc_Qty,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 1 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value else sum(isnull(Tran_Proc_Qty,0)) end    "
        Sql &= " and sum(isnull(Tran_Proc_Amt,0)) >= case when Off_Pro_offer_start_value > 0 and Off_Pro_offer_based_on = 2 then Off_Pro_offer_start_value else sum(isnull(Tran_Proc_Amt,0)) end and sum(isnull(Tran_Proc_Amt,0)) <= case when Off_Pro_offer_end_value > 0 and Off_Pro_offer_based_on = 2 and Off_Pro_offer_start_value <> Off_Pro_offer_end_value then Off_Pro_offer_end_value else sum(isnull(Tran_Proc_Amt,0)) end    "
        ' The alias lets the returned string be used directly as a FROM source by the list query.
        Sql &= ") View_Offer_Any_Avail"
        Return Sql
    End Function
    '*******************************************************************************************************************

    '*******************************************************************************************************************
    Private Function Get_Query_Offer_Any_Avail_List()

        Dim Sql As String = ""
        Sql &= "("

        Sql &= "Select Off_Pro_offer_Code"
        Sql &= ", isnull(Tran_Proc_Code,0) Tran_Proc_Code    "
        ' When start equals end and is nonzero, the offer repeats in blocks of that size. Availqty
        ' is the number of whole blocks: billqty 7 with end 3 gives (7 - 7 % 3) / 3 = (7 - 1) / 3
        ' = 2. Otherwise it is 1.
        Sql &= ", case when Off_Pro_offer_end_value <> 0 and Off_Pro_offer_start_value = Off_Pro_offer_end_value then (isnull(billqty,0) - (cast(isnull(billqty,0) as int) % cast(Off_Pro_offer_end_value as int))) /Off_Pro_offer_end_value else 1 end Availqty     "
        Sql &= ", billqty    "
        Sql &= ", isnull(billamount,0) billamount     "
        ' View_Offer_Any_Avail already holds a parenthesised query with its alias, so it is
        ' embedded here twice as a full subquery.
        Sql &= " from " & View_Offer_Any_Avail
        Sql &= " left outer join (Select Off_Pro_offer_Code Bill_Offer_Id, count(Off_Pro_offer_Code) BillCount from " & View_Offer_Any_Avail & " group by Off_Pro_offer_Code) a on Bill_Offer_Id = Off_Pro_offer_Code"

        Sql &= ") View_Offer_Any_Avail_List"
        Return Sql

    End Function

End Class
