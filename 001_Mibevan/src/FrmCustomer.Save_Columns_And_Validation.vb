' Supplies the customer insert header and the checks run before a save. Get_SqlCustomerMast
' returns only "Insert into Mast_Customer (...)" with 40 columns and no VALUES, so the caller must
' append the values in exactly this column order. Validateall_DistMast checks the fields in a
' fixed order and stops at the first refusal.
Partial Public Class FrmCustomer

#Region "Save"
    ''' <summary>
    ''' The column list of the new-customer insert, in the order UpdateData gives its values.
    ''' </summary>
    Friend Shared Function Get_SqlCustomerMast() As String
        Dim Sql_Insert As String = "Insert into Mast_Customer (Cust_Code, Cust_Title, Cust_Id, Cust_TNGST, Cust_Name, Cust_Groups, Cust_Type, Cust_Area_Code"
        Sql_Insert += ", Cust_Address_1, Cust_Address_2, Cust_Address_3, Cust_Place, Cust_City, Cust_PinCode, Cust_Mobile, Cust_Phone_Res"
        Sql_Insert += ", Cust_Credit_Allowed, Cust_Credit_Limit, Cust_Credit_Days, Cust_DOB, Cust_MD"
        Sql_Insert += ", Cust_HomeDeliv_Allowed, Cust_Loyalty_Allowed, Cust_Offer_Allowed, Cust_Discount_Allowed, Cust_Price_Level"
        Sql_Insert += ", Cust_Emotion_Remark, Cust_Tin_Number, Cust_Gst_Number, Cust_Email, Cust_Sales_Type, Cust_Dis_Code, Cust_Status"
        ' The column list ends with Cust_Cr_Date and Ts and the closing parenthesis. Adding a
        ' column here means adding its value at the same position in the caller.
        Sql_Insert += ", Cust_State_Code, Cust_Tcs_Perc, Cust_Bond_No, Cust_Bond_From, Cust_Bond_To, Cust_Cr_Date, Ts)"
        Return Sql_Insert
    End Function

    ''' <summary>
    ''' A customer needs a name, a mobile number no other customer has, and a choice in each list
    ''' the save reads.
    ''' </summary>
    Private Function Validateall_DistMast() As Boolean
        Try
            ' The order is name, mobile, list choices, then the duplicate mobile. The first
            ' failing check returns False.
            If Entry_Refused(TxtCustName.Text.Trim = String.Empty, TxtCustName, "Customer Name cannot be empty") Then Return False
            If Entry_Refused(TxtCustMobile.Text.Trim = String.Empty, TxtCustMobile, "Customer Mobile cannot be empty") Then Return False
            If List_Not_Chosen(CmbCustGroups, CmbCustType, CmbCustAreaCode, CmbCustPriceLevel, Cmb_Custsales_Type, CmbCustDiscount, CmbState) Then Return False
            ' Excluding the current Cust_Code lets an edited customer keep their own number. For a
            ' new customer the code box is empty, so Val gives 0. Appending "" turns a Nothing
            ' result into "", which Val reads as 0.
            Return Not Entry_Refused(Val(Con.GetValue_Params("Select count(*) from Mast_Customer where Cust_Mobile = @P0 and Cust_Code <> @P1", TxtCustMobile.Text.Trim, Val(TxtCustCode.Text)) & "") > 0,
                                     TxtCustMobile, "Mobile number [" & TxtCustMobile.Text.Trim & "] already exists")
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_DistMast", ex, "", MsgBoxStyle.Critical)
            ' Any error during the checks counts as not valid, so the save does not go ahead.
            Return False
        End Try
    End Function
#End Region

End Class
