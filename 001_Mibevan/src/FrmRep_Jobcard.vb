''' <summary>
''' Job card report (menu 14005): the job cards of the period (Srv_Tran_Job_Card_Head) with their
''' engineer, service type and status (Srv_Mast_Engineer), check-in, check-out and bill.
''' </summary>
Public Class FrmRep_Jobcard

    ''' <summary>
    ''' Stands in for the form's Text, so the heading and the report title read "Job Card Report"
    ''' whatever the designer's caption is.
    ''' </summary>
    Protected Overrides ReadOnly Property Report_Caption As String
        Get
            Return "Job Card Report"
        End Get
    End Property

    Protected Overrides Sub Fill_Report()
        ' Srv_Mast_Engineer is joined three times, as e, t and s, to name the engineer, the
        ' service type and the status. The left outer joins keep a job card whose code finds no
        ' row; its name is then null. Only e.Eng_Name keeps its own name, so the other two need
        ' aliases to stay distinct.
        Sql = "Select JobCard_No, JobCard_Date, JobCard_Cust_Mobile, JobCard_Item, e.Eng_Name, t.Eng_Name Srv_Type_Name, s.Eng_Name Srv_Status_Name"
        Sql &= ", JobCard_Checkin_Time, JobCard_Checkout_Time, JobCard_Est_Amt, JobCard_Bill_No, JobCard_Bill_Amt"
        Sql &= " from Srv_Tran_Job_Card_Head"
        Sql &= " left outer join Srv_Mast_Engineer e on e.Eng_Code = JobCard_Eng_Code"
        Sql &= " left outer join Srv_Mast_Engineer t on t.Eng_Code = JobCard_Srv_Type"
        Sql &= " left outer join Srv_Mast_Engineer s on s.Eng_Code = JobCard_Status"
        ' The range is half-open. @P1 is the day after the To date, so for 01/05 to 10/05 it takes
        ' cards dated from 01/05 00:00 up to but not including 11/05 00:00, which covers every
        ' time on 10/05.
        Sql &= " where JobCard_Date >= @P0 and JobCard_Date < @P1 order by JobCard_No"
        ' The values bind in order to @P0 and @P1. Get_View first drops the old JobCard_Report
        ' table, so each Show refills it.
        MyRep.Report_View = Get_View(Sql, "JobCard_Report", DtpFromDt.Value.Date, DtpToDt.Value.Date.AddDays(1))
        ' Each field name here must match a name the query returns, such as Srv_Type_Name from the
        ' alias of t.Eng_Name.
        MyRep.Add("JobCard_No", "Job Card", 70, , "", "", "R")
        MyRep.Add("JobCard_Date", "Date", 90, , "dd/MM/yyyy")
        MyRep.Add("JobCard_Cust_Mobile", "Mobile", 100)
        MyRep.Add("JobCard_Item", "Item", 180)
        MyRep.Add("Eng_Name", "Engineer", 130)
        MyRep.Add("Srv_Type_Name", "Service Type", 120)
        MyRep.Add("Srv_Status_Name", "Status", 110)
        MyRep.Add("JobCard_Checkin_Time", "Check In", 120, , "dd/MM/yyyy HH:mm")
        MyRep.Add("JobCard_Checkout_Time", "Check Out", 120, , "dd/MM/yyyy HH:mm")
        MyRep.Add("JobCard_Est_Amt", "Estimate", 90, , "0.00", "SUM", "R")
        MyRep.Add("JobCard_Bill_No", "Bill No", 70, , "", "", "R")
        MyRep.Add("JobCard_Bill_Amt", "Bill Amount", 100, , "0.00", "SUM", "R")
    End Sub

End Class
