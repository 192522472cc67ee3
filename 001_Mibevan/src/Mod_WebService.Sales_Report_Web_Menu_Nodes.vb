' Builds the sales-report menus as Windows Forms TreeView nodes and, on request, turns each
' finished tree into a JSON string for the web service. Each of the three functions first adds
' bold top-level nodes, then looks those nodes up by key to hang their child report entries under
' them, expands the tree and restyles it. Which nodes appear depends on the shared
' Installed_Business_Type, the Inst_Module_SalesMan and Inst_Module_Loyalty flags and the
' configuration arguments. The JSON step walks the top-level nodes and hands each node's children
' to Get_TreeNode_Child, so a node's key and text are its whole JSON identity.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.IO.Ports
Imports Newtonsoft
Imports Newtonsoft.Json
Imports System.Drawing.Printing
Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Partial Module Mod_WebService

#Region "WEB MENU"

    ''' <summary>
    ''' Fills Tv_RepBar with the bill-wise sales report menu and returns the JSON text, or the
    ''' exception message on failure. Json works both as a switch and as the output: a non-empty
    ''' value on entry asks for serialization and is overwritten with the result; an empty value
    ''' leaves the tree built and returns "". The two Cfg arguments add the shipping and collection
    ''' branches only when they equal 1.
    ''' </summary>
    Public Function Generate_Report_Sales_Fill_Nodes_Billwise(ByRef Tv_RepBar As System.Windows.Forms.TreeView, ByRef Json As String _
                                            , ByVal Cfg_Shipping_Address As Integer, ByVal Cfg_Central_Collection As Integer) As String
        ' One variable is reused for every top-level node; each New creates a separate node, so
        ' nodes already added are not changed.
        Dim Tn As System.Windows.Forms.TreeNode
        ' An exception anywhere in building or serializing skips the assignment to Json, so on
        ' failure the caller's Json keeps its entry value and only the return value carries the
        ' message.
        Try

            Tn = New System.Windows.Forms.TreeNode
            With Tn
                .Text = "Summary"
                .Name = ("BillSum")
                ' Top-level nodes get their own bold 10pt font and the module's selection colours,
                ' which set them apart from child nodes; those use the tree's regular 9pt font set
                ' near the end.
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            Tn = New System.Windows.Forms.TreeNode
            With Tn
                .Text = "Detail"
                .Name = ("BillDtl")
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            ' The three food-service business types (FoodCourt, Bar_N_Restaurant, Restaurant) are
            ' excluded, so only other business types get the Customer node and, below, the Sales
            ' Man and Sales Agent nodes. The same test is repeated before the matching children
            ' are added, and those lookups depend on the two tests staying the same.
            If Installed_Business_Type <> Relax_Business_Type.FoodCourt And Installed_Business_Type <> Relax_Business_Type.Bar_N_Restaurant And Installed_Business_Type <> Relax_Business_Type.Restaurant Then
                Tn = New System.Windows.Forms.TreeNode
                With Tn
                    .Text = "Customer"
                    .Name = ("Customer")
                    .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                    .BackColor = UserColourGridBackSelectColor
                    .ForeColor = UserColourGridForeSelectColor
                End With
                Tv_RepBar.Nodes.Add(Tn)

                ' Sales Man is nested inside the non-food test, so it needs both a non-food
                ' business type and the salesman module.
                If Inst_Module_SalesMan = True Then
                    Tn = New System.Windows.Forms.TreeNode
                    With Tn
                        .Text = "Sales Man"
                        .Name = ("SalesMan")
                        .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                        .BackColor = UserColourGridBackSelectColor
                        .ForeColor = UserColourGridForeSelectColor
                    End With
                    Tv_RepBar.Nodes.Add(Tn)
                End If
            End If

            ' Hourly Summary and Profit are added for every business type.
            Tn = New System.Windows.Forms.TreeNode
            With Tn
                .Text = "Hourly Summary"
                .Name = ("TimeBillSum")
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            Tn = New System.Windows.Forms.TreeNode
            With Tn
                .Text = "Profit"
                .Name = ("ProfitBill")
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            ' Val turns the integer into its text and back to a number, so this is a plain
            ' comparison with 1; 0 or any other value omits the branch.
            If Val(Cfg_Shipping_Address) = 1 Then
                Tn = New System.Windows.Forms.TreeNode
                With Tn
                    .Text = "Shipping Address"
                    .Name = ("ShippDtl")
                    .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                    .BackColor = UserColourGridBackSelectColor
                    .ForeColor = UserColourGridForeSelectColor
                End With
                Tv_RepBar.Nodes.Add(Tn)
            End If

            ' With Cfg_Central_Collection = 1 the Collection Report node is added. For example, a
            ' Restaurant with shipping 1 and collection 0 ends with five top nodes: Summary,
            ' Detail, Hourly Summary, Profit and Shipping Address.
            If Val(Cfg_Central_Collection) = 1 Then
                Tn = New System.Windows.Forms.TreeNode
                With Tn
                    .Text = "Collection Report"
                    .Name = ("CollectDtl")
                    .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                    .BackColor = UserColourGridBackSelectColor
                    .ForeColor = UserColourGridForeSelectColor
                End With
                Tv_RepBar.Nodes.Add(Tn)
            End If

            ' Sales Agent comes last among the top nodes for non-food types. A non-food business
            ' with the salesman module and both settings at 1 gets nine top nodes in total.
            If Installed_Business_Type <> Relax_Business_Type.FoodCourt And Installed_Business_Type <> Relax_Business_Type.Bar_N_Restaurant And Installed_Business_Type <> Relax_Business_Type.Restaurant Then
                Tn = New System.Windows.Forms.TreeNode
                With Tn
                    .Text = "Sales Agent"
                    .Name = ("SalAgent")
                    .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                    .BackColor = UserColourGridBackSelectColor
                    .ForeColor = UserColourGridForeSelectColor
                End With
                Tv_RepBar.Nodes.Add(Tn)
            End If

            ' Second phase: each top node is found again by the key given as its Name. Nodes(key)
            ' searches only the top-level collection, so a lookup for a node the first phase
            ' skipped returns Nothing, and calling .Nodes on it raises an exception that ends in
            ' the Catch.
            With Tv_RepBar
                'Child Nodes
                '----BILL WISE-----
                .Nodes("BillSum").Nodes.Add("MonSum", "Monthly Summary")
                .Nodes("BillSum").Nodes.Add("DailySum", "Daily Summary")
                .Nodes("BillSum").Nodes.Add("CtrUserSum", "Counter & User wise Summary")
                ' Detail children are always added; the child key, such as "Detail", is what the
                ' JSON carries as "name".
                .Nodes("BillDtl").Nodes.Add("Detail", "Bill wise Sales")
                .Nodes("BillDtl").Nodes.Add("Cheque", "Cheque Sales")
                .Nodes("BillDtl").Nodes.Add("Credit", "Credit Party Sales")
                .Nodes("BillDtl").Nodes.Add("DateCredit", "DateWise Credit Sales")
                .Nodes("BillDtl").Nodes.Add("CreditCard", "Credit Card Sales")
                .Nodes("BillDtl").Nodes.Add("Coupon", "Coupon Sales")
                .Nodes("BillDtl").Nodes.Add("Due", "Due Bill Sales")
                .Nodes("BillDtl").Nodes.Add("CreditNote", "Credit Note Adjusted Sales")
                .Nodes("BillDtl").Nodes.Add("Wallet", "Wallet Sales")

                ' Repeats the test that created the Customer node, so the lookup below finds it.
                If Installed_Business_Type <> Relax_Business_Type.FoodCourt And Installed_Business_Type <> Relax_Business_Type.Bar_N_Restaurant And Installed_Business_Type <> Relax_Business_Type.Restaurant Then
                    .Nodes("Customer").Nodes.Add("CustNew", "New Customer")
                    .Nodes("Customer").Nodes.Add("CustMis", "Non Repeated Customer")
                    .Nodes("Customer").Nodes.Add("CustSum", "Sales Summary")
                    .Nodes("Customer").Nodes.Add("CustBillWise", "Bill wise Sales")
                    ' The loyalty redemption entry also needs the loyalty module, on top of the
                    ' non-food test above.
                    If Inst_Module_Loyalty = True Then
                        .Nodes("Customer").Nodes.Add("CustLoyRedem", "Loyalty Redeemption Report")
                    End If
                End If
                ' The IsNot Nothing check covers food-service types with the salesman module on:
                ' the SalesMan top node was never created for them, and without this check the
                ' lookup would fail.
                If Inst_Module_SalesMan = True And .Nodes("SalesMan") IsNot Nothing Then
                    .Nodes("SalesMan").Nodes.Add("SManSum", "Summary")
                    .Nodes("SalesMan").Nodes.Add("SManMonSum", "Monthly Summary")
                    .Nodes("SalesMan").Nodes.Add("SManDailySum", "Daily Summary")
                    .Nodes("SalesMan").Nodes.Add("SManDetail", "Bill Wise Sales")
                End If

                .Nodes("TimeBillSum").Nodes.Add("TimeMonSum", "Monthly Summary")
                .Nodes("TimeBillSum").Nodes.Add("TimeDailySum", "Daily Summary")

                .Nodes("ProfitBill").Nodes.Add("ProfitMonSum", "Monthly Summary")
                .Nodes("ProfitBill").Nodes.Add("ProfitDailySum", "Daily Summary")
                .Nodes("ProfitBill").Nodes.Add("ProfitDetail", "Bill wise sales")

                ' Same Val test as when the parent node was added, so ShippDtl exists whenever
                ' this line runs.
                If Val(Cfg_Shipping_Address) = 1 Then .Nodes("ShippDtl").Nodes.Add("ShippBillDtl", "Bill Wise Shipping Detail")
                ' Same condition as the CollectDtl top node, which keeps the parent lookup from
                ' returning Nothing.
                If Val(Cfg_Central_Collection) = 1 Then
                    .Nodes("CollectDtl").Nodes.Add("CollectUser", "Collection Counter Wise Summary")
                    .Nodes("CollectDtl").Nodes.Add("Collectbill", "Collection Bill Wise Detail")
                    .Nodes("CollectDtl").Nodes.Add("CollectPend", "Pending Bill Wise Detail")
                End If

                ' Same non-food test that created SalAgent, keeping the lookup non-null.
                If Installed_Business_Type <> Relax_Business_Type.FoodCourt And Installed_Business_Type <> Relax_Business_Type.Bar_N_Restaurant And Installed_Business_Type <> Relax_Business_Type.Restaurant Then
                    .Nodes("SalAgent").Nodes.Add("AgentSum", "Agent Wise Summary")
                    .Nodes("SalAgent").Nodes.Add("AgentMonSum", "Agent Wise Monthly Summary")
                    .Nodes("SalAgent").Nodes.Add("AgentDtl", "Agent Bill Wise Detail")
                End If
                ' Expands every node so all report entries show without clicking.
                .ExpandAll()
                ' The tree font applies to child nodes; top nodes keep the bold NodeFont set on
                ' each one.
                .Font = New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True

                Dim Data As String = ""
                Dim value As String
                ' Serialization runs only when the caller passed a non-empty Json, so a caller
                ' that only needs the on-screen tree passes "".
                If Json <> "" Then
                    ' Only top-level nodes are walked here; the deeper levels come from
                    ' Get_TreeNode_Child.
                    For Each N As System.Windows.Forms.TreeNode In Tv_RepBar.Nodes
                        ' Adds the ", " separator before every object except the first, so the
                        ' array has no leading or trailing comma.
                        If Data <> "" Then
                            Data += ", "
                        End If
                        Data = Data & "{"
                        ' Writes the node's key and visible text as "name" and "text", exactly as
                        ' they are; both come from the literals above.
                        Data = Data & """name"":""" + N.Name + """,""text"":""" + N.Text + """"
                        ' GetNodeCount(False) counts only direct children, so a top node with none
                        ' gets no "child" property at all rather than an empty array.
                        If N.GetNodeCount(False) > 0 Then
                            Data = Data & ","
                            Data = Data & """child"":["
                            ' The text returned for the node's children is placed between the
                            ' brackets as it is.
                            value = Get_TreeNode_Child(N)
                            Data = Data & value
                            Data = Data & "]"
                        End If

                        Data = Data & "}"
                    Next
                    ' Wraps the objects as {"data":[...]}; with top nodes Summary and Detail the
                    ' result begins {"data":[{"name":"BillSum","text":"Summary","child":[...]},
                    ' {"name":"BillDtl",...}]}.
                    Json = "{""data"":[" & Data & "]}"
                End If
            End With
            ' The return value and the ByRef Json are the same string here, whether serialized or
            ' still "".
            Generate_Report_Sales_Fill_Nodes_Billwise = Json
            Exit Function
        Catch ex As Exception
            ' The caller gets the exception text in place of JSON and must tell the two apart
            ' itself.
            Generate_Report_Sales_Fill_Nodes_Billwise = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Builds the item-wise sales menu in the same two phases and returns JSON the same way as the
    ''' bill-wise version. The food-service types get order-type and hourly branches that the other
    ''' types lack, while the other types get customer, rack, salesman, distributor and profit
    ''' branches. Cfg_Shipping_Address is accepted but nothing in this function reads it.
    ''' </summary>
    Public Function Generate_Report_Sales_Fill_Nodes_ItemWise(ByRef Tv_RepBar As System.Windows.Forms.TreeView, ByRef Json As String _
                                            , ByVal Cfg_Shipping_Address As Integer) As String
        Dim Tn As System.Windows.Forms.TreeNode

        Try
            ' The opposite of the usual test: only FoodCourt, Bar_N_Restaurant and Restaurant get
            ' Order Type Qty and Hourly sales, and they come first in the tree.
            If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
                Tn = New System.Windows.Forms.TreeNode
                With Tn
                    .Text = "Order Type Qty"
                    .Name = ("OrderQty")
                    .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                    .BackColor = UserColourGridBackSelectColor
                    .ForeColor = UserColourGridForeSelectColor
                End With
                Tv_RepBar.Nodes.Add(Tn)

                Tn = New System.Windows.Forms.TreeNode
                With Tn
                    .Text = "Hourly sales"
                    .Name = ("Hoursales")
                    .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                    .BackColor = UserColourGridBackSelectColor
                    .ForeColor = UserColourGridForeSelectColor
                End With
                Tv_RepBar.Nodes.Add(Tn)
            End If

            ' Summary, Group Summary and Detail are added for every business type.
            Tn = New System.Windows.Forms.TreeNode
            With Tn
                .Text = "Summary"
                .Name = ("ProdSum")
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            Tn = New System.Windows.Forms.TreeNode
            With Tn
                .Text = "Group Summary"
                .Name = ("ProdGrpSum")
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            Tn = New System.Windows.Forms.TreeNode
            With Tn
                .Text = "Detail"
                .Name = ("ProdDtl")
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            ' Five branches below need a non-food business type; Sales Man also needs the salesman
            ' module.
            If Installed_Business_Type <> Relax_Business_Type.FoodCourt And Installed_Business_Type <> Relax_Business_Type.Bar_N_Restaurant And Installed_Business_Type <> Relax_Business_Type.Restaurant Then
                Tn = New System.Windows.Forms.TreeNode
                With Tn
                    .Text = "Customer"
                    .Name = ("SalesCustomer")
                    .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                    .BackColor = UserColourGridBackSelectColor
                    .ForeColor = UserColourGridForeSelectColor
                End With
                Tv_RepBar.Nodes.Add(Tn)

                Tn = New System.Windows.Forms.TreeNode
                With Tn
                    .Text = "Rack & Shelf"
                    .Name = ("Rackdtl")
                    .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                    .BackColor = UserColourGridBackSelectColor
                    .ForeColor = UserColourGridForeSelectColor
                End With
                Tv_RepBar.Nodes.Add(Tn)

                If Inst_Module_SalesMan = True Then
                    Tn = New System.Windows.Forms.TreeNode
                    With Tn
                        .Text = "Sales Man"
                        .Name = ("SalesMan")
                        .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                        .BackColor = UserColourGridBackSelectColor
                        .ForeColor = UserColourGridForeSelectColor
                    End With
                    Tv_RepBar.Nodes.Add(Tn)
                End If

                Tn = New System.Windows.Forms.TreeNode
                With Tn
                    .Text = "Distributor"
                    .Name = ("ProdDist")
                    .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                    .BackColor = UserColourGridBackSelectColor
                    .ForeColor = UserColourGridForeSelectColor
                End With
                Tv_RepBar.Nodes.Add(Tn)

                Tn = New System.Windows.Forms.TreeNode
                With Tn
                    .Text = "Profit"
                    .Name = ("ProfitProd")
                    .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                    .BackColor = UserColourGridBackSelectColor
                    .ForeColor = UserColourGridForeSelectColor
                End With
                Tv_RepBar.Nodes.Add(Tn)
            End If

            ' Tax is always added and is always the last top node. A Restaurant ends with six top
            ' nodes: OrderQty, Hoursales, ProdSum, ProdGrpSum, ProdDtl and Tax.
            Tn = New System.Windows.Forms.TreeNode
            With Tn
                .Text = "Tax"
                .Name = ("Tax")
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            With Tv_RepBar
                'Child Nodes
                '----Product WISE-----
                If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
                    ' Same food-service test as when OrderQty and Hoursales were added, so both
                    ' lookups find them.
                    .Nodes("OrderQty").Nodes.Add("OrdProdSum", "Product Summary")
                    .Nodes("OrderQty").Nodes.Add("OrdMajsum", "Category Summary")
                    .Nodes("OrderQty").Nodes.Add("OrdMajGrpSum", "Category Group Summary")

                    .Nodes("Hoursales").Nodes.Add("TimeProdSummary", "Product Hourly Summary")
                End If
                ' The child reuses its parent's key "ProdSum"; later lookups still get the parent,
                ' because Tv_RepBar.Nodes holds only top-level nodes.
                .Nodes("ProdSum").Nodes.Add("ProdSum", "Product Summary")
                ' Manufacturer and brand summaries are dropped for food-service types, so a
                ' Restaurant's Summary node has four children: ProdSum, MajorSum, MinorSum and
                ' InterSum.
                If Installed_Business_Type <> Relax_Business_Type.FoodCourt And Installed_Business_Type <> Relax_Business_Type.Bar_N_Restaurant And Installed_Business_Type <> Relax_Business_Type.Restaurant Then
                    .Nodes("ProdSum").Nodes.Add("MfrSum", "Mfr Summary")
                    .Nodes("ProdSum").Nodes.Add("BrandSum", "Brand Summary")
                End If
                .Nodes("ProdSum").Nodes.Add("MajorSum", "Major Summary")
                .Nodes("ProdSum").Nodes.Add("MinorSum", "Minor Summary")
                .Nodes("ProdSum").Nodes.Add("InterSum", "Inter Summary")
                If Installed_Business_Type <> Relax_Business_Type.FoodCourt And Installed_Business_Type <> Relax_Business_Type.Bar_N_Restaurant And Installed_Business_Type <> Relax_Business_Type.Restaurant Then
                    ' Floor summaries are added under Summary only for non-food types.
                    .Nodes("ProdSum").Nodes.Add("FloorSum", "Floor Summary")
                    .Nodes("ProdSum").Nodes.Add("FloorMonSum", "Floor Monthly Summary")


                    ' The group Mfr and Brand entries sit inside the same non-food block, so they
                    ' come before Major, Minor and Inter only for those types.
                    .Nodes("ProdGrpSum").Nodes.Add("MfrGrpSum", "Mfr Summary")
                    .Nodes("ProdGrpSum").Nodes.Add("BrandGrpSum", "Brand Summary")
                End If
                .Nodes("ProdGrpSum").Nodes.Add("MajorGrpSum", "Major Summary")
                .Nodes("ProdGrpSum").Nodes.Add("MinorGrpSum", "Minor Summary")
                .Nodes("ProdGrpSum").Nodes.Add("InterGrpSum", "Inter Summary")


                ' Product Detail is added for every business type.
                .Nodes("ProdDtl").Nodes.Add("ProdDetail", "Product Detail")

                If Installed_Business_Type <> Relax_Business_Type.FoodCourt And Installed_Business_Type <> Relax_Business_Type.Bar_N_Restaurant And Installed_Business_Type <> Relax_Business_Type.Restaurant Then
                    ' Inside the non-food block, the serialized-item report is added only for the
                    ' Electronics type.
                    If Installed_Business_Type = Relax_Business_Type.Electronics Then
                        .Nodes("ProdDtl").Nodes.Add("SerializedProdDtl", "Serialized Item Detail Report")
                    End If
                    ' SalesCustomer, Rackdtl, ProdDist and ProfitProd were created under the same
                    ' non-food test, so these lookups find them.
                    .Nodes("SalesCustomer").Nodes.Add("CustProSum", "Customer Wise Item Summary")
                    .Nodes("SalesCustomer").Nodes.Add("CustProDtl", "Customer Wise Item Detail")

                    .Nodes("Rackdtl").Nodes.Add("RackWise", "Rack Wise Sales Summary")
                    .Nodes("Rackdtl").Nodes.Add("ShelfWise", "Shelf Wise Sales Summary")
                    ' The same module test that created the SalesMan node guards its children
                    ' here.
                    If Inst_Module_SalesMan = True Then
                        .Nodes("SalesMan").Nodes.Add("SManItemSum", "Summary")
                        .Nodes("SalesMan").Nodes.Add("SManItemMonSum", "Monthly Summary")
                        .Nodes("SalesMan").Nodes.Add("SManItemDailySum", "Daily Summary")
                        .Nodes("SalesMan").Nodes.Add("SManItemBillSummary", "Bill Wise Sales")
                        ' Key lookups in a TreeNodeCollection ignore case, so "salesMan" and
                        ' "salesman" find the "SalesMan" node.
                        .Nodes("salesMan").Nodes.Add("SManItemWiseSum", "Item Wise Summary")

                        ' The volume summary is added for four types only: Apparel, Bakery_Sweets,
                        ' MetalShop and HyperMarket. It also needs the salesman module and a
                        ' non-food type from the enclosing tests.
                        If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Or _
                                                Installed_Business_Type = Relax_Business_Type.MetalShop Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
                            .Nodes("salesman").Nodes.Add("SmanSummary", "SalesMan Wise Volume Summary")
                        End If
                    End If
                    .Nodes("ProdDist").Nodes.Add("DistSum", "Summary")
                    .Nodes("ProdDist").Nodes.Add("DistProdSum", "Product Summary")
                    .Nodes("ProdDist").Nodes.Add("DistInvSum", "Invoice Summary")
                    .Nodes("ProdDist").Nodes.Add("DistInvProdSum", "Invoice Product Summary")

                    .Nodes("ProfitProd").Nodes.Add("ProfitProdSum", "Product Summary")
                    .Nodes("ProfitProd").Nodes.Add("ProfitProdDetail", "Product Detail")
                    .Nodes("ProfitProd").Nodes.Add("ProfitProdMajor", "Major Summary")
                    .Nodes("ProfitProd").Nodes.Add("ProfitProdMinor", "Minor Summary")
                    .Nodes("ProfitProd").Nodes.Add("ProfitProdInter", "Inter Summary")
                End If
                '----Tax -----
                .Nodes("Tax").Nodes.Add("TaxSum", "Tax Summary")
                ' Tax children are added for every business type, matching the top node added
                ' without a condition.
                .Nodes("Tax").Nodes.Add("TaxDtl", "Tax Detail")

                ' Expands every node; the regular 9pt font that follows applies to child nodes,
                ' and top nodes keep their own bold font.
                .ExpandAll()

                .Font = New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True

                Dim Data As String = ""
                Dim value As String
                ' The same JSON step as the bill-wise menu: each top node becomes {"name","text"}
                ' plus "child" when it has children, and all of them are wrapped in
                ' {"data":[...]}.
                If Json <> "" Then
                    For Each N As System.Windows.Forms.TreeNode In Tv_RepBar.Nodes
                        If Data <> "" Then
                            Data += ", "
                        End If
                        Data = Data & "{"
                        Data = Data & """name"":""" + N.Name + """,""text"":""" + N.Text + """"
                        If N.GetNodeCount(False) > 0 Then
                            Data = Data & ","
                            Data = Data & """child"":["
                            value = Get_TreeNode_Child(N)
                            Data = Data & value
                            Data = Data & "]"
                        End If

                        Data = Data & "}"
                    Next
                    Json = "{""data"":[" & Data & "]}"
                End If
            End With
            ' Returns Json, which stays "" when serialization was not requested.
            Generate_Report_Sales_Fill_Nodes_ItemWise = Json
            Exit Function
        Catch ex As Exception
            ' On failure the message is returned and the ByRef Json keeps its entry value.
            Generate_Report_Sales_Fill_Nodes_ItemWise = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Builds the product matrix menu: always exactly two top nodes, Summary and Detail, with a
    ''' business-type and module-dependent list of summaries under the first. It returns JSON in the
    ''' same way as the other two functions. It takes no configuration arguments.
    ''' </summary>
    Public Function Generate_Report_Sales_Fill_Nodes_Matrix(ByRef Tv_RepBar As System.Windows.Forms.TreeView, ByRef Json As String) As String
        Dim Tn As System.Windows.Forms.TreeNode
        Try
            ' Both top nodes are added for every business type, so no lookup below can miss.
            Tn = New System.Windows.Forms.TreeNode
            With Tn
                .Text = "Summary"
                .Name = ("ProdMatSum")
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            Tn = New System.Windows.Forms.TreeNode
            With Tn
                .Text = "Detail"
                .Name = ("ProdMatDtl")
                .NodeFont = New System.Drawing.Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(Tn)

            With Tv_RepBar
                'Child Nodes
                '----Product Matrix-----
                .Nodes("ProdMatSum").Nodes.Add("ProdMatSum", "Product Summary")
                ' The seven base summaries under Summary are added for every business type.
                .Nodes("ProdMatSum").Nodes.Add("MfrMatSum", "Mfr Summary")
                .Nodes("ProdMatSum").Nodes.Add("BrandMatSum", "Brand Summary")
                .Nodes("ProdMatSum").Nodes.Add("MajorMatSum", "Major Summary")
                .Nodes("ProdMatSum").Nodes.Add("MinorMatSum", "Minor Summary")
                .Nodes("ProdMatSum").Nodes.Add("InterMatSum", "Inter Summary")
                .Nodes("ProdMatSum").Nodes.Add("FloorMatSum", "Floor Summary")
                ' Only HyperMarket and Apparel get the seven variant summaries and the distributor
                ' summary. An Apparel business with the salesman module has 7 + 8 + 1 = 16
                ' children under Summary.
                If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                    .Nodes("ProdMatSum").Nodes.Add("VarBrandMatSum", "Variant Brand Summary")
                    .Nodes("ProdMatSum").Nodes.Add("VarStyleMatSum", "Variant Style Summary")
                    .Nodes("ProdMatSum").Nodes.Add("VarSizeMatSum", "Variant Size Summary")
                    .Nodes("ProdMatSum").Nodes.Add("VarColourMatSum", "Variant Colour Summary")
                    .Nodes("ProdMatSum").Nodes.Add("VarGenderMatSum", "Variant Gender Summary")
                    .Nodes("ProdMatSum").Nodes.Add("VarMaterialMatSum", "Variant Material Summary")
                    .Nodes("ProdMatSum").Nodes.Add("VarDesignMatSum", "Variant Design Summary")
                    .Nodes("ProdMatSum").Nodes.Add("DistMatSum", "Distributor Summary")
                End If
                ' The salesman summary needs only the module; here it does not depend on business
                ' type, unlike the other two menus.
                If Inst_Module_SalesMan = True Then
                    .Nodes("ProdMatSum").Nodes.Add("SalManMatSum", "SalesMan Summary")
                End If


                ' Detail always holds the single Product Detail entry.
                .Nodes("ProdMatDtl").Nodes.Add("ProdMatDetail", "Product Detail")

                .ExpandAll()
                .Font = New System.Drawing.Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True

                Dim Data As String = ""
                Dim value As String
                ' As in the other builders, a non-empty Json on entry asks for the {"data":[...]}
                ' serialization of the top nodes and their children.
                If Json <> "" Then
                    For Each N As System.Windows.Forms.TreeNode In Tv_RepBar.Nodes
                        If Data <> "" Then
                            Data += ", "
                        End If
                        Data = Data & "{"
                        Data = Data & """name"":""" + N.Name + """,""text"":""" + N.Text + """"
                        If N.GetNodeCount(False) > 0 Then
                            Data = Data & ","
                            Data = Data & """child"":["
                            value = Get_TreeNode_Child(N)
                            Data = Data & value
                            Data = Data & "]"
                        End If

                        Data = Data & "}"
                    Next
                    Json = "{""data"":[" & Data & "]}"
                End If
            End With
            ' The return value and the ByRef Json hold the same text on success.
            Generate_Report_Sales_Fill_Nodes_Matrix = Json
            Exit Function
        Catch ex As Exception
            ' Any exception, including one from Get_TreeNode_Child, is returned as its message in
            ' place of JSON.
            Generate_Report_Sales_Fill_Nodes_Matrix = ex.Message
        End Try
    End Function
#End Region


End Module
