' These functions record loyalty points, crate movements, SMS notification requests and audit rows
' by building INSERT text and running it through the shared Con object. Insert_Loylaty_Prg chooses
' a loyalty program, either from the slab matching the amount or from a given code, and computes
' points. It fills the Cls_Mast_Loyalty object, which then inserts a detail row and takes the head
' values. Insert_Crate_Outstanding takes numbers from the "Crate Transaction" counter and writes
' up to two rows. The remaining functions each run one INSERT and return an empty string on
' success or the exception message.
Imports System.Data.SqlClient
Partial Module ModTransaction

  ''' <summary>
  ''' Returns an empty string when nothing is recorded: a zero amount, no matching slab, or a
  ''' date-bounded program outside its dates. Otherwise it returns the detail insert's error, or
  ''' else Find_LoylatyPrg_Tran_Head's result. PlusMinus sets the sign of the stored amount and
  ''' points.
  ''' </summary>
  Public Function Insert_Loylaty_Prg(ByVal Loy_Prg_Tran As Cls_Mast_Loyalty, ByVal Code As Long, _
                                     ByVal RefCode As Long, ByVal PlusMinus As Integer, _
                                     ByVal Total_Amt As Double, ByVal Cust_Code As Long, _
                                     ByVal LoyaltyPrg_Date As Date, ByVal Ctr_Code As String, _
                                     ByVal Prop_Voucher_Code As Integer, _
                                     ByVal Prop_Tran_Type As ClsTransaction.Transaction, _
                                     Optional ByVal LoyPrg_Code As Long = 0, _
                                     Optional ByVal Chk_LoyPrg_Status As Boolean = False, _
                                     Optional ByVal Shop_ID As String = "") As String

    Dim Row As Data.DataView
    Dim Ret_Str As String

    ' A zero amount records nothing and gives the same empty result as success.
    If Total_Amt = 0 Then Return String.Empty
    Dim BalAmt, NewPoints As Double
    Dim StartVal, EachVal, OfferVal, CurrExpVal As Double

    With Loy_Prg_Tran

      ' With no program code, the program is found from the amount's slab and points are computed;
      ' a given code takes points equal to Total_Amt.
      If Val(LoyPrg_Code) = 0 Then
        Sql = "select Head.LoyPrg_Code, Head.LoyPrg_ID, Head.LoyPrg_Name, Head.LoyPrg_Type"
        Sql += ", Head.LoyPrg_From_Date, Head.LoyPrg_To_Date, Head.LoyPrg_Rec_Period"
        Sql += ", Head.LoyPrg_Status"
        Sql += ", Dtl.LoyPrg_Start_Value, Dtl.LoyPrg_End_Value"
        Sql += ", Dtl.LoyPrg_Each_Value, Dtl.LoyPrg_Offer_Value, Dtl.LoyPrg_Prv_Value"
        Sql += " from mast_loyaltyprg head"
        Sql += " inner join mast_loyaltyprg_dtl dtl on dtl.LoyPrg_Code = Head.LoyPrg_Code"
        Sql += " where Head.LoyPrg_Status = 1 and Dtl.LoyPrg_Type = 1"
        ' A zero start or end bound turns its CASE into Total_Amt compared with itself, so that
        ' side is open. For example, Total 500, Start 0 and End 1000 match. Only the first
        ' matching row is used below.
        Sql += " and " & Total_Amt & " >= case when Dtl.LoyPrg_Start_Value <> 0 then Dtl.LoyPrg_Start_Value else " & Total_Amt & " end"
        Sql += " and " & Total_Amt & " <= case when Dtl.LoyPrg_End_Value <> 0 then Dtl.LoyPrg_End_Value else " & Total_Amt & " end"
        ' Dropping the table before filling keeps Loyalty_Sales holding only this query's rows.
        Con.Remove_DataTable("Loyalty_Sales", False)
        Con.Fill_DataSet(Sql, "Loyalty_Sales", False)
        Row = New Data.DataView(Con_DataSet.Tables("Loyalty_Sales"), "", "", Data.DataViewRowState.CurrentRows)
        ' No matching slab: the temporary table is removed and nothing is inserted.
        If Row.Count = 0 Then Con.Remove_DataTable("Loyalty_Sales", False) : Row.Dispose() : Return String.Empty

        ' Type 0 programs are date bounded, with inclusive From and To dates. An out-of-range date
        ' returns empty, and if Chk_LoyPrg_Status is set the program's status is set to 0.
        If Val(Row(0).Item("LoyPrg_Type")) = 0 Then
          If LoyaltyPrg_Date >= Row(0).Item("LoyPrg_From_Date") And _
             LoyaltyPrg_Date <= Row(0).Item("LoyPrg_To_Date") Then
          Else
            If Chk_LoyPrg_Status Then
              Con.Execute("Update mast_loyaltyprg set LoyPrg_Status = 0 where LoyPrg_Code = " & Val(Row(0).Item("LoyPrg_Code")))
            End If
            Return String.Empty
          End If
        End If
        StartVal = Val(Row(0).Item("LoyPrg_Start_Value"))
        EachVal = Val(Row(0).Item("LoyPrg_Each_Value"))
        OfferVal = Val(Row(0).Item("LoyPrg_Offer_Value"))
        NewPoints = Val(Row(0).Item("LoyPrg_Prv_Value"))

        ' Counts the amount from the slab start inclusive. For example, Total 1250, Start 1000,
        ' Each 100, Offer 2 and Prv 5 give CurrExpVal = 1250 - 999 = 251, BalAmt = 251 / 100 * 2 =
        ' 5.02 and NewPoints = 10.02. With Start 0 the whole amount counts.
        CurrExpVal = Total_Amt - (Val(StartVal) - IIf(Val(StartVal) <> 0, 1, 0))
        BalAmt = Val(CurrExpVal) / Val(EachVal) * Val(OfferVal)

        NewPoints += BalAmt

        ' Bonus transactions ignore the slab arithmetic and award points equal to the amount.
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_LoylatyBonus Then
          NewPoints = Total_Amt
        End If
      Else
        ' Reads only the header for the given code, with no slab columns, so the type, code and
        ' period used below come from it.
        Sql = "select Head.LoyPrg_Code, Head.LoyPrg_ID, Head.LoyPrg_Name, Head.LoyPrg_Type"
        Sql += ", Head.LoyPrg_From_Date, Head.LoyPrg_To_Date, Head.LoyPrg_Rec_Period"
        Sql += ", Head.LoyPrg_Status"
        Sql += " from mast_loyaltyprg head"
        Sql += " where Head.LoyPrg_Code = " & Val(LoyPrg_Code)
        Con.Remove_DataTable("Loyalty_Sales", False)
        Con.Fill_DataSet(Sql, "Loyalty_Sales", False)
        Row = New Data.DataView(Con_DataSet.Tables("Loyalty_Sales"), "", "", Data.DataViewRowState.CurrentRows)
        NewPoints = Total_Amt
      End If

      .LoyPrg_Tran_Dtl_Code = Val(Row(0).Item("LoyPrg_Code"))
      .LoyPrg_Tran_Dtl_Cust_Code = Val(Cust_Code)

      ' With PlusMinus -1, an amount of 1250 and 10.02 points are stored as -1250 and -10.02. The
      ' head below uses the same signs.
      .LoyPrg_Tran_Dtl_Amt = Val(Total_Amt) * PlusMinus

      .LoyPrg_Tran_Dtl_Points = Val(NewPoints) * PlusMinus
      .LoyPrg_Tran_Dtl_BalAmt = 0
      .LoyPrg_Tran_Dtl_Tran_Type = Prop_Voucher_Code
      .LoyPrg_Tran_Dtl_Tran_Dt = LoyaltyPrg_Date
      .LoyPrg_Tran_Dtl_Tran_No = Code

      ' The reference is built per transaction type. Sales with RefCode 45 and Ctr_Code "C1" give
      ' "45/C1". A sales return stores only RefCode. Other types leave the property as it was.
      If Prop_Tran_Type = ClsTransaction.Transaction.nt_sales Then
        .LoyPrg_Tran_Dtl_Tran_RefNo = RefCode & "/" & Ctr_Code
      ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Sales_Return Then
        .LoyPrg_Tran_Dtl_Tran_RefNo = RefCode
      ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_LoylatyRedeem_Bill_Discount Then
        ' The + binds tighter than &, so Ctr_Code and Shop_ID are joined first. For example, "45/"
        ' then "C1S2" gives "45/C1S2".
        .LoyPrg_Tran_Dtl_Tran_RefNo = RefCode & "/" & Ctr_Code + Shop_ID
      ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_LoylatyBonus Then
        .LoyPrg_Tran_Dtl_Tran_RefNo = RefCode & "/" & Ctr_Code
      End If

      ' The detail row is written before the head values are set. On an error the head step is
      ' skipped and the message is returned.
      Ret_Str = .Insert_LoylatyPrg_Tran_Detail(Con)
      If Ret_Str <> String.Empty Then Return Ret_Str


      .LoyPrg_Tran_Head_Code = Val(Row(0).Item("LoyPrg_Code"))
      .LoyPrg_Tran_Head_Cust_Code = Val(Cust_Code)

      .LoyPrg_Tran_Head_Amount = Val(Total_Amt) * PlusMinus

      .LoyPrg_Tran_Head_Points = Val(NewPoints) * PlusMinus
      ' Head validity dates start at a fixed default. Only type 1 programs replace them below.
      .LoyPrg_Tran_Head_From_Date = "01/01/1900"
      .LoyPrg_Tran_Head_To_Date = "01/01/1900"

      If Val(Row(0).Item("LoyPrg_Type")) = 1 Then
        .LoyPrg_Tran_Head_From_Date = LoyaltyPrg_Date
        ' Type 1 programs run from the transaction date for LoyPrg_Rec_Period months. For example,
        ' a period of 6 gives an end date six months later.
        .LoyPrg_Tran_Head_To_Date = LoyaltyPrg_Date.AddMonths(Val(Row(0).Item("LoyPrg_Rec_Period")))
      End If
      ' Redeem fields start empty or zero for a new earning entry.
      .LoyPrg_Tran_Head_Redeem_Date = "01/01/1900"
      .LoyPrg_Tran_Head_Redeem_Gift = ""
      .LoyPrg_Tran_Head_Redeem_No = 0

      Ret_Str = .Find_LoylatyPrg_Tran_Head(Con)
      Return Ret_Str

    End With
  End Function

  Public Function Insert_Crate_Outstanding(ByVal Cust_Code As Long, ByVal Code As Long, _
                                           ByVal RefCode As Long, ByVal Crate_Date As Date, _
                                           ByVal Crate_Ctr_Code As String, _
                                           ByVal Crate_User_Code As String, _
                                           ByVal Crate_Iss As String, _
                                           ByVal Crate_Rec As String, _
                                           ByVal Crate_Remark As String) As String
    Dim Sql As String = ""
    Dim Mrf_Sql As String = ""
    Dim Inserted_No As Long = 0

    Try

      ' Get_RefNum's value is lowered by one because each written row adds one before use. For
      ' example, 20 becomes 19; the issue row gets 20, the receipt row 21, and 21 is written back.
      ' With both quantities zero, 19 is written back.
      Inserted_No = Get_RefNum("Crate Transaction", False)
      Inserted_No = Inserted_No - 1

      ' One template serves both rows. The <<OUT_NO>> and <<CRATEQTY>> markers are replaced per
      ' row.
      Sql = "Insert into Out_Crate (Out_Cust_Code, Out_Date, Out_No, Out_Bill_No, Out_Qty, Out_Remark, Ctr_Code, User_Id, Ts)"
      Sql += " values ("
      Sql &= Cust_Code
      Sql += ", '" & Format(Crate_Date, "MM/dd/yyyy") & "'"
      Sql += ", <<OUT_NO>>"
      Sql += ", " & Code
      Sql += ", <<CRATEQTY>>"
      If Crate_Remark <> "" Then
        Sql += ", '" & Replace(Crate_Remark, "'", "''") & "'"
      Else
        ' Without a remark, one is built from the bill date, RefCode and Till_Name, such as "Bill
        ' No : 45/" plus the till.
        Sql += ", 'Bill Date : " & Format(Crate_Date, "dd/MM/yyyy") &
                              ", Bill No : " & RefCode & "/" & Till_Name & "'"
      End If
      Sql += ",'" & Replace(Crate_Ctr_Code, "'", "''") & "'"
      Sql += ",'" & Replace(Crate_User_Code, "'", "''") & "'"
      Sql += ", getdate()"
      Sql += ")"

      ' Val returns 0 for an empty or non-numeric quantity, so that row is skipped.
      If Val(Crate_Iss) <> 0 Then
        Inserted_No = Inserted_No + 1
        Mrf_Sql = Sql
        Mrf_Sql = Replace(Mrf_Sql, "<<OUT_NO>>", Val(Inserted_No))
        Mrf_Sql = Replace(Mrf_Sql, "<<CRATEQTY>>", Val(Crate_Iss))
        Con.Execute(Mrf_Sql)
      End If

      If Val(Crate_Rec) <> 0 Then
        Inserted_No = Inserted_No + 1
        Mrf_Sql = Sql
        Mrf_Sql = Replace(Mrf_Sql, "<<OUT_NO>>", Val(Inserted_No))
        ' Receipts are stored as negative quantities, so issue 5 and receipt 3 store 5 and -3.
        Mrf_Sql = Replace(Mrf_Sql, "<<CRATEQTY>>", Val(Crate_Rec) * -1)
        Con.Execute(Mrf_Sql)
      End If

      ' Set_RefNum runs only after both inserts succeed. An exception returns the message, and any
      ' row already executed stays written.
      Set_RefNum("Crate Transaction", Val(Inserted_No))

      Return String.Empty

    Catch ex As Exception
      Return ex.Message
    End Try
  End Function

  ''' <summary>
  ''' Declared without a return type, so callers receive an Object. It holds an empty string on
  ''' success or the exception message.
  ''' </summary>
  Public Function Insert_SMS_Notify(ByVal Template_Code As String, _
                                    ByVal Tran_Number As Long, _
                                    Optional ByVal Tran_Sub_Details As String = "", _
                                    Optional ByVal Ctr_Code As String = "", Optional ByVal User_ID As String = "", _
                                    Optional ByVal SubQuery As String = "")

    Dim Error_Str As String = ""
    Try
      Dim Sql As String
      Sql = "Insert into Sms_Tran_Notify (Tran_Temp_Code, Tran_No, Tran_Sub_Details, Tran_Status, Tran_Ctr_Code, Tran_User_Id, Tran_Response, Ts)"
      ' A non-empty SubQuery replaces the VALUES clause. It must supply the eight listed columns
      ' itself, for example as a SELECT.
      If SubQuery <> "" Then
        Sql += " " & SubQuery
      Else
        Sql += " values "
        Sql += "( '" & Replace(Template_Code, "'", "''") & "'"
        Sql += ", '" & Tran_Number & "'"
        Sql += ", '" & Replace(Tran_Sub_Details, "'", "''") & "'"
        ' New notifications start with status 0 and an empty response text.
        Sql += ", " & 0
        Sql += ", '" & Replace(Ctr_Code, "'", "''") & "'"
        Sql += ", '" & Replace(User_ID, "'", "''") & "'"
        Sql += ", ''"
        Sql += ", getdate()"
        Sql += ")"
      End If
      Con.Execute(Sql)
      Return Error_Str
    Catch ex As Exception
      Return ex.Message
    End Try
  End Function

  ''' <summary>
  ''' Writes one Audit_Rate_Edit row of old and new rates for a batch change. Its User_Id and
  ''' Ctr_Code columns take the globals Login_Id and Till_Name.
  ''' </summary>
  Public Function Insert_Audit_Change_Selling(ByVal Code As Long, ByVal Item_Code As Long, _
                                               ByVal Old_Batch_Code As Long, ByVal Old_Selling As Double, _
                                               ByVal Old_MRP As Double, ByVal New_Batch_Code As Long, _
                                               ByVal New_Selling As Double, ByVal New_MRP As Double, _
                                               ByVal User_ID As String, ByVal Ctr_Code As String, _
                                               ByVal Old_Ws1 As Double, ByVal new_ws1 As Double, _
                                               ByVal old_ws2 As Double, ByVal New_ws2 As Double, _
                                               ByVal Old_Ws3 As Double, ByVal New_Ws3 As Double)

    Dim Error_Str As String = ""
    Try
      Dim Sql As String
      Sql = "Insert into Audit_Rate_Edit "
      Sql += "(RE_No, RE_Item_Code, RE_Old_Batch_Code, RE_Old_Selling, RE_Old_MRP"
      Sql += ", RE_New_Batch_Code, RE_New_Selling, RE_New_MRP"
      Sql += ", User_Id, Ctr_Code,RE_Old_Ws1,RE_New_Ws1,RE_Old_Ws2,RE_New_Ws2,RE_Old_Ws3,RE_New_Ws3, Ts)"
      Sql += " values "
      ' Code is written without Val, unlike the other numeric arguments.
      Sql += "(" & Code
      Sql += ", " & Val(Item_Code)
      Sql += ", " & Val(Old_Batch_Code)
      Sql += ", " & Val(Old_Selling)
      Sql += ", " & Val(Old_MRP)
      Sql += ", " & Val(New_Batch_Code)
      Sql += ", " & Val(New_Selling)
      Sql += ", " & Val(New_MRP)
      Sql += ", '" & Login_Id & "'"
      Sql += ", '" & Till_Name & "'"
      Sql += ", " & Val(Old_Ws1)
      Sql += ", " & Val(new_ws1)
      Sql += ", " & Val(old_ws2)
      Sql += ", " & Val(New_ws2)
      Sql += ", " & Val(Old_Ws3)
      Sql += ", " & Val(New_Ws3)
      Sql += ", getdate()"
      Sql += ")"
      Con.Execute(Sql)

      Return Error_Str
    Catch ex As Exception
      Return ex.Message
    End Try
  End Function

  ''' <summary>
  ''' Copies the current Mast_Item_Batch row for Batch_Code into Audit_Mast_Item_Batch and stamps it
  ''' with the server time. It returns an empty string or the exception message.
  ''' </summary>
  Public Function Insert_Audit_Mast_Item_Batch(ByVal Batch_Code As Long)
    Dim Dr_Row As SqlDataReader = Nothing
    Dim Error_Str As String = ""
    Try

      Dr_Row = Con.GetRow("Select * from Mast_Item_Batch with (nolock) where Batch_Code = " & Val(Batch_Code))
      Dim Sql As String
      If Dr_Row.HasRows Then
        ' Exit While stops after the first row, so at most one audit row is built.
        While Dr_Row.Read
          Sql = "Insert into Audit_Mast_Item_Batch "
          Sql += "(Batch_Code, Batch_Item_Code, Batch_Mrp, Batch_Selling, Batch_Batch_No"
          Sql += ", Batch_Exp_Dt, Batch_Pkd_Dt, Batch_Cust_Off, Batch_Cust_Off_SQ, Batch_Cust_Off_FQ"
          Sql += ", Batch_Stock_Class, Batch_Book_type, Batch_Cur_Stock, Batch_Variant_Code"
          Sql += ", Batch_WS_Price1, Batch_WS_Price2, Batch_WS_Price3, Batch_Status"
          Sql += ", Batch_Comp, Batch_Loca, Ts)"
          Sql += " values "
          Sql += "(" & Val(Dr_Row("Batch_Code").ToString)
          Sql += ", " & Val(Dr_Row("Batch_Item_Code").ToString)
          Sql += ", " & Val(Dr_Row("Batch_Mrp").ToString)
          Sql += ", " & Val(Dr_Row("Batch_Selling").ToString)
          Sql += ", '" & Replace(Dr_Row("Batch_Batch_No").ToString, "'", "''") & "'"
          ' Dates are written as "yyyyMMdd HH:mm:ss" text. A null date becomes an empty string
          ' literal.
          Sql += ", '" & If(IsDBNull(Dr_Row("Batch_Exp_Dt")), "", Format(Dr_Row("Batch_Exp_Dt"), "yyyyMMdd HH:mm:ss")) & "'"
          Sql += ", '" & If(IsDBNull(Dr_Row("Batch_Pkd_Dt")), "", Format(Dr_Row("Batch_Pkd_Dt"), "yyyyMMdd HH:mm:ss")) & "'"
          Sql += ", '" & Replace(Dr_Row("Batch_Cust_Off").ToString, "'", "''") & "'"
          Sql += ", " & Val(Dr_Row("Batch_Cust_Off_SQ").ToString)
          Sql += ", " & Val(Dr_Row("Batch_Cust_Off_FQ").ToString)
          Sql += ", " & Val(Dr_Row("Batch_Stock_Class").ToString)
          Sql += ", " & Val(Dr_Row("Batch_Book_type").ToString)
          Sql += ", " & Val(Dr_Row("Batch_Cur_Stock").ToString)
          Sql += ", " & Val(Dr_Row("Batch_Variant_Code").ToString)
          Sql += ", " & Val(Dr_Row("Batch_WS_Price1").ToString)
          Sql += ", " & Val(Dr_Row("Batch_WS_Price2").ToString)
          Sql += ", " & Val(Dr_Row("Batch_WS_Price3").ToString)
          Sql += ", " & Val(Dr_Row("Batch_Status").ToString)
          Sql += ", " & Val(Dr_Row("Batch_Comp").ToString)
          Sql += ", " & Val(Dr_Row("Batch_Loca").ToString)
          Sql += ", getdate()"
          Sql += ")"
          Exit While
        End While
      End If

      ' The reader is closed before the insert runs. Finally closes it again when an exception
      ' skips this line.
      Dr_Row.Close()
      Con.Execute(Sql)

      Return Error_Str
    Catch ex As Exception
      Return ex.Message
    Finally
      If Dr_Row IsNot Nothing Then Dr_Row.Close()
    End Try
  End Function

  ''' <summary>
  ''' Writes one Audit_Price_Confirm row. PC_Date is formatted MM/dd/yyyy, and the user and counter
  ''' columns come from Login_Id and Till_Name.
  ''' </summary>
  Public Function Insert_Audit_Price_Confirm(ByVal Code As Long, ByVal SystemDate As Date, _
                                             ByVal Tran_No As Long, _
                                             ByVal Stock_Conf As Integer, ByVal Out_Conf As Integer, _
                                             ByVal User_ID As String, ByVal Ctr_Code As String)

    Dim Error_Str As String = ""
    Try
      Dim Sql As String
      Sql = "Insert into Audit_Price_Confirm "
      Sql += "(PC_No, PC_Date, PC_Tran_No, PC_Stock_Conf, PC_Out_Conf"
      Sql += ", User_Id, Ctr_Code, Ts)"
      Sql += " values "
      Sql += "(" & Code
      Sql += ", '" & Format(SystemDate, "MM/dd/yyyy") & "'"
      Sql += ", " & Val(Tran_No)
      Sql += ", " & Val(Stock_Conf)
      Sql += ", " & Val(Out_Conf)
      Sql += ", '" & Login_Id & "'"
      Sql += ", '" & Till_Name & "'"
      Sql += ", getdate()"
      Sql += ")"

      Con.Execute(Sql)

      Return Error_Str
    Catch ex As Exception
      Return ex.Message
    End Try
  End Function

  ''' <summary>
  ''' Adds one name, value and old-value row to the Audit_Mast_Dtl table in the Bpartner_Audit
  ''' database. On success it returns Mrf_Sql, which is still empty.
  ''' </summary>
  Public Function Insert_Audit_Mast_Detail(ByVal Aud_No As Long, ByVal Aud_Name As String, _
                                    ByVal Aud_Value As String, _
                                    ByVal Aud_Old_Value As String) As String
    Dim Sql As String = ""
    Dim Mrf_Sql As String = ""
    Try

      Sql = "Insert Into Bpartner_Audit..Audit_Mast_Dtl "
      Sql += "(Aud_No,Aud_Name,Aud_Value,Aud_Old_Value)"
      Sql += " Values "
      Sql = Sql + " (" & Aud_No & ","
      Sql = Sql + " '" & Replace(Aud_Name, "'", "''") & "',"
      Sql = Sql + " '" & Replace(Aud_Value, "'", "''") & "',"
      Sql = Sql + " '" & Replace(Aud_Old_Value, "'", "''") & "')"

      Con.Execute(Sql)
      Return Mrf_Sql
    Catch ex As Exception
      Return ex.Message
    End Try
  End Function

  ''' <summary>
  ''' Adds the master row in the Bpartner_Audit database. Aud_Date is the server's getdate(), and
  ''' the counter and login come from Till_Name and Login_Id. Success returns the empty Mrf_Sql,
  ''' failure the exception message.
  ''' </summary>
  Public Function Insert_Audit_Master(ByVal _Aud_No As Long, ByVal _Aud_Tran_No As Long, ByVal _Aud_Tran_Id As String, _
                                        ByVal _Aud_Tran_Type As String, ByVal _Aud_Tran_Name As String, _
                                        ByVal _Aud_Tran_Action As String)
    Dim Sql As String = ""
    Dim Mrf_Sql As String = ""
    Try
      Sql = "Insert into Bpartner_Audit..Aud_Master "
      Sql += "(Aud_No, Aud_Date, Aud_Tran_No, Aud_Tran_Id"
      Sql += ", Aud_Tran_Type, Aud_Tran_Name, Aud_Tran_Action"
      Sql += ", Aud_Ctr_Code, Aud_Login)"
      Sql += " values "
      Sql += "(" & _Aud_No
      Sql += ", getdate()"
      Sql += ", " & Val(_Aud_Tran_No)
      Sql += ", '" & Replace(_Aud_Tran_Id, "'", "''") & "'"
      Sql += ", '" & Replace(_Aud_Tran_Type, "'", "''") & "'"
      Sql += ", '" & Replace(_Aud_Tran_Name, "'", "''") & "'"
      Sql += ", '" & Replace(_Aud_Tran_Action, "'", "''") & "'"
      Sql += ", '" & Till_Name & "'"
      Sql += ", '" & Login_Id & "'"
      Sql += ")"

      Con.Execute(Sql)

      Return Mrf_Sql
    Catch ex As Exception
      Return ex.Message
    End Try
  End Function

End Module
