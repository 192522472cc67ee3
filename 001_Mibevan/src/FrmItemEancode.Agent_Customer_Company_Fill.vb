' Fills this form's grids from database lookups: agents with their commission rates, a customer's
' shipping addresses, and an item's stock batches by company and location. Each routine puts SQL
' in the shared Sql field, loads it through Con into a named table of Con_DataSet, reads it back
' through a DataView and copies the fields cell by cell into a grid. Show_Agent resolves the typed
' text to one agent or a group. It then hands Fill_Agent a view filtered so that row 0 is that
' agent. Fill_Customer builds each display address with Fill_Adress_Seperator, and each routine
' reports its own errors through ShowErrorMsg.
Imports Bp_Panel
Imports System.Math
Imports ZendeNo

Partial Public Class FrmItemEancode
    Inherits System.Windows.Forms.Form

#Region "Agent Show "

    ''' <summary>
    ''' Turns the text in Txt_Agent_Name into one agent code, by a unique prefix match or by a pick
    ''' from a list dialog, and adds that agent to Dgv_ProdEancode. A picked code of -99 adds every
    ''' agent in the picked group instead.
    ''' </summary>
    Private Sub Show_Agent()
        Dim Tmp_Dv As New DataView
        Dim Tmp_Dv_2 As New DataView
        Dim Agent_Lov As New Cls_Lov

        ' Set to the column that gave several matches, so the pick list opens sorted on the field
        ' the user was typing.
        Dim Search_Col As String = "Agent_Name"
        ' Stays 0 until exactly one match is found or a row is picked; 0 means nothing is added.
        Dim Agent_Code As Int64 = 0
        Dim Group_Name As String = ""
        Try

            Sql = "select Agent_Code, Agent_Id, Agent_Name, Agent_Group, Agent_Group_Name, Agent_Mobile, Agent_Cash_Comm, Agent_Other_Comm from View_Agent "
            Sql += " where Agent_Status = 1"
            Con.Remove_DataTable("Fill_Agent_Lov")
            Con.Fill_DataSet(Sql, "Fill_Agent_Lov")
            Tmp_Dv = New DataView(Con_DataSet.Tables("Fill_Agent_Lov"), "", "", DataViewRowState.CurrentRows)

            If Txt_Agent_Name.Text <> "" Then
                ' Tries prefix matches on Id, then Name, then Mobile, and moves on only when the
                ' previous one found nothing. Quotes are doubled so a name such as O'Neil becomes
                ' the filter literal 'O''Neil%'.
                Tmp_Dv.RowFilter = "Agent_Id like" & " '" & Replace(Txt_Agent_Name.Text, "'", "''") & "%'"
                If Tmp_Dv.Count = 0 Then
                    Tmp_Dv.RowFilter = ""
                    Tmp_Dv.RowFilter = "Agent_Name like" & " '" & Replace(Txt_Agent_Name.Text, "'", "''") & "%'"
                    If Tmp_Dv.Count = 0 Then
                        Tmp_Dv.RowFilter = ""
                        Tmp_Dv.RowFilter = "Agent_Mobile like" & " '" & Replace(Txt_Agent_Name.Text, "'", "''") & "%'"
                        If Tmp_Dv.Count = 0 Then
                            Tmp_Dv.RowFilter = ""
                            Tmp_Dv.RowFilter = "Agent_Mobile like" & " '" & Replace(Txt_Agent_Name.Text, "'", "''") & "%'"
                        ElseIf Tmp_Dv.Count = 1 Then
                            ' A single match is taken directly and the pick list is skipped.
                            Agent_Code = Val(Tmp_Dv.Item(0).Item("Agent_Code") & "")

                        ElseIf Tmp_Dv.Count > 1 Then
                            Search_Col = "Agent_Mobile"
                        End If
                    ElseIf Tmp_Dv.Count = 1 Then
                        Agent_Code = Val(Tmp_Dv.Item(0).Item("Agent_Code") & "")
                    ElseIf Tmp_Dv.Count > 1 Then
                        Search_Col = "Agent_Name"
                    End If
                ElseIf Tmp_Dv.Count = 1 Then
                    Agent_Code = Val(Tmp_Dv.Item(0).Item("Agent_Code") & "")
                ElseIf Tmp_Dv.Count > 1 Then
                    Search_Col = "Agent_Id"

                End If
            End If

            ' Reached when the text matched no agent or several; empty text skips the dialog and
            ' adds nothing.
            If Agent_Code = 0 And Txt_Agent_Name.Text <> "" Then
                With Agent_Lov
                    .Visible = False
                    .Sql_Query = "select Agent_Code, Agent_Id, Agent_Name, Agent_Group, Agent_Group_Name, Agent_Mobile, Agent_Cash_Comm, Agent_Other_Comm from View_Agent where Agent_Status = 1"
                    ' Eight captions and widths line up with the eight selected columns; the
                    ' widths add up to 1.0, and the code and group-code columns get width 0.
                    .Column_Caption = ",Id,Name,,Group,Mobile,Cash%,Other%"
                    .Column_Width = "0,0.15,0.35,0,0.05,0.15,0.15,0.15"
                    .Column_Sort = Search_Col
                    .Column_Sort_Order = ""
                    .DataTableName = "Fill_Agent_Lov"
                    .Title = "Select Agent"
                    .Search_Text = Txt_Agent_Name.Text
                    .Skip_Selection = True
                    .Display_SearchFilter = True
                    .Allow_AlternateColour = False
                    ' Docks the dialog across the lower part of the primary screen: on a 1920x1080
                    ' screen Top is 594, Width 1918 and Height 486.
                    .Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height * 0.55
                    .Left = 1
                    .Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - (.Left * 2)
                    .Height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - .Top
                    .Search_Text = ""
                    .ShowDialog(Me)
                    ' Result is Nothing when the dialog closes without a pick, leaving Agent_Code
                    ' at 0.
                    Dim Irow As DataGridViewRow = .Result
                    If Not Irow Is Nothing Then
                        Agent_Code = Val(Irow.Cells("Agent_Code").Value & "")
                        ' The picked row's Agent_Name is kept here because, for a -99 pick, it is
                        ' matched against Agent_Group_Name to find the group's members.
                        Group_Name = Trim(Irow.Cells("Agent_Name").Value & "")
                        ' Narrows the view so its row 0 is the picked agent, which is the row
                        ' Fill_Agent reads.
                        Tmp_Dv.RowFilter = "Agent_Code = " & Agent_Code
                    End If
                End With
            End If

            ' A code of -99 stands for a group entry: every agent whose Agent_Group_Name equals
            ' the picked name is added one at a time.
            If Agent_Code = -99 Then
                Sql = "select Agent_Code, Agent_Group, Agent_Group_Name, Agent_Id, Agent_Name, Agent_Mobile, Agent_Cash_Comm, Agent_Other_Comm from View_Agent_Group "
                Con.Remove_DataTable("Fill_AgentGroup_Lov")
                Con.Fill_DataSet(Sql, "Fill_AgentGroup_Lov")
                Tmp_Dv_2 = New DataView(Con_DataSet.Tables("Fill_AgentGroup_Lov"), "", "", DataViewRowState.CurrentRows)
                Tmp_Dv_2.RowFilter = "Agent_Group_Name = '" & Replace(Group_Name, "'", "''") & "'"
                For Index As Integer = 0 To Tmp_Dv_2.Count - 1
                    ' The filter is cleared and reset for each member so that row 0 of Tmp_Dv is
                    ' that member when Fill_Agent reads it.
                    Tmp_Dv.RowFilter = ""
                    Tmp_Dv.RowFilter = "Agent_Code = " & Val(Tmp_Dv_2.Item(Index).Item("Agent_Code") & "")
                    Agent_Code = Val(Tmp_Dv_2.Item(Index).Item("Agent_Code") & "")
                    If Agent_Code <> 0 Then
                        Fill_Agent(Tmp_Dv, Val(Agent_Code), "")

                    End If
                Next
            Else
                If Agent_Code <> 0 Then
                    Fill_Agent(Tmp_Dv, Val(Agent_Code), "")
                End If
            End If

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Show_Agent", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one agent row from row 0 of Tmp_Dv when Agent_Code is nonzero, and rebuilds the whole
    ''' grid from packed text when Agent_Data is non-empty. Both calls in Show_Agent pass empty
    ''' Agent_Data.
    ''' </summary>
    Private Sub Fill_Agent(ByVal Tmp_Dv As DataView, ByVal Agent_Code As Int64, ByVal Agent_Data As String)
        Dim Tmp_Res As Boolean = False
        Try

            If Agent_Code <> 0 Then
                Txt_Agent_Name.Text = ""
                With Dgv_ProdEancode
                    If .RowCount > 0 Then
                        For I As Integer = 0 To .RowCount - 1
                            ' The check compares against row 0 of the view, not the Agent_Code
                            ' argument, so the caller's filter decides which agent is tested; an
                            ' agent already in the grid is not added twice.
                            If Val(.Item("Agent_Code", I).Value & "") = Val(Tmp_Dv.Item(0).Item("Agent_Code") & "") Then Tmp_Res = True
                        Next
                    End If

                    If Tmp_Res = False Then
                        ' Appends one row; its Sno equals the new row count, so a grid of 3 rows
                        ' gets a fourth row numbered 4.
                        .RowCount = .RowCount + 1
                        .Item("Sno", .RowCount - 1).Value = .RowCount
                        .Item("Agent_Code", .RowCount - 1).Value = Val(Tmp_Dv.Item(0).Item("Agent_Code") & "")
                        .Item("Agent_Name", .RowCount - 1).Value = Tmp_Dv.Item(0).Item("Agent_Name") & ""
                        .Item("Agent_Cash_Perc", .RowCount - 1).Value = Val(Tmp_Dv.Item(0).Item("Agent_Cash_Comm") & "")
                        .Item("Agent_Other_Perc", .RowCount - 1).Value = Val(Tmp_Dv.Item(0).Item("Agent_Other_Comm") & "")
                    End If
                End With
            End If

            If Agent_Data <> "" Then
                Dim Full_Arr As Array
                Dim Row_Arr As Array
                With Dgv_ProdEancode
                    Full_Arr = Split(Agent_Data, "##")
                    ' Only the segment after the first "##" is used; text with no "##" raises an
                    ' index error that the Catch reports.
                    Row_Arr = Split(Full_Arr(1), rowSplitter)
                    ' Replaces the grid contents, with one row for each rowSplitter segment.
                    .RowCount = Row_Arr.Length
                    For I As Integer = 0 To .RowCount - 1
                        .Item("Sno", I).Value = I + 1
                        For C As Integer = 1 To .ColumnCount - 1
                            ' Column C takes field C of the row, so field 0 is skipped because
                            ' column 0 holds Sno. Each row needs at least ColumnCount fields.
                            .Item(C, I).Value = Split(Row_Arr(I), columnSplitter).ToArray()(C)
                        Next
                    Next
                End With
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Agent", ex)
        End Try
    End Sub
#End Region

#Region "Fill_Customer"

    ''' <summary>
    ''' Loads the customer whose code is in Prop_Product_Code and lists its shipping addresses in
    ''' Dgv_ProdEancode. Each row holds a formatted address for display and a raw joined copy.
    ''' </summary>
    Private Sub Fill_Customer()
        Dim Tmp_Dv As New DataView
        Dim Stmp As String = ""
        Dim Stmp_raw As String = ""
        Try

            Sql = "Select Cust_Code, Cust_Name, d.*"
            Sql += " from Mast_Customer h"
            Sql += " left outer join Mast_Cust_ShipAdr d on CustShip_CustCode = Cust_Code"
            ' Val turns a non-numeric code into 0.
            Sql += " where Cust_Code = " & Val(Prop_Product_Code)
            Sql += " and isnull(CustShip_App_Code, 0) = 0"
            ' Addresses with a nonzero status come first, then the rest, each group ordered by
            ' contact name.
            Sql += " Order by isnull(CustShip_Status, 0) desc, isnull(CustShip_Name, '')"
            Con.Remove_DataTable("Mast_Cust_Vs_Shiping")
            Con.Fill_DataSet(Sql, "Mast_Cust_Vs_Shiping")
            Tmp_Dv = New DataView(Con_DataSet.Tables("Mast_Cust_Vs_Shiping"), "", "", DataViewRowState.CurrentRows)
            Call Clear_Shiping_Address()

            TxtItemCode.Text = Prop_Product_Code
            ' Row 0 must exist; an unknown customer throws here, the Catch reports it, and Finally
            ' still drops the table.
            TxtItemName.Text = Tmp_Dv.Item(0).Item("Cust_Name") & ""

            Lbl_Ship_Code.Text = ""

            With Dgv_ProdEancode
                Txt_Ship_Name.Text = Tmp_Dv.Item(0).Item("Cust_Name") & ""
                .RowCount = 0
                ' Because of the left join, a customer with no addresses still gives one row, with
                ' blank address cells.
                .RowCount = Tmp_Dv.Count
                Call Reset_Item_Grid_Height(Dgv_ProdEancode, 30)
                For I As Integer = 0 To .RowCount - 1
                    If Val(Tmp_Dv.Item(I).Item("CustShip_Status") & "") = 0 Then
                        ' Rows whose status is 0 are drawn struck through, in Verdana 9.
                        .Rows(I).DefaultCellStyle.Font = New Font("Verdana", 9, Drawing.FontStyle.Strikeout)
                    End If
                    .Item(FlexShip_Sno, I).Value = I + 1
                    .Item(FlexShip_Code, I).Value = Tmp_Dv.Item(I).Item("CustShip_Code") & ""
                    .Item(FlexShip_Contact, I).Value = Tmp_Dv.Item(I).Item("CustShip_Name") & ""
                    .Item(FlexShip_Mobile, I).Value = Tmp_Dv.Item(I).Item("CustShip_Mobile") & ""
                    .Item(FlexShip_Status, I).Value = Val(Tmp_Dv.Item(I).Item("CustShip_Status") & "")

                    Stmp_raw = ""
                    ' The separator is the literal seven-character text vbCrLf, not a line break,
                    ' so any reader of this value must split on that text.
                    Stmp_raw = Stmp_raw & Tmp_Dv.Item(I).Item("CustShip_Code") & "" & "vbCrLf"
                    Stmp_raw = Stmp_raw & Tmp_Dv.Item(I).Item("CustShip_Name") & "" & "vbCrLf"
                    Stmp_raw = Stmp_raw & Tmp_Dv.Item(I).Item("CustShip_Address_1") & "" & "vbCrLf"
                    Stmp_raw = Stmp_raw & Tmp_Dv.Item(I).Item("CustShip_Address_2") & "" & "vbCrLf"
                    Stmp_raw = Stmp_raw & Tmp_Dv.Item(I).Item("CustShip_Address_3") & "" & "vbCrLf"
                    Stmp_raw = Stmp_raw & Tmp_Dv.Item(I).Item("CustShip_Place") & "" & "vbCrLf"
                    Stmp_raw = Stmp_raw & Tmp_Dv.Item(I).Item("CustShip_City") & "" & "vbCrLf"
                    Stmp_raw = Stmp_raw & Tmp_Dv.Item(I).Item("CustShip_PinCode") & "" & "vbCrLf"
                    Stmp_raw = Stmp_raw & Tmp_Dv.Item(I).Item("CustShip_LandMark") & "" & "vbCrLf"
                    Stmp_raw = Stmp_raw & Tmp_Dv.Item(I).Item("CustShip_Mobile") & "" & "vbCrLf"
                    Stmp_raw = Stmp_raw & Tmp_Dv.Item(I).Item("CustShip_Status") & "" & "vbCrLf"

                    Stmp = ""
                    ' Each non-empty part is joined after a comma and a space. Blank parts add
                    ' nothing, so no doubled commas appear.
                    If Tmp_Dv.Item(I).Item("CustShip_Address_1") & "" <> "" Then
                        Call Fill_Adress_Seperator(Stmp)
                        Stmp = Stmp & Tmp_Dv.Item(I).Item("CustShip_Address_1") & ""
                    End If
                    If Tmp_Dv.Item(I).Item("CustShip_Address_2") & "" <> "" Then
                        Call Fill_Adress_Seperator(Stmp)
                        Stmp = Stmp & Tmp_Dv.Item(I).Item("CustShip_Address_2") & ""
                    End If
                    If Tmp_Dv.Item(I).Item("CustShip_Address_3") & "" <> "" Then
                        Call Fill_Adress_Seperator(Stmp)
                        Stmp = Stmp & Tmp_Dv.Item(I).Item("CustShip_Address_3") & ""
                    End If
                    If Tmp_Dv.Item(I).Item("CustShip_Place") & "" <> "" Then
                        Call Fill_Adress_Seperator(Stmp)
                        Stmp = Stmp & Tmp_Dv.Item(I).Item("CustShip_Place") & ""
                    End If
                    If Tmp_Dv.Item(I).Item("CustShip_City") & "" <> "" Then
                        Call Fill_Adress_Seperator(Stmp)
                        Stmp = Stmp & Tmp_Dv.Item(I).Item("CustShip_City") & ""
                    End If
                    If Tmp_Dv.Item(I).Item("CustShip_PinCode") & "" <> "" Then
                        ' The pin code follows the city after a dash, or after a comma when the
                        ' city is blank: North Rd, Town, 123456 gives "North Rd, Town - 123456".
                        If Tmp_Dv.Item(I).Item("CustShip_City") & "" = "" Then
                            Call Fill_Adress_Seperator(Stmp)
                        Else
                            Stmp += " - "
                        End If
                        Stmp = Stmp & Tmp_Dv.Item(I).Item("CustShip_PinCode") & ""
                    End If


                    If Tmp_Dv.Item(I).Item("CustShip_LandMark") & "" <> "" Then
                        ' The landmark goes on its own line, and the row is made twice the minimum
                        ' height so both lines show.
                        Stmp += vbCr & vbLf
                        Stmp = Stmp & Tmp_Dv.Item(I).Item("CustShip_LandMark") & ""
                        .Rows(I).Height = .RowTemplate.MinimumHeight * 2
                    End If

                    .Item(FlexShip_Address, I).Value = Stmp
                    .Item(FlexShip_Address_raw, I).Value = Stmp_raw
                Next
                Txt_Ship_Name.Focus()
            End With

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Fill_Customer", ex)
        Finally
            ' Runs on success and on failure, so the lookup table never outlives this call.
            Con.Remove_DataTable("Mast_Cust_Vs_Shiping")
        End Try

    End Sub
    ''' <summary>
    ''' Appends ", " to a non-empty address, or only " " when the trimmed text already ends in a
    ''' comma: "North Rd" and "North Rd," both become "North Rd, ". Empty text is left unchanged, so
    ''' the first part gets no leading separator.
    ''' </summary>
    Private Sub Fill_Adress_Seperator(ByRef Data_Adr As String)
        If Data_Adr <> "" Then
            If Mid(Trim(Data_Adr), Len(Trim(Data_Adr)), 1) <> "," Then
                Data_Adr = Data_Adr & ","
            End If
            Data_Adr = Data_Adr & " "
        End If
    End Sub


#End Region

#Region "Company Deatils Fill"
    ''' <summary>
    ''' Lists every batch of the given item in Dgv_Comp, with its company name, location name,
    ''' selling price, MRP and current stock.
    ''' </summary>
    Private Sub Fill_Company_Details(ByVal Item_code As Integer)
        Dim view_Company_Details As New DataView
        Try

            Sql = "Select Comp_Name,Loca_Name,Batch_Cur_Stock,batch_selling,Batch_Mrp From Mast_Item_Batch"
            Sql += " Inner Join Mast_Company on Comp_code=Batch_Comp"
            Sql += " Inner join Mast_Location on Loca_code=Batch_Loca"
            Sql += " where Batch_Item_code=" & Item_code
            Con.Remove_DataTable("Company_Details")
            Con.Fill_DataSet(Sql, "company_Details")

            view_Company_Details = New DataView(Con.Con_DataSet.Tables("company_Details"), "", "", DataViewRowState.CurrentRows)
            Dgv_Comp.Rows.Clear()
            ' With no batches the grid stays cleared; the Finally block still runs on this exit.
            If view_Company_Details.Count = 0 Then Exit Sub
            Dgv_Comp.RowCount = view_Company_Details.Count

            For I As Integer = 0 To view_Company_Details.Count - 1

                With Dgv_Comp
                    .Item(FlexItemComp_Sno, I).Value = I + 1
                    .Item(FlexItemComp_Name, I).Value = Trim(view_Company_Details.Item(I).Item("Comp_Name") & "")
                    .Item(FlexItemLoca_Name, I).Value = Trim(view_Company_Details.Item(I).Item("Loca_Name") & "")
                    ' Prices and stock are stored as trimmed text, not numbers.
                    .Item(FlexItem_Batch_Selling, I).Value = Trim(view_Company_Details.Item(I).Item("Batch_Selling") & "")
                    .Item(FlexItem_Batch_Mrp, I).Value = Trim(view_Company_Details.Item(I).Item("Batch_Mrp") & "")
                    .Item(FlexItem_Stock, I).Value = Trim(view_Company_Details.Item(I).Item("Batch_Cur_Stock") & "")
                End With

            Next
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Company_Details", ex)
        Finally
            Con.Remove_DataTable("Company_Details")
        End Try
    End Sub


#End Region

End Class
