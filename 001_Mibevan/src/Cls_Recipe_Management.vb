' Builds and runs SQL INSERT and UPDATE statements for food recipes, production plans,
' bill-of-materials issues and finished-goods entries, using values the caller first sets on this
' object's properties. Each public Insert/Update method builds a string of literal values and
' appends it to a column-list prefix from a private Get_ helper. It then passes the text to the
' ClsConnection it was given and returns an empty string on success, or the exception message
' instead of throwing. The three Sql_ fields are scratch buffers that every method rebuilds, so
' one instance cannot build two statements at the same time. Plan rows are inserted with status 1
' and set to status 2 when Insert_Production_Finished_Goods records output for the same plan
' number and recipe code.
Imports Bpartner.ModCommon_Variables
Imports ZendeNo
Public Class Cls_Recipe_Management

    ''' <summary>
    ''' Scratch buffers shared by all methods: the column-list prefix, the values tail, and the
    ''' joined statement. Each method assigns them with = before appending, so text from an earlier
    ''' call never carries over.
    ''' </summary>
    Private Sql_InsertQuery As String
    Private Sql_ValueQuery As String
    Private Sql_FullQuery As String

#Region "Properties"


    ''' <summary>
    ''' RecipeCode is used by several inserts: the recipe head, the recipe detail, the plan detail
    ''' (as Prd_Plan_Item_code) and the BOM head (as Bom_Prd_Item_code). Prod_PlanNo feeds both the
    ''' plan detail and the BOM head.
    ''' </summary>
    Dim Prop_Recipe_Code As Integer
    Dim Prop_Recipe_Qty As Double
    Dim Prop_Recipe_Item_code As Integer
    Dim Prop_Prod_Plan_No As Integer
    Dim Prop_Prod_Plan_Qty As Double
    Dim Prop_Prod_Plan_Date As Date
    Dim Prop_Recipt_Item_Dtl As Boolean = True

    Public Property RecipeCode() As Integer
        Get
            Return Prop_Recipe_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Recipe_Code = value
        End Set
    End Property
    Public Property Recipe_Qty() As Double
        Get
            Return Prop_Recipe_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Recipe_Qty = value
        End Set
    End Property

    Public Property Recipe_ItemCode() As Integer
        Get
            Return Prop_Recipe_Item_code
        End Get
        Set(ByVal value As Integer)
            Prop_Recipe_Item_code = value
        End Set
    End Property
    Public Property Prod_PlanNo() As Integer
        Get
            Return Prop_Prod_Plan_No
        End Get
        Set(ByVal value As Integer)
            Prop_Prod_Plan_No = value
        End Set
    End Property

    Public Property Prod_PlanQty() As Double
        Get
            Return Prop_Prod_Plan_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Prod_Plan_Qty = value
        End Set
    End Property

    Public Property Prod_PlanDate() As Date
        Get
            Return Prop_Prod_Plan_Date
        End Get
        Set(ByVal value As Date)
            Prop_Prod_Plan_Date = value
        End Set
    End Property

#End Region
#Region "Recipe Item Detail Properties"

    ''' <summary>
    ''' Bom_Userid and Bom_CtrCode also supply User_Id and Ctr_code for the production plan and
    ''' finished-goods inserts, so set them before those calls too.
    ''' </summary>
    Dim Prop_Bom_No As Integer
    Dim Prop_Bom_RefNo As Integer
    Dim Prop_Bom_Date As Date
    Dim Prop_Bom_Prod_Plan_No As Integer
    Dim Prop_Bom_comp_code As Integer
    Dim Prop_Bom_Loca_code As Integer
    Dim Prop_Bom_Ctr_code As String
    Dim Prop_Bom_User_Id As String
    Dim Prop_Bom_Sno As Integer
    Dim Prop_Bom_Item_code As Integer
    Dim Prop_Bom_Item_Issued_Qty As Double
    Dim Prop_Bom_Batchdtl_code As Integer
    Dim Prop_Bom_Item_Cost As Double
    Dim Prop_Bom_Item_Taxable_Cost As Double
    Dim Prop_Bom_Item_Net_cost As Double

    Public Property Bom_No() As Integer
        Get
            Return Prop_Bom_No
        End Get
        Set(ByVal value As Integer)
            Prop_Bom_No = value
        End Set
    End Property
    Public Property Bom_Refno() As Integer
        Get
            Return Prop_Bom_RefNo
        End Get
        Set(ByVal value As Integer)
            Prop_Bom_RefNo = value
        End Set
    End Property
    Public Property Bom_Date() As Date
        Get
            Return Prop_Bom_Date
        End Get
        Set(ByVal value As Date)
            Prop_Bom_Date = value
        End Set
    End Property
    Public Property Bom_planNo() As Integer
        Get
            Return Prop_Bom_Prod_Plan_No
        End Get
        Set(ByVal value As Integer)
            Prop_Bom_Prod_Plan_No = value
        End Set
    End Property
    Public Property Bom_Comp() As Integer
        Get
            Return Prop_Bom_comp_code
        End Get
        Set(ByVal value As Integer)
            Prop_Bom_comp_code = value
        End Set
    End Property
    Public Property Bom_Loca() As Integer
        Get
            Return Prop_Bom_Loca_code
        End Get
        Set(ByVal value As Integer)
            Prop_Bom_Loca_code = value
        End Set
    End Property
    Public Property Bom_CtrCode() As String
        Get
            Return Prop_Bom_Ctr_code
        End Get
        Set(ByVal value As String)
            Prop_Bom_Ctr_code = value
        End Set
    End Property
    Public Property Bom_Userid() As String
        Get
            Return Prop_Bom_User_Id
        End Get
        Set(ByVal value As String)
            Prop_Bom_User_Id = value
        End Set
    End Property
    Public Property Bom_sno() As Integer
        Get
            Return Prop_Bom_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Bom_Sno = value
        End Set
    End Property
    Public Property Bom_item_code() As Integer
        Get
            Return Prop_Bom_Item_code
        End Get
        Set(ByVal value As Integer)
            Prop_Bom_Item_code = value
        End Set
    End Property
    Public Property Bom_IssuedQty() As Double
        Get
            Return Prop_Bom_Item_Issued_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Bom_Item_Issued_Qty = value
        End Set
    End Property
    Public Property Bom_Batchdtl_code() As Integer
        Get
            Return Prop_Bom_Batchdtl_code
        End Get
        Set(ByVal value As Integer)
            Prop_Bom_Batchdtl_code = value
        End Set
    End Property
    Public Property Bom_itemCost() As Double
        Get
            Return Prop_Bom_Item_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Bom_Item_Cost = value
        End Set
    End Property
    Public Property Bom_ItemTaxble_cost() As Double
        Get
            Return Prop_Bom_Item_Taxable_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Bom_Item_Taxable_Cost = value
        End Set
    End Property
    Public Property Bom_ItemNet_cost() As Double
        Get
            Return Prop_Bom_Item_Net_cost
        End Get
        Set(ByVal value As Double)
            Prop_Bom_Item_Net_cost = value
        End Set
    End Property

#End Region
#Region "Recipe Item Finished Goods"

    ''' <summary>
    ''' These values are read only by Insert_Production_Finished_Goods. The plan number and recipe
    ''' code also pick the plan rows whose status it sets to 2.
    ''' </summary>
    Dim Prop_recipe_Finished_Goods_No As Integer
    Dim Prop_recipe_Finished_Goods_RefNo As Integer
    Dim Prop_recipe_Finished_Goods_PlanNo As Integer
    Dim Prop_recipe_Finished_Goods_Recipecode As Integer
    Dim Prop_Recipe_Finished_Goods_Planned_Qty As Double
    Dim Prop_Recipe_Finished_Qty As Double
    Dim Prop_Recipe_Finished_Goods_Batchdtl_Code As Integer
    Dim Prop_Recipe_Selling As Double
    Dim Prop_Recipe_Mrp As Double
    Dim Prop_Recipe_Finished_Goods_Cost As Double
    Dim Prop_Recipe_Finished_Goods_Taxble_Cost As Double
    Dim Prop_Recipe_Comp As Integer
    Dim Prop_Recipe_Finished_DAte As Date

    Public Property Recipe_FinishedQty() As Double
        Get
            Return Prop_Recipe_Finished_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Recipe_Finished_Qty = value
        End Set
    End Property
    Public Property Recipe_PlannedQty() As Double
        Get
            Return Prop_Recipe_Finished_Goods_Planned_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Recipe_Finished_Goods_Planned_Qty = value
        End Set
    End Property
    Public Property Recipe_Item_cost() As Double
        Get
            Return Prop_Recipe_Finished_Goods_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Recipe_Finished_Goods_Cost = value
        End Set
    End Property
    Public Property Recipe_Item_Taxble_cost() As Double
        Get
            Return Prop_Recipe_Finished_Goods_Taxble_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Recipe_Finished_Goods_Taxble_Cost = value
        End Set
    End Property
    Public Property Recipe_Item_Selling() As Double
        Get
            Return Prop_Recipe_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Recipe_Selling = value
        End Set
    End Property
    Public Property Recipe_Item_Mrp() As Double
        Get
            Return Prop_Recipe_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Recipe_Mrp = value
        End Set
    End Property

#End Region

    Public Property Recipe_Finished_Goods_No() As Integer
        Get
            Return Prop_recipe_Finished_Goods_No
        End Get
        Set(ByVal value As Integer)
            Prop_recipe_Finished_Goods_No = value
        End Set
    End Property
    Public Property Recipe_Finished_Goods_RefNo() As Integer
        Get
            Return Prop_recipe_Finished_Goods_RefNo
        End Get
        Set(ByVal value As Integer)
            Prop_recipe_Finished_Goods_RefNo = value
        End Set
    End Property
    Public Property Recipe_Finished_Goods_planno() As Integer
        Get
            Return Prop_recipe_Finished_Goods_PlanNo
        End Get
        Set(ByVal value As Integer)
            Prop_recipe_Finished_Goods_PlanNo = value
        End Set
    End Property
    Public Property Recipe_Finished_Goods_recipeCode() As Integer
        Get
            Return Prop_recipe_Finished_Goods_Recipecode
        End Get
        Set(ByVal value As Integer)
            Prop_recipe_Finished_Goods_Recipecode = value
        End Set
    End Property

    Public Property Recipe_Finished_Goods_COMP() As Integer
        Get
            Return Prop_Recipe_Comp
        End Get
        Set(ByVal value As Integer)
            Prop_Recipe_Comp = value
        End Set
    End Property

    Public Property Recipe_Finished_Goods_BAtchdtlCode() As Integer
        Get
            Return Prop_Recipe_Finished_Goods_Batchdtl_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Recipe_Finished_Goods_Batchdtl_Code = value
        End Set
    End Property
    Public Property Recipe_Finished_Goods_Date() As Date
        Get
            Return Prop_Recipe_Finished_DAte
        End Get
        Set(ByVal value As Date)
            Prop_Recipe_Finished_DAte = value
        End Set
    End Property


    ''' <summary>
    ''' For example, RecipeCode 7 and Recipe_Qty 2.5 give "Insert Into Mast_Food_Recipe_Head
    ''' (Fr_code,Fr_Qty,Ts) Values ( 7, 2.5, Getdate())". Any exception, including one raised by
    ''' Execute, comes back as its message text.
    ''' </summary>
    Public Function Insert_Food_Recipe_Head(ByVal Con_Tran As ClsConnection) As String

        Try

            Sql_InsertQuery = "Insert Into Mast_Food_Recipe_Head (Fr_code,Fr_Qty,Ts) Values ("

            ' Val turns the Integer into a whole Double, so it prints with no decimal separator.
            Sql_ValueQuery = " " & Val(Prop_Recipe_Code) & ","
            ' The quantity is written with a decimal point, whatever the client's culture.
            Sql_ValueQuery += " " & Prop_Recipe_Qty.ToString(Globalization.CultureInfo.InvariantCulture) & ","
            Sql_ValueQuery += " Getdate())"

            Sql_FullQuery = Sql_InsertQuery & Sql_ValueQuery

            Con_Tran.Execute(Sql_FullQuery)

            Insert_Food_Recipe_Head = ""
        Catch ex As Exception

            Insert_Food_Recipe_Head = ex.Message

        End Try

    End Function


    ''' <summary>
    ''' Writes one ingredient line: the recipe in RecipeCode, the ingredient in Recipe_ItemCode, and
    ''' its quantity in Recipe_Qty. The head insert uses the same Recipe_Qty field, so the caller
    ''' must set it again before each line.
    ''' </summary>
    Public Function Insert_Food_Recipe_Dtl(ByVal Con_Tran As ClsConnection) As String

        Try


            Sql_ValueQuery = " " & Prop_Recipe_Code & ","
            Sql_ValueQuery += " " & Prop_Recipe_Item_code & ","
            Sql_ValueQuery += " " & Prop_Recipe_Qty.ToString(Globalization.CultureInfo.InvariantCulture) & ","
            Sql_ValueQuery += " Getdate())"

            ' The helper overwrites Sql_InsertQuery but leaves Sql_ValueQuery alone. That is why
            ' the values can be built first and then appended to the returned prefix.
            Sql_InsertQuery = Get_recipe_dtl_Insert_Query()

            Sql_InsertQuery += Sql_ValueQuery

            Con_Tran.Execute(Sql_InsertQuery)

            Insert_Food_Recipe_Dtl = ""

        Catch ex As Exception
            Insert_Food_Recipe_Dtl = ex.Message
        End Try


    End Function

    ''' <summary>
    ''' Returns the column list ending in "values (" and leaves it in Sql_InsertQuery. The caller
    ''' appends exactly four values in the same column order.
    ''' </summary>
    Private Function Get_recipe_dtl_Insert_Query() As String


        Sql_InsertQuery = "Insert Into Mast_Food_Recipe_Dtl (Fr_code,Fr_Item_code,Fr_Item_Qty,Ts) values ("

        Get_recipe_dtl_Insert_Query = Sql_InsertQuery

    End Function

    ''' <summary>
    ''' Adds one plan line for recipe RecipeCode under Prod_PlanNo. For plan 12, recipe 5 and
    ''' quantity 40, the values begin " 12, 5, 40," and then the quoted date, status 1, user,
    ''' counter and Getdate().
    ''' </summary>
    Public Function Insert_Production_Plan_Dtl(ByVal Con_Tran As ClsConnection) As String

        Try

            Sql_ValueQuery = " " & Prop_Prod_Plan_No & ","
            Sql_ValueQuery &= " " & Prop_Recipe_Code & ","
            Sql_ValueQuery &= " " & Prop_Prod_Plan_Qty.ToString(Globalization.CultureInfo.InvariantCulture) & ","
            ' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_ValueQuery &= " '" & Sql_Date_Text(Prop_Prod_Plan_Date) & "',"
            ' Every new plan line gets status 1. Update_Production_Plan_Status later changes it to
            ' 2.
            Sql_ValueQuery &= "1,"
            ' Each single quote is doubled so the text stays inside its SQL string literal: a'b
            ' becomes 'a''b'.
            Sql_ValueQuery &= " '" & Replace(Prop_Bom_User_Id, "'", "''") & "',"
            Sql_ValueQuery &= " '" & Replace(Prop_Bom_Ctr_code, "'", "''") & "',"
            Sql_ValueQuery &= "Getdate())"

            Sql_FullQuery = Get_Insert_Production_plan_Qeury()

            Sql_FullQuery &= Sql_ValueQuery

            Con_Tran.Execute(Sql_FullQuery)

            Insert_Production_Plan_Dtl = ""
        Catch ex As Exception

            Insert_Production_Plan_Dtl = ex.Message

        End Try


    End Function


    ''' <summary>
    ''' The eight columns here must stay in the same order as the eight values built in
    ''' Insert_Production_Plan_Dtl.
    ''' </summary>
    Private Function Get_Insert_Production_plan_Qeury() As String

        Sql_InsertQuery = "Insert Into Tran_Production_Plan_Dtl ("

        Sql_InsertQuery &= "Prd_Plan_no,Prd_Plan_Item_code,Prd_Plan_Qty,Prd_Plan_Date,Prd_Plan_status,User_Id,Ctr_code,Ts) Values ("

        Get_Insert_Production_plan_Qeury = Sql_InsertQuery

    End Function


    ''' <summary>
    ''' The BOM head takes its plan number from Prod_PlanNo and its item code from RecipeCode, not
    ''' from Bom_planNo. Set those two properties before calling.
    ''' </summary>
    Public Function Insert_Bom_Issue_Head(ByVal Con_Tran As ClsConnection) As String


        Try

            ' No leading spaces are needed here, since the prefix ends in "Values (". Bom No 3
            ' with RefNo 0 gives "... Values (3,0,'".
            Sql_ValueQuery = Prop_Bom_No & ","
            Sql_ValueQuery &= Prop_Bom_RefNo & ","
            Sql_ValueQuery &= "'" & Sql_Date_Text(Prop_Bom_Date) & "',"
            Sql_ValueQuery &= Prop_Prod_Plan_No & ","
            Sql_ValueQuery &= Prop_Recipe_Code & ","
            Sql_ValueQuery &= Prop_Bom_comp_code & ","
            Sql_ValueQuery &= Prop_Bom_Loca_code & ","
            Sql_ValueQuery &= "'" & Replace(Prop_Bom_User_Id, "'", "''") & "',"
            Sql_ValueQuery &= "'" & Replace(Prop_Bom_Ctr_code, "'", "''") & "',"
            Sql_ValueQuery &= "Getdate())"


            Sql_FullQuery = Get_Bom_Issue_Head_Insert_Query()
            Sql_FullQuery &= Sql_ValueQuery

            Con_Tran.Execute(Sql_FullQuery)

            Insert_Bom_Issue_Head = ""
        Catch ex As Exception

            Insert_Bom_Issue_Head = ex.Message

        End Try

    End Function

    ''' <summary>
    ''' The ten columns must match the ten values in Insert_Bom_Issue_Head one for one, ending with
    ''' Ts filled by Getdate().
    ''' </summary>
    Private Function Get_Bom_Issue_Head_Insert_Query() As String

        Sql_InsertQuery = "Insert Into Tran_Bom_Head (Bom_No,Bom_Ref_No,Bom_Date,Bom_Prd_Plan_No,Bom_Prd_Item_code,Bom_comp,Bom_Loca,User_Id,Ctr_Code,Ts)"
        Sql_InsertQuery &= " Values ("

        Get_Bom_Issue_Head_Insert_Query = Sql_InsertQuery

    End Function

    ''' <summary>
    ''' Writes one issued-material line. Bom_No ties it to the head row written by
    ''' Insert_Bom_Issue_Head, and Bom_sno numbers the lines within that BOM. The caller changes the
    ''' item, quantity and cost properties between calls.
    ''' </summary>
    Public Function Insert_Bom_Issue_Detail(ByVal Con_Tran As ClsConnection) As String

        Try

            Sql_ValueQuery = Prop_Bom_No & ","
            Sql_ValueQuery &= Prop_Bom_Sno & ","
            Sql_ValueQuery &= Prop_Bom_Item_code & ","
            ' The quantity and all three costs use the invariant culture, so a value such as 1.25
            ' keeps its decimal point on any client.
            Sql_ValueQuery &= Prop_Bom_Item_Issued_Qty.ToString(Globalization.CultureInfo.InvariantCulture) & ","
            Sql_ValueQuery &= Prop_Bom_Item_Cost.ToString(Globalization.CultureInfo.InvariantCulture) & ","
            Sql_ValueQuery &= Prop_Bom_Item_Taxable_Cost.ToString(Globalization.CultureInfo.InvariantCulture) & ","
            Sql_ValueQuery &= Prop_Bom_Item_Net_cost.ToString(Globalization.CultureInfo.InvariantCulture) & ","
            Sql_ValueQuery &= Prop_Bom_comp_code & ","
            Sql_ValueQuery &= Prop_Bom_Loca_code & ","
            Sql_ValueQuery &= "Getdate())"

            Sql_FullQuery = Get_Bom_Issue_Detail_Insert_Query()
            Sql_FullQuery &= Sql_ValueQuery

            Con_Tran.Execute(Sql_FullQuery)

            Insert_Bom_Issue_Detail = ""
        Catch ex As Exception

            Insert_Bom_Issue_Detail = ex.Message

        End Try

    End Function

    ''' <summary>
    ''' The column list runs across two strings. Its ten columns must keep the same order as the
    ''' values in Insert_Bom_Issue_Detail.
    ''' </summary>
    Private Function Get_Bom_Issue_Detail_Insert_Query() As String


        Sql_InsertQuery = "Insert Into Tran_Bom_Dtl (Bom_No,Bom_Sno,Bom_Item_code,Bom_Item_Issued_Qty,Bom_Item_cost,Bom_Taxable_cost,"
        Sql_InsertQuery &= "Bom_Item_Net_cost,Bom_Comp,Bom_Loca,Ts)"
        Sql_InsertQuery &= " Values ("

        Get_Bom_Issue_Detail_Insert_Query = Sql_InsertQuery

    End Function

    ''' <summary>
    ''' Builds the statement in Sql rather than the class's Sql_ buffers, so it leaves their
    ''' contents as they were. plan_no 12 and Recipe_code 5 give "... where Prd_Plan_No =12 And
    ''' Prd_Plan_Item_code=5", which sets status 2 on every row with that pair.
    ''' </summary>
    Public Function Update_Production_Plan_Status(ByVal Con_Tran As ClsConnection, ByVal plan_no As Integer, ByVal Recipe_code As Integer) As String


        Try

            Sql = "Update Tran_Production_plan_Dtl Set Prd_Plan_Status=2"
            Sql += " where Prd_Plan_No =" & Val(plan_no) & " And Prd_Plan_Item_code=" & Recipe_code
            Con_Tran.Execute(Sql)

            Update_Production_Plan_Status = ""
        Catch ex As Exception

            Update_Production_Plan_Status = ex.Message

        End Try

    End Function


    ''' <summary>
    ''' Inserts the finished-goods row first and then updates the plan status. If the insert throws,
    ''' the status update is skipped and the exception message is returned.
    ''' </summary>
    Public Function Insert_Production_Finished_Goods(ByVal Con_Tran As ClsConnection) As String


        Dim ret_msg As String

        Try


            ' Val turns each number into a Double before it is concatenated. A whole value such as
            ' 15 is still written as 15; quantities, prices and costs with a decimal point, whatever
            ' the client's culture.
            Sql_ValueQuery = Val(Prop_recipe_Finished_Goods_No) & ","
            Sql_ValueQuery &= Val(Prop_recipe_Finished_Goods_RefNo) & ","
            Sql_ValueQuery &= Val(Prop_recipe_Finished_Goods_PlanNo) & ","
            Sql_ValueQuery &= Val(Prop_recipe_Finished_Goods_Recipecode) & ","
            Sql_ValueQuery &= "'" & Sql_Date_Text(Prop_Recipe_Finished_DAte) & "',"
            ' Val applied to a Double returns the same value; the invariant culture then fixes the
            ' decimal point.
            Sql_ValueQuery &= Val(Prop_Recipe_Finished_Goods_Planned_Qty).ToString(Globalization.CultureInfo.InvariantCulture) & ","
            Sql_ValueQuery &= Val(Prop_Recipe_Finished_Qty).ToString(Globalization.CultureInfo.InvariantCulture) & ","
            Sql_ValueQuery &= Val(Prop_Recipe_Finished_Goods_Batchdtl_Code) & ","
            Sql_ValueQuery &= Val(Prop_Recipe_Selling).ToString(Globalization.CultureInfo.InvariantCulture) & ","
            Sql_ValueQuery &= Val(Prop_Recipe_Mrp).ToString(Globalization.CultureInfo.InvariantCulture) & ","
            Sql_ValueQuery &= Val(Prop_Recipe_Finished_Goods_Cost).ToString(Globalization.CultureInfo.InvariantCulture) & ","
            Sql_ValueQuery &= Val(Prop_Recipe_Finished_Goods_Taxble_Cost).ToString(Globalization.CultureInfo.InvariantCulture) & ","
            Sql_ValueQuery &= Val(Prop_Recipe_Comp) & ","
            Sql_ValueQuery &= "'" & Replace(Prop_Bom_User_Id, "'", "''") & "',"
            Sql_ValueQuery &= "'" & Replace(Prop_Bom_Ctr_code, "'", "''") & "',"
            Sql_ValueQuery &= "getdate())"

            Sql_InsertQuery = Get_Insert_Production_Finished_Goods_Query()
            Sql_InsertQuery &= Sql_ValueQuery
            Con_Tran.Execute(Sql_InsertQuery)

            ' Uses the finished-goods plan number and recipe code, not Prod_PlanNo or RecipeCode.
            ' Update_Production_Plan_Status catches its own exceptions, so a failure there comes
            ' back as text in ret_msg rather than reaching the Catch below.
            ret_msg = Update_Production_Plan_Status(Con_Tran, Prop_recipe_Finished_Goods_PlanNo, Prop_recipe_Finished_Goods_Recipecode)

            Insert_Production_Finished_Goods = ""
        Catch ex As Exception
            Insert_Production_Finished_Goods = ex.Message

        End Try

    End Function

    ''' <summary>
    ''' The sixteen columns must stay in the same order as the sixteen values built in
    ''' Insert_Production_Finished_Goods. Prd_Plan_Item_code receives the recipe code there.
    ''' </summary>
    Private Function Get_Insert_Production_Finished_Goods_Query() As String


        Sql_InsertQuery = "Insert Into Tran_Production_Finished_Goods ("

        Sql_InsertQuery &= "Prd_Finished_no,Prd_Finished_Refno,Prd_Plan_no,"
        Sql_InsertQuery &= "Prd_Plan_Item_code,Prd_Finished_Date,Prd_Plan_Qty,"
        Sql_InsertQuery &= "Prd_Plan_Finished_Qty,Prd_Plan_Batchdtl_Code,Prd_Plan_Selling,"
        Sql_InsertQuery &= "Prd_plan_Mrp,Prd_plan_Cost,Prd_plan_Taxable_cost,"
        Sql_InsertQuery &= "Prd_Plan_Comp,User_Id,Ctr_code,Ts) Values ("

        Get_Insert_Production_Finished_Goods_Query = Sql_InsertQuery


    End Function

End Class
