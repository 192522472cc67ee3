''' <summary>
''' Report of masters (menu 1037): the rows of the master picked in CmbMaster (items, customers,
''' distributors, brands, manufacturers, categories), as a report to view, print or export.
''' </summary>
Public Class FrmRep_Master

    Protected Overrides ReadOnly Property Report_Caption As String
        Get
            ' The property can be read before the combo exists or before an entry is picked, so
            ' both cases fall back to "Master Report". Otherwise an entry shown as X gives the
            ' title "X List".
            If CmbMaster Is Nothing OrElse CmbMaster.SelectedItem Is Nothing Then Return "Master Report"
            Return CmbMaster.SelectedItem.ToString & " List"
        End Get
    End Property

    Protected Overrides Sub Fill_Report()
        ' Index 1 to 5 pick customers, distributors, brands, manufacturers and major categories.
        ' Index 0, -1 (nothing picked) or any other index gives items. Every query aliases its
        ' columns to Code, Id, Name, Detail and Status, so the single set of Add calls below fits
        ' all six. A master with no detail column sends an empty string.
        Select Case CmbMaster.SelectedIndex
            Case 1
                MyRep.Report_View = Get_View("Select Cust_Code Code, Cust_Id Id, Cust_Name Name, Cust_Mobile Detail, Cust_Status Status from Mast_Customer order by Cust_Name", "Master_Report")
            Case 2
                MyRep.Report_View = Get_View("Select Dist_Code Code, Dist_Id Id, Dist_Name Name, '' Detail, Dist_Status Status from Mast_Distributor order by Dist_Name", "Master_Report")
            Case 3
                MyRep.Report_View = Get_View("Select Brand_Code Code, Brand_Id Id, Brand_Name Name, '' Detail, Brand_Status Status from Mast_Brand order by Brand_Name", "Master_Report")
            Case 4
                MyRep.Report_View = Get_View("Select Mfr_Code Code, Mfr_Id Id, Mfr_Name Name, '' Detail, Mfr_Status Status from Mast_Mfr order by Mfr_Name", "Master_Report")
            Case 5
                MyRep.Report_View = Get_View("Select Maj_Code Code, Maj_Id Id, Maj_Name Name, '' Detail, Maj_Status Status from Mast_Category_Major order by Maj_Name", "Master_Report")
            Case Else
                MyRep.Report_View = Get_View("Select Item_Code Code, Item_Id Id, Item_Name Name, Item_Short_Name Detail, Item_Status Status from Mast_Item order by Item_Name", "Master_Report")
        End Select
        ' The master lists take no dates, so this clears the period that Show_Report set before
        ' calling Fill_Report.
        MyRep.Report_Period = ""
        MyRep.Add("Code", "Code", 70, , "", "", "R")
        MyRep.Add("Id", "ID", 90)
        MyRep.Add("Name", "Name", 300)
        MyRep.Add("Detail", "Detail", 200)
        MyRep.Add("Status", "Status", 60, , "0", "", "R")
    End Sub

End Class
