' Builds delivery-note reports for a web service: a tree of report choices that can be turned into
' JSON, a work table filled from the delivery-note tables for a date range, and one SELECT plus
' one column layout per report over that table. A Generate_Report_Nodes_* call fills the TreeView
' and, when asked, returns the tree as JSON. A Generate_Report_* call drops and rebuilds the work
' table and hands back its name. The matching Get_*_Query call must run after it, with that same
' name, and the Set_*_Columns call registers columns whose field names match that query's result.
' Every method writes the shared Sql variable, and failures come back as the exception message
' text instead of being thrown.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports ZendeNo
Module Mod_Webservice_SalDn
    ''' <summary>
    ''' Adds a Summary branch with monthly and daily reports and a Detail branch with the bill-wise
    ''' detail report. The node names DnMonSum, DnDailySum and DnDetail are the keys a caller
    ''' receives in the JSON. Nodes are appended to whatever the tree already holds.
    ''' </summary>
    Public Function Generate_Report_Nodes_SalDn_Billwise(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim TNode As TreeNode

            TNode = New TreeNode
            With TNode
                .Text = "Summary"
                ' The key lookup Nodes("DnSum") further down finds this node through its Name, so
                ' the two strings must stay equal.
                .Name = "DnSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor

            End With
            Tv_RepBar.Nodes.Add(TNode)
            TNode = New TreeNode
            With TNode
                .Text = "Detail"
                .Name = "DnDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(TNode)

            With Tv_RepBar

                ' The TreeNodeCollection string indexer searches only this one collection, by
                ' Name, and returns the first match.
                .Nodes("DnSum").Nodes.Add("DnMonSum", "Monthly Summary")
                .Nodes("DnSum").Nodes.Add("DnDailySum", "Daily Summary")
                .Nodes("DnDtl").Nodes.Add("DnDetail", "Bill wise Delivery note Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
                Dim Snode As TreeNode
                Dim str As String
                Dim nodes As String = ""

                str = ""
                ' Json works as a request flag: if it is empty on entry, no JSON is built and the
                ' empty string is returned; any other value is replaced with the tree's JSON.
                If Json <> "" Then
                    ' Only top-level nodes are walked here; deeper levels come from the recursive
                    ' Get_TreeNode_Child, which returns bare objects that this loop wraps in the
                    ' child array.
                    For Each Snode In Tv_RepBar.Nodes
                        If str <> "" Then
                            str = str + ", "
                        End If
                        str = str + "{"
                        ' Each node becomes {"name":…,"text":…}, with Chr(34) supplying the double
                        ' quotes; the "child" key is added only when the node has children.
                        str = str + Chr(34) & "name" & Chr(34) & ":" & Chr(34) & Snode.Name & Chr(34) & "," + Chr(34) & "text" + Chr(34) + ":" + Chr(34) + Snode.Text + Chr(34)

                        If Snode.GetNodeCount(False) > 0 Then
                            str = str + ","
                            str = str + Chr(34) & "child" & Chr(34) & ":["

                            nodes = Get_TreeNode_Child(Snode)
                            str = str + nodes
                            str = str + "]"
                        End If
                        str = str + "}"
                    Next
                    ' For this tree the result is
                    ' {"data":[{"name":"DnSum","text":"Summary","child":[{"name":"DnMonSum",…},{"name":"DnDailySum",…}]},
                    ' {"name":"DnDtl",…}]}.
                    Json = "{" + Chr(34) & "data" & Chr(34) + ":[" + str + "]}"
                End If
            End With
            ' The caller receives JSON, an empty string, or an error message on the same return
            ' path, so it can tell them apart only by their content.
            Return Json
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Same build-and-serialize sequence as the bill-wise tree, with one Product Summary report
    ''' under Summary and one Product Detail report under Detail.
    ''' </summary>
    Public Function Generate_Report_Nodes_SalDn_Itemwise(ByRef Tv_RepBar As TreeView, ByRef Json As String) As String
        Try
            Dim TNode As TreeNode

            TNode = New TreeNode
            With TNode
                .Text = "Summary"
                .Name = "DnProdSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor

            End With
            Tv_RepBar.Nodes.Add(TNode)
            TNode = New TreeNode
            With TNode
                .Text = "Detail"
                .Name = "DnProdDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(TNode)
            TNode = New TreeNode
            With Tv_RepBar

                ' The child reuses the key DnProdSum, which is also its parent's name, without a
                ' clash, because the lookup searches only the top-level collection. The JSON will
                ' still show the same name at two levels.
                .Nodes("DnProdSum").Nodes.Add("DnProdSum", "Product Summary")
                .Nodes("DnProdDtl").Nodes.Add("DnProdDetail", "Product Detail")
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
                Dim Snode As TreeNode
                Dim str As String
                Dim nodes As String = ""

                str = ""
                ' As in the bill-wise tree, an empty Json on entry skips serialization and the
                ' empty string is returned.
                If Json <> "" Then
                    For Each Snode In Tv_RepBar.Nodes
                        If str <> "" Then
                            str = str + ", "
                        End If
                        str = str + "{"
                        str = str + Chr(34) & "name" & Chr(34) & ":" & Chr(34) & Snode.Name & Chr(34) & "," + Chr(34) & "text" + Chr(34) + ":" + Chr(34) + Snode.Text + Chr(34)

                        If Snode.GetNodeCount(False) > 0 Then
                            str = str + ","
                            str = str + Chr(34) & "child" & Chr(34) & ":["

                            nodes = Get_TreeNode_Child(Snode)
                            str = str + nodes
                            str = str + "]"
                        End If
                        str = str + "}"
                    Next
                    Json = "{" + Chr(34) & "data" & Chr(34) + ":[" + str + "]}"
                End If
            End With
            Return Json
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Recursively serializes ParentNode's children depth-first as comma-separated JSON objects
    ''' without enclosing brackets, so the caller must add "[" and "]". A node with no children
    ''' yields "". Two leaf children A and B give {"name":"A","text":…}, {"name":"B","text":…}.
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As TreeNode) As String
        Dim Sn As String = ""
        Dim nodes As String

        For Each TreeNode As TreeNode In ParentNode.Nodes
            If Sn <> "" Then
                Sn += ", "
            End If
            Sn += "{"
            Sn += Chr(34) & "name" & Chr(34) & ":" & Chr(34) & TreeNode.Name & Chr(34) & "," + Chr(34) & "text" + Chr(34) + ":" + Chr(34) + TreeNode.Text + Chr(34)

            ' GetNodeCount(False) counts only direct children. The recursion goes down one level
            ' for each level of nesting that actually exists.
            If TreeNode.GetNodeCount(False) > 0 Then
                Sn += ","
                Sn += Chr(34) & "child" & Chr(34) & ":["

                nodes = Get_TreeNode_Child(TreeNode)
                Sn += nodes
                Sn += "]"
            End If
            Sn += "}"
        Next
        Return Sn
    End Function

    ''' <summary>
    ''' Wraps a name in square brackets and doubles any "]" inside it, so "a]b" becomes "[a]]b]".
    ''' Every table name in this module passes through here before it goes into SQL text.
    ''' </summary>
    Private Function Quote_Sql_Name(ByVal Name As String) As String
        Return "[" & Name.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Rebuilds the bill-wise work table, one row per delivery note in the date range, with tax
    ''' totals and a conversion status. TmpSqlTable is ByRef: when it is empty, a name derived from
    ''' Till_Name is written back so the caller can pass it to the query functions. The result is ""
    ''' on success or the error message.
    ''' </summary>
    Public Function Generate_Report_SalesDn_Billwise(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String, _
                                                       ByVal Prop_Multiple_Company_Code As Integer, ByVal Profit_Query As String)
        Try
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" + Till_Name + "_BillSalDn"
            Dim Tmp_Table_Name As String = Quote_Sql_Name(TmpSqlTable)

            ' SELECT … INTO fails if the target table already exists, so any earlier table of that
            ' name is dropped first. The bracketed name goes inside an N'…' literal with its
            ' single quotes doubled, and Type 'U' limits the check to user tables.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." + Tmp_Table_Name.Replace("'", "''") + "') and [Type] = 'U') Drop table " + Tmp_Table_Name
            Con.Execute(Sql)

            ' SELECT … INTO creates the work table from this result, so its column names and types
            ' come from the aliases and expressions below.
            Sql = "Select SalDn_No, SalDn_Ref_No, SalDn_Date, SalDn_Cust_Code,"
            Sql = Sql + " isnull(Cust_Id, '') as Cust_Id, isnull(Cust_Name, '') as Cust_Name, "
            Sql = Sql + " SalDn_Item_Disc_Amt, SalDn_Item_Disc2_Amt, SalDn_Cash_Disc1_Perc, SalDn_Cash_Disc1_Amt, SalDn_Cash_Disc2_Perc,  "
            Sql = Sql + " SalDn_Cash_Disc2_Amt,GST,SGST,CGST,IGST, SalDn_Round_Off_Amt,   "
            Sql = Sql + " SalDn_Net_Amt, SalDn_Total_Qty, SalDn_Time,User_Id, Ctr_Code, "
            Sql = Sql + " Isnull(Cust_Address_1,'') Cust_Address_1, Isnull(Cust_Address_2,'') Cust_Address_2, Isnull(Cust_Address_3,'')Cust_Address_3,  "
            Sql = Sql + " Isnull(Cust_Place,'') Cust_Place, Isnull(Cust_Mobile,'') Cust_Mobile,"
            ' A note is marked Converted when at least one Tran_Track_Transaction row names it as
            ' the source with type SALDN, and Pending otherwise.
            Sql = Sql + " (Select Case when Count(Source_Tran_No)>0 then 'Converted' Else 'Pending' End  From Tran_Track_Transaction Where Source_Tran_No=SalDn_No and Source_Type='SALDN') Status"
            Sql = Sql + " into " + Tmp_Table_Name
            Sql = Sql + " From tran_SalesDn_head with (nolock)"
            ' Per-note tax split by the customer's sales type. For type 2, the whole VAT sum
            ' becomes IGST and SGST and CGST are 0. For any other type, or a missing customer
            ' (isnull gives 0), SGST and CGST are the summed line amounts and IGST is 0. A note
            ' with VAT 18 split 9 and 9 gives 18/0/0/18 for type 2 and 18/9/9/0 otherwise.
            Sql = Sql + " Inner join (Select Dtl.SalDn_No As SalDnno,Sum(Dtl.SalDn_Vat_Amt) As GST, Case when isnull(Cust_Sales_Type,0)<>2 then Sum(SalDn_Sgst_Amt) else 0 end As SGST, "
            Sql = Sql + "  Case when isnull(Cust_Sales_Type,0)<>2 then Sum(SalDn_cgst_Amt) else 0 end As CGST,case when isnull(Cust_Sales_Type,0)=2 then Sum(Dtl.SalDn_Vat_Amt) else 0 end IGST "
            Sql = Sql + " From Tran_SalesDn_Dtl Dtl Inner join Tran_SalesDn_Head Head on Head.SalDn_No=Dtl.SalDn_No left join Mast_customer On Cust_code=salDn_Cust_Code"
            ' This is an inner join, so a note with no detail lines has no DN row and drops out of
            ' the report.
            Sql = Sql + "  Group by Dtl.SalDn_No,cust_Sales_type)DN On Dn.salDnno=SalDn_No"
            Sql = Sql + " Left outer join Mast_customer with(nolock) on Cust_code=SalDn_Cust_Code"
            ' Equal dates use "=", otherwise BETWEEN, which includes both ends. The dates go in as
            ' invariant yyyyMMdd HH:mm:ss text (Sql_Date_Text), which the server reads the same
            ' whatever the client's culture.
            If FromDt_Value <> ToDt_Value Then
                Sql = Sql + " where SalDn_date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql = Sql + " Where SalDn_Date='" & Sql_Date_Text(FromDt_Value) & "'    "
            End If
            ' The filter text from Get_MCL_Filt goes after the date condition and is based on the
            ' note's SalDn_Comp column.
            Sql = Sql + Get_MCL_Filt("and", "SalDn_Comp", Prop_Multiple_Company_Code, "", 0, False)
            Con.Execute(Sql)

            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the item-wise work table, one row per delivery-note detail line, carrying item,
    ''' header, customer and tax-split fields. The default-name and drop-then-create steps and the
    ''' "" or message return work as in the bill-wise builder.
    ''' </summary>
    Public Function Generate_Report_SalDn_ItemWise(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String, _
                                                       ByVal Prop_Multiple_Company_Code As Integer, ByVal Profit_Query As String)
        Try
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" + Till_Name + "_ProdSalDn"
            Dim Tmp_Table_Name As String = Quote_Sql_Name(TmpSqlTable)

            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." + Tmp_Table_Name.Replace("'", "''") + "') and [Type] = 'U') Drop table " + Tmp_Table_Name
            Con.Execute(Sql)

            Sql = "Select Head.SalDn_No, SalDn_Ref_No, SalDn_Date,Item_Code,Item_id,Item_Name,"
            ' Dtl.SalDn_Net_Amt is selected twice, once as Net_Amt and once under its own name, so
            ' the table holds both columns with equal values. The product summary sums Net_Amt,
            ' and the product detail reads SalDn_Net_Amt.
            Sql = Sql + " SalDn_Selling,SalDn_Mrp,SalDn_Basic_Amt,SalDn_Qty,Dtl.SalDn_Net_Amt as Net_Amt,SalDn_Item_Disc_Perc,"
            Sql = Sql + " Dtl.SalDn_Item_Disc_Amt, Dtl.SalDn_item_Disc2_Perc,Dtl.SalDn_Item_Disc2_Amt,"
            Sql = Sql + " Dtl.SalDn_Cash_Disc1_Amt,Dtl.SalDn_Cash_Disc2_Amt,SalDn_Vat_Perc,GST,SGST,CGST,IGST, "
            Sql = Sql + " Dtl.SalDn_Net_Amt, SalDn_Cust_Code, "
            Sql = Sql + " isnull(Cust_Id, '') as Cust_Id, isnull(Cust_Name, '') as Cust_Name,User_Id, Ctr_Code"
            Sql = Sql + " Into " + Quote_Sql_Name(TmpSqlTable)
            Sql = Sql + " From Tran_salesDn_Dtl Dtl with (nolock) "
            ' Per-line tax split, joined back on note number, item code and the line's tax amounts.
            ' It uses the same sales-type 2 rule as the bill-wise table, without summing.
            Sql = Sql + " Inner join (select  Dtl.Saldn_No as saldnno, Saldn_ITem_code code,Saldn_Sgst_Amt As SgstAmt,Saldn_cgst_Amt As CgstAmt,Dtl.Saldn_Vat_Amt As GST, Case when Isnull(Cust_Sales_Type,0)<>2 then Saldn_Sgst_Amt else 0 end As SGST,"
            Sql = Sql + "   Case when Isnull(Cust_Sales_Type,0)<>2 then Saldn_cgst_Amt else 0 end As CGST,case when Isnull(Cust_Sales_Type,0)=2 then Dtl.Saldn_Vat_Amt"
            Sql = Sql + " else 0 end IGST From Tran_Salesdn_Dtl Dtl with (nolock) inner join Tran_Salesdn_Head Head with (nolock) on Head.Saldn_No = Dtl.Saldn_No "
            Sql = Sql + " left join Mast_customer On Cust_code=saldn_Cust_Code"
            ' The GROUP BY merges detail lines that are identical in note, item and tax amounts,
            ' so each detail line matches exactly one row of Dt. Without it, two such lines would
            ' each join twice and double their rows.
            Sql = Sql + " Group by Dtl.Saldn_No,cust_Sales_type,Saldn_ITem_code,Dtl.Saldn_Vat_Amt,Saldn_Sgst_Amt,Saldn_cgst_Amt) Dt on Dt.Saldnno=Saldn_No And code=Saldn_Item_Code"
            ' The tax amounts are also part of the join key, so two lines for the same item with
            ' different taxes each pick up their own split. Isnull on both sides lets lines with
            ' NULL amounts still match, since NULL = NULL is not true in SQL.
            Sql = Sql + " And Isnull(Dt.GST,0)=Isnull(Dtl.SalDn_Vat_Amt,0) And Isnull(Dt.SgstAmt,0)=Isnull(Dtl.SalDn_Sgst_Amt,0) And Isnull(Dt.CgstAmt,0)=Isnull(Dtl.SalDn_Cgst_Amt,0)"
            ' This header subquery is aliased Head, which is what the select list's Head.SalDn_No
            ' and the company filter's Head.SalDn_Comp refer to.
            Sql = Sql + " Inner Join (Select SalDn_No,SalDn_Cust_code,User_id,Ctr_code,SalDn_Date,SalDn_Ref_No,SalDn_Comp"
            Sql = Sql + " From Tran_SalesDn_Head With (Nolock)) Head on Head.SalDn_No=Dtl.SalDn_No"
            Sql = Sql + " Inner Join (Select Item_Code,Item_Id,Item_Name From Mast_Item with (nolock)) Item on Item_code=SalDn_Item_code"
            Sql = Sql + " Left Outer Join (Select Cust_id,Cust_Name,Cust_Code From Mast_Customer With (Nolock)) Cust On Cust_code=SalDn_Cust_code"
            If FromDt_Value <> ToDt_Value Then
                Sql = Sql + " where SalDn_date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql = Sql + " Where SalDn_Date='" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            ' The company column is qualified with Head here, unlike in the bill-wise builder.
            Sql = Sql + Get_MCL_Filt("and", "Head.SalDn_Comp", Prop_Multiple_Company_Code, "", 0, False)
            Con.Execute(Sql)

            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Monthly totals from the bill-wise work table, grouped by month and year together so the same
    ''' month in two years stays separate. min(SalDn_Date) gives each group a real date to show:
    ''' notes on the 3rd and the 20th of one month give one row dated the 3rd. The month and year
    ''' columns have no alias.
    ''' </summary>
    Public Function Get_Report_SalDn_BillWise_MonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Report_Profit_query As String) As Object
        Sql = "Select"
        Sql = Sql + " month(SalDn_Date), year(SalDn_Date), min(SalDn_Date) SalDn_Date, Sum(SalDn_Net_Amt) as SalDn_Net_Amt"
        Sql = Sql + ", Sum(SalDn_Item_Disc_Amt) as SalDn_Item_Disc_Amt, Sum(SalDn_Cash_Disc1_Amt) as SalDn_Cash_Disc1_Amt, Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql = Sql + ", Sum(SalDn_Round_Off_Amt) as SalDn_Round_Off_Amt"
        Sql = Sql + " from " + Quote_Sql_Name(TmpSqlTable)
        Sql = Sql + " Group by month(SalDn_Date), year(SalDn_Date)"

        Return Sql
    End Function
    ''' <summary>
    ''' Field names here must match the aliases in the monthly query. The "MMMM yyyy" format shows
    ''' the min date as its month and year only.
    ''' </summary>
    Public Sub Set_Report_SalDn_BillWise_MonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("SalDn_Date", "Month", 110, False, "MMMM yyyy", "", "L", True)
        MyRep.Add("SalDn_Net_Amt", "DN Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True,,,,,,, False)
        MyRep.Add("SalDn_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        ' As in the tree builders, a non-empty Json requests the column export, and an empty one
        ' leaves it empty.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub
    ''' <summary>
    ''' Daily totals grouped on the full stored SalDn_Date value, so there is one row per distinct
    ''' value in the work table.
    ''' </summary>
    Public Function Get_Report_SalDn_BillWise_DailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Report_Profit_query As String, _
                                                ByVal Drill_Down_Report_Query As String) As Object

        Sql = "Select"
        Sql = Sql + " SalDn_Date, Sum(SalDn_Net_amt) as SalDn_Net_Amt"
        Sql = Sql + ", Sum(SalDn_Item_Disc_Amt) as SalDn_Item_Disc_Amt, Sum(SalDn_Cash_Disc1_Amt) as SalDn_Cash_Disc1_Amt"
        Sql = Sql + ", Sum(GST) as GST,Sum(SGST) as SGST,Sum(CGST) as CGST,Sum(IGST) as IGST"
        Sql = Sql + ", Sum(SalDn_Round_Off_Amt) as SalDn_Round_Off_Amt"
        Sql = Sql + " from " + Quote_Sql_Name(TmpSqlTable)
        Sql = Sql + " Group by SalDn_Date"

        Return Sql
    End Function
    ''' <summary>
    ''' Layout for the daily query, one column for each of its aliases.
    ''' </summary>
    Public Sub Set_Report_SalDn_BillWise_DailySum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("SalDn_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True)
        MyRep.Add("SalDn_Net_Amt", "DN Amount", 140, False, "#,##,##,###.00", "Sum", "R", False, True,,,,,,, False)
        MyRep.Add("SalDn_Item_Disc_Amt", "Item Disc Amt", 120, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Cash_Disc1_Amt", "Cash Disc Amt", 120, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Round_Off_Amt", "Round Off", 80, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Reads the bill-wise work table row for row, one per delivery note, without grouping,
    ''' including the Status worked out when the table was built.
    ''' </summary>
    Public Function Get_Report_SalDn_BillWise_Dtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Report_Profit_query As String, _
                                               ByVal Drill_Down_Report_Query As String) As Object

        Sql = "Select"
        Sql = Sql + " SalDn_No, SalDn_Ref_No, SalDn_Date, SalDn_Net_Amt, SalDn_Cust_Code"
        Sql = Sql + ", SalDn_Item_Disc_Amt, SalDn_Cash_Disc1_Perc, SalDn_Cash_Disc1_Amt,SalDn_Cash_Disc2_Perc,SalDn_Cash_Disc2_Amt,GST,SGST,CGST,IGST"
        Sql = Sql + ", SalDn_Round_Off_Amt"
        Sql = Sql + ", Cust_Id, Cust_Name,Status"
        Sql = Sql + ", SalDn_Total_Qty, SalDn_Time"
        Sql = Sql + ", User_Id, Ctr_Code"

        Sql = Sql + " from " + Quote_Sql_Name(TmpSqlTable)

        Return Sql
    End Function
    ''' <summary>
    ''' Each field name here is a column that the bill-wise detail query selects. SalDn_No and
    ''' SalDn_Cust_Code are added with width 0.
    ''' </summary>
    Public Sub Set_Report_SalDn_BillWise_Dtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("SalDn_No", "DN Number", 0, True)
        MyRep.Add("SalDn_Ref_No", "DN No", 70, False, "", "", "L")
        MyRep.Add("SalDn_Date", "Date", 80, False, "dd/MM/yyyy", "", "L", True)
        MyRep.Add("SalDn_Net_Amt", "DN Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Cash_Disc1_Perc", "Cash Disc%", 70, False, "#0.00", "", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Round_Off_Amt", "Round Off", 70, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("Cust_Id", "Cust Id", 80, False, "", "", "L")
        MyRep.Add("Cust_Name", "Cust Name", 200, False, "", "", "L")
        MyRep.Add("Status", "Status", 100, False, "", "", "L")
        MyRep.Add("SalDn_Total_Qty", "Total Qty", 80, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Time", "DN Time", 130, False, "dd/MM/yyyy HH:mm:ss", "", "L")
        MyRep.Add("User_Id", "User", 70, False, "", "", "L")
        MyRep.Add("Ctr_Code", "Ctr Code", 70, False, "", "", "L")
        MyRep.Add("SalDn_Cust_Code", "Cust_Code", 0, True, "", "", "L")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Product totals from the item-wise work table, grouped by code, id and name together. Net_Amt
    ''' is summed and renamed SalDn_Net_Amt, so this query and the detail query return the same
    ''' field name for the amount.
    ''' </summary>
    Public Function Get_Report_SalDn_ItemWise_ProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, _
                                            ByVal Profit_Report_Query As String) As Object

        Sql = "Select "
        Sql += "  Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", Sum(SalDn_Qty) as SalDn_Qty"
        Sql += ", Sum(Net_Amt) as SalDn_Net_Amt"
        Sql += ", Sum(SalDn_Basic_Amt) As SalDn_Basic_Amt"
        Sql += ", Sum(SalDn_Item_Disc_Amt) as SalDn_Item_Disc_Amt"
        Sql += ", Sum(SalDn_Cash_Disc1_Amt) as SalDn_Cash_Disc1_Amt"
        Sql += ", Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql = Sql + " from " + Quote_Sql_Name(TmpSqlTable)

        Sql += " Group by "
        Sql += " Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"

        Return Sql

    End Function

    ''' <summary>
    ''' The field names match the product-summary aliases, including SalDn_Net_Amt, which is shown
    ''' as Item Amount.
    ''' </summary>
    Public Sub Set_Report_SalDn_ItemWise_ProdSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("Item_Code", "ItemCode", 0, True, "", "", "L")
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L")
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", True)
        MyRep.Add("SalDn_Qty", "Qty", 100, False, "", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub


    ''' <summary>
    ''' Lists the item-wise work table line by line without grouping. Here SalDn_Net_Amt is the
    ''' second copy of the line amount stored in the table, not a sum.
    ''' </summary>
    Public Function Get_Report_SalDn_ItemWise_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, _
                                            ByVal Profit_Report_Query As String) As Object

        Sql = "Select "
        Sql += " SalDn_No"
        Sql += ", SalDn_Date"
        Sql += ", SalDn_Ref_No"
        Sql += ", Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        Sql += ", SalDn_Qty"
        Sql += ", SalDn_Selling"
        Sql += ", SalDn_Net_Amt"
        Sql += ", SalDn_Basic_Amt"
        Sql += ", SalDn_Item_Disc_Perc"
        Sql += ", SalDn_Item_Disc_Amt"
        Sql += ", SalDn_Cash_Disc1_Amt"
        Sql += ", SalDn_Vat_Perc"
        Sql += ", GST,SGST,CGST,IGST"
        Sql += ", Ctr_Code"
        Sql = Sql + " from " + Quote_Sql_Name(TmpSqlTable)

        Return Sql

    End Function

    ''' <summary>
    ''' The layout covers each column of the product-detail query, but the captions do not always
    ''' follow the field names: SalDn_No and SalDn_Ref_No are both captioned DN No, and SalDn_No and
    ''' Item_Code are added with width 0.
    ''' </summary>
    Public Sub Set_Report_SalDn_ItemWise_ProdDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)

        MyRep.Add("SalDn_No", "DN No", 0, True, "", "", "L")
        MyRep.Add("SalDn_Date", "DN Date", 80, False, "dd/MM/yyyy", "", "L")
        MyRep.Add("SalDn_Ref_No", "DN No", 70, False, "", "", "L")
        MyRep.Add("Item_Code", "Item Code", 0, True, "", "", "L")
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L")
        MyRep.Add("Item_Name", "Item Name", 300, False, "", "", "L", True)
        MyRep.Add("SalDn_Qty", "Qty", 100, False, "", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Selling", "Selling", 80, False, "#,##,##,###.00", "", "R")
        MyRep.Add("SalDn_Net_Amt", "Item Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Basic_Amt", "Basic Amt", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Item_Disc_Perc", "Item Disc %", 80, False, "#,##,##,###.00", "", "R")
        MyRep.Add("SalDn_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SalDn_Vat_Perc", "GST %", 80, False, "#,##,##,###.00", "", "R")
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R",,,,,,,,, False)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()

    End Sub


End Module
