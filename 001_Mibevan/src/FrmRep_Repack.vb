''' <summary>
''' Repack reports (menus 9004, 9005): the repacked items of Tran_Repack_Head / Tran_Repack_Dtl, or
''' the bulk items issued to them (Tran_Bulk_Dtl), in the chosen period.
''' </summary>
Public Class FrmRep_Repack

#Region "Declarations"
    ''' <summary>
    ''' Fill_Report and Report_Caption test only for BulkIssue, so Repack and any other value,
    ''' including an unset 0, produce the repack report.
    ''' </summary>
    Public Enum Report_Repack
        Repack = 1
        BulkIssue = 2
    End Enum

    Private Prop_Report_Type As Report_Repack
#End Region

#Region "Properties set by the caller"
    Public Property Report_Type As Report_Repack
        Get
            Return Prop_Report_Type
        End Get
        Set(ByVal value As Report_Repack)
            Prop_Report_Type = value
        End Set
    End Property
#End Region

    Protected Overrides ReadOnly Property Report_Caption As String
        Get
            Return If(Prop_Report_Type = Report_Repack.BulkIssue, "Bulk Issue Report", "Repack Report")
        End Get
    End Property

    Protected Overrides Sub Fill_Report()
        If Prop_Report_Type = Report_Repack.BulkIssue Then
            ' Each bulk line joins its head through Bulk_No = Rpk_No, so head fields repeat on
            ' every bulk row.
            Sql = "Select Rpk_Ref_No, Rpk_Date, Item_Name, Bulk_Qty, Bulk_Bag_Weight, Bulk_Packed_Weight, Bulk_Balance_Weight, Bulk_Short_Excess, Bulk_Net_Amt"
            Sql &= " from Tran_Repack_Head inner join Tran_Bulk_Dtl on Bulk_No = Rpk_No inner join Mast_Item on Item_Code = Bulk_Item_Code"
            Sql &= " where Rpk_Date >= @P0 and Rpk_Date < @P1 order by Rpk_Date, Rpk_Ref_No, Bulk_Sno"
            ' The dates fill @P0 and @P1. The upper bound is the day after the To date with a
            ' strict "<", so the To day is fully included whatever time Rpk_Date holds. For
            ' example, From 1 Mar and To 5 Mar give Rpk_Date >= 1 Mar 00:00 and < 6 Mar 00:00.
            MyRep.Report_View = Get_View(Sql, "Repack_Bulk_Report", DtpFromDt.Value.Date, DtpToDt.Value.Date.AddDays(1))
            MyRep.Add("Rpk_Ref_No", "Ref No", 70)
            MyRep.Add("Rpk_Date", "Date", 90, , "dd/MM/yyyy")
            MyRep.Add("Item_Name", "Bulk Item", 250)
            MyRep.Add("Bulk_Qty", "Qty", 80, , "0.000", "SUM", "R")
            MyRep.Add("Bulk_Bag_Weight", "Bag Weight", 90, , "0.000", "SUM", "R")
            MyRep.Add("Bulk_Packed_Weight", "Packed", 90, , "0.000", "SUM", "R")
            MyRep.Add("Bulk_Balance_Weight", "Balance", 90, , "0.000", "SUM", "R")
            MyRep.Add("Bulk_Short_Excess", "Short/Excess", 90, , "0.000", "SUM", "R")
            MyRep.Add("Bulk_Net_Amt", "Amount", 100, , "0.00", "SUM", "R")
        Else
            Sql = "Select Rpk_Ref_No, Rpk_Date, Item_Name, Rpk_Qty, Rpk_Weight, Rpk_Cost, Dtl.Rpk_Net_Amt"
            ' The Hd and Dtl aliases are needed because Rpk_No appears in both tables. The
            ' Dtl.Rpk_Net_Amt select still returns a column named Rpk_Net_Amt, which the Add call
            ' for Amount relies on.
            Sql &= " from Tran_Repack_Head Hd inner join Tran_Repack_Dtl Dtl on Dtl.Rpk_No = Hd.Rpk_No inner join Mast_Item on Item_Code = Rpk_Item_Code"
            Sql &= " where Rpk_Date >= @P0 and Rpk_Date < @P1 order by Rpk_Date, Rpk_Ref_No, Rpk_Sno"
            MyRep.Report_View = Get_View(Sql, "Repack_Report", DtpFromDt.Value.Date, DtpToDt.Value.Date.AddDays(1))
            MyRep.Add("Rpk_Ref_No", "Ref No", 70)
            MyRep.Add("Rpk_Date", "Date", 90, , "dd/MM/yyyy")
            MyRep.Add("Item_Name", "Item", 250)
            MyRep.Add("Rpk_Qty", "Qty", 80, , "0.000", "SUM", "R")
            MyRep.Add("Rpk_Weight", "Weight", 90, , "0.000", "SUM", "R")
            ' Cost gets an empty aggregate, so unlike the other numeric columns it shows no total.
            MyRep.Add("Rpk_Cost", "Cost", 90, , "0.00", "", "R")
            MyRep.Add("Rpk_Net_Amt", "Amount", 100, , "0.00", "SUM", "R")
        End If
    End Sub

End Class
