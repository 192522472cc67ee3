Imports Bp_Panel.ModCheckCpu
Imports Bp_Panel.ModEncDes
Imports System.Data.SqlClient

''' <summary>
''' Holds one gift voucher head and one detail line. The head insert and the detail insert read
''' the same fields, so the Gvh_Tran_Code set once also ties the detail rows to that head.
''' </summary>
Public Class Cls_Gift_Voucher
	Private Sql_InsertQuery As String
	Private Sql_ValueQuery As String
	Private Sql_FullQuery As String

	'Property Variable for Head

	Private Prop_Gvh_Tran_Code As Integer
	Private Prop_Gvh_Date As Date
	Private Prop_Gvh_Tran_Type As Integer
	Private Prop_Gvh_Tran_No As Long
	Private Prop_Gvh_Payment_No As Long
	Private Prop_Gvh_Amount As Double
	Private Prop_Gvh_vouch_no As Long
	Private Prop_Gvs_code As Long
	Private Prop_Gvs_value As Double
	Private Prop_Gvd_status As Integer
	Private Prop_Gvh_User_ID As String
	Private Prop_Gvh_Ctr_Code As String
	''' <summary>
	''' Starts as True. This class only stores the flag, so the caller decides what it means.
	''' </summary>
	Private Prop_Gvh_Insert_Dtl As Boolean = True
	''' <summary>
	''' Sets and gets value for Header 
	''' </summary>
	''' <value>
	''' Sets and gets the value
	'''</value>
	''' <returns>
	'''Value of Header GiftVoucher Tran Code
	''' </returns>

	Public Property Gift_Head_Tran_Code() As Integer
		Get
			Return Prop_Gvh_Tran_Code
		End Get
		Set(ByVal value As Integer)
			Prop_Gvh_Tran_Code = value
		End Set
	End Property

	''' <summary>
	''' Sets and gets value for Header 
	''' </summary>
	''' <value>
	''' Sets and gets the value
	'''</value>
	''' <returns>
	'''Value of Header GiftVoucher Insert Detail flag
	''' </returns>

       Public Property Gift_Head_Tran_InsertDtl() As Boolean
           Get
               Return Prop_Gvh_Insert_Dtl
           End Get
           Set(ByVal value As Boolean)
               Prop_Gvh_Insert_Dtl = value
           End Set
       End Property
	''' <summary>
	''' Sets and gets value for Header 
	''' </summary>
	''' <value>
	''' Sets and gets the value
	'''</value>
	''' <returns>
	'''Value of Header GiftVoucher Tran type
	''' </returns>

	Public Property Gift_Head_Tran_Type() As Integer
		Get
			Return Prop_Gvh_Tran_Type
		End Get
		Set(ByVal value As Integer)
			Prop_Gvh_Tran_Type = value
		End Set
	End Property

	''' <summary>
	''' Sets and gets value for Header 
	''' </summary>
	''' <value>
	''' Sets and gets the value
	'''</value>
	''' <returns>
	'''Value of GiftVoucher Header Date
	''' </returns>

	Public Property Gift_Head_Date() As Date
		Get
			Return Prop_Gvh_Date
		End Get
		Set(ByVal value As Date)
			Prop_Gvh_Date = value
		End Set
	End Property

	''' <summary>
	''' Sets and gets value for Header 
	''' </summary>
	''' <value>
	''' Sets and gets the value
	'''</value>
	''' <returns>
	'''Value of Header GiftVoucher Tran No 
	''' </returns>

	Public Property Gift_Head_Tran_No() As Long
		Get
			Return Prop_Gvh_Tran_No
		End Get
		Set(ByVal value As Long)
			Prop_Gvh_Tran_No = value
		End Set
	End Property
	''' <summary>
	''' Sets and gets value for Header 
	''' </summary>
	''' <value>
	''' Sets and gets the value
	'''</value>
	''' <returns>
	'''Gift_voucher_Status
	''' </returns>

	Public Property Gift_voucher_Status() As Integer
		Get
			Return Prop_Gvd_status
		End Get
		Set(ByVal value As Integer)
			Prop_Gvd_status = value
		End Set
	End Property
	''' <summary>
	''' Sets and gets value for Header 
	''' </summary>
	''' <value>
	''' Sets and gets the value
	'''</value>
	''' <returns>
	'''Gift_Head_Voucher_No
	''' </returns>

	Public Property Gift_Head_Voucher_No() As Long
		Get
			Return Prop_Gvh_vouch_no
		End Get
		Set(ByVal value As Long)
			Prop_Gvh_vouch_no = value
		End Set
	End Property
	''' <summary>
	''' Sets and gets value for Header 
	''' </summary>
	''' <value>
	''' Sets and gets the value
	'''</value>
	''' <returns>
	'''Gift_voucher_value 
	''' </returns>

	Public Property Gift_voucher_value() As Double
		Get
			Return Prop_Gvs_value
		End Get
		Set(ByVal value As Double)
			Prop_Gvs_value = value
		End Set
	End Property
	''' <summary>
	''' Sets and gets value for Header 
	''' </summary>
	''' <value>
	''' Sets and gets the value
	'''</value>
	''' <returns>
	'''Value of GiftVoucher Head Amt
	''' </returns>

	Public Property Gift_Head_Amt() As Double
		Get
			Return Prop_Gvh_Amount
		End Get
		Set(ByVal value As Double)
			Prop_Gvh_Amount = value
		End Set
	End Property

	''' <summary>
	''' Sets and gets value for Header 
	''' </summary>
	''' <value>
	''' Sets and gets the value
	'''</value>
	''' <returns>
	'''Value of GiftVoucher Header Ref  No 
	''' </returns>

	Public Property Gift_Head_Paym_RefNo() As String
		Get
			Return Prop_Gvh_Payment_No
		End Get
		Set(ByVal value As String)
			Prop_Gvh_Payment_No = value
		End Set
	End Property

	''' <summary>
	''' Sets and gets value for Header 
	''' </summary>
	''' <value>
	''' Sets and gets the value
	'''</value>
	''' <returns>
	'''Value of Serial Code
	''' </returns>

	Public Property Gift_Serial_code() As Integer
		Get
			Return Prop_Gvs_code
		End Get
		Set(ByVal value As Integer)
			Prop_Gvs_code = value
		End Set
	End Property
	''' <summary>
	''' Sets and gets value for Header 
	''' </summary>
	''' <value>
	''' Sets and gets the value
	'''</value>
	''' <returns>
	'''Value of Gift_Voucher_User_ID
	''' </returns>

	Public Property Gift_Voucher_User_ID() As String
		Get
			Return Prop_Gvh_User_ID
		End Get
		Set(ByVal value As String)
			Prop_Gvh_User_ID = value
		End Set
	End Property

	''' <summary>
	''' Sets and gets value for Header 
	''' </summary>
	''' <value>
	''' Sets and gets the value
	'''</value>
	''' <returns>
	'''Value of GiftVoucher Ctr Code
	''' </returns>

	Public Property Gift_Voucher_Ctr_Code() As String
		Get
			Return Prop_Gvh_Ctr_Code
		End Get
		Set(ByVal value As String)
			Prop_Gvh_Ctr_Code = value
		End Set
	End Property

	''' <summary>
	''' This function returns Sql Command in string format for Gift Voucher Tran Head
	''' </summary>
	''' <returns>
	'''Sql Command in string format
	''' </returns>
	Private Function GetSql_GiftTranHead() As String

		' The order of these columns must match the value order built in
		' Insert_Tran_Gift_Voucher_Head. Ts is last and is filled by the server's getdate().
		Sql_InsertQuery = "Insert Into Tran_Gift_Voucher_Head "
		Sql_InsertQuery += "("

		Sql_InsertQuery += "Gvh_Tran_Code,Gvh_Date,Gvh_Tran_Type,"
		Sql_InsertQuery += "Gvh_Tran_No,Gvh_Amount,Gvh_Payment_No,"
		Sql_InsertQuery += "Gvh_vouch_no,Ctr_Code,User_Id,Ts"

		Sql_InsertQuery += ")"
		Return Sql_InsertQuery

	End Function

	''' <summary>
	''' This function returns Sql Command in string format for Gift Voucher Tran Detail
	''' </summary>
	''' <returns>
	'''Sql Command in string format
	''' </returns>
	Private Function GetSql_GiftTranDetail() As String

		' The order of these columns must match the value order built in
		' Insert_Tran_Gift_Voucher_Dtl. Ts is last and is filled by getdate().
		Sql_InsertQuery = "Insert Into Tran_Gift_Voucher_Dtl"
		Sql_InsertQuery += "("

		Sql_InsertQuery += "Gvd_Tran_Code,Gvd_Gvs_Code,Gvd_Value,Gvd_Status,Ts"

		Sql_InsertQuery += ")"
		Return Sql_InsertQuery

	End Function

	''' <summary>
	''' Returns Nothing on success and the exception message on failure. It never throws, so
	''' callers must check the returned string.
	''' </summary>
	Public Function Insert_Tran_Gift_Voucher_Head(ByVal Con_Tran As ZendeNo.ClsConnection) As String
		Try

			Sql_FullQuery = GetSql_GiftTranHead()
			Sql_FullQuery += " Values ("
			Sql_FullQuery += Val(Prop_Gvh_Tran_Code) & ","
			' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture.
			Sql_FullQuery += "'" & Sql_Date_Text(Prop_Gvh_Date) & "',"

			Sql_FullQuery += " " & Val(Prop_Gvh_Tran_Type) & ","

			Sql_FullQuery += " " & Val(Prop_Gvh_Tran_No) & ","
			' The amount is written with a decimal point, whatever the client's culture.
			Sql_FullQuery += " " & Prop_Gvh_Amount.ToString(Globalization.CultureInfo.InvariantCulture) & ","
			Sql_FullQuery += " " & Val(Prop_Gvh_Payment_No) & ","
			Sql_FullQuery += " " & Val(Prop_Gvh_vouch_no) & ","
			' Single quotes are doubled so the value stays one SQL string literal. For
			' example, A'B becomes 'A''B'.
			Sql_FullQuery += " '" & Replace(Prop_Gvh_Ctr_Code, "'", "''") & "',"
			Sql_FullQuery += " '" & Replace(Prop_Gvh_User_ID, "'", "''") & "',"
			Sql_FullQuery += "getdate())"

			'Inserting the Sql Command here in Transaction Command
			Con.Execute(Sql_FullQuery)

			'Passing the vaue to return variable

			Insert_Tran_Gift_Voucher_Head = Nothing

		Catch ex As Exception

			'Returning the error message to the return function at call unit and to display it to enduser
			Insert_Tran_Gift_Voucher_Head = ex.Message
		End Try
	End Function
	''' <summary>
	''' Inserts one detail row, then sets that serial's status to the same Gvd_status. The
	''' status update runs only after the insert succeeds, because an insert failure jumps
	''' straight to Catch.
	''' </summary>
	Public Function Insert_Tran_Gift_Voucher_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection) As String
		Try
			Dim Str_GV As String
			Sql_FullQuery = GetSql_GiftTranDetail()
			Sql_FullQuery += " Values ("

			Sql_FullQuery += " " & Val(Prop_Gvh_Tran_Code) & ","
			Sql_FullQuery += " " & Val(Prop_Gvs_code) & ","
			Sql_FullQuery += " " & Val(Prop_Gvs_value).ToString(Globalization.CultureInfo.InvariantCulture) & ","
			Sql_FullQuery += " " & Val(Prop_Gvd_status) & ","
			Sql_FullQuery += "Getdate())"

			'Inserting the Sql Command here in Transaction Command
			Con.Execute(Sql_FullQuery)

			'Passing the vaue to return variable
               Str_GV = Update_Gift_Voucher_Status(Con)


			' A non-empty message from the status update is passed back as it is. The detail
			' row already inserted is not undone here.
			If Not Str_GV = "" Then
				Insert_Tran_Gift_Voucher_Dtl = Str_GV
				Exit Function
			End If
			Insert_Tran_Gift_Voucher_Dtl = Nothing

		Catch ex As Exception

			'Returning the error message to the return function at call unit and to display it to enduser
			Insert_Tran_Gift_Voucher_Dtl = ex.Message
		End Try
	End Function

	''' <summary>
	''' Changes only the serial whose Gvs_code matches. If no row matches, nothing changes and
	''' no message is returned.
	''' </summary>
	Private Function Update_Gift_Voucher_Status(ByVal con_Tran As ZendeNo.ClsConnection) As String
		Try
			Sql_InsertQuery = "Update Mast_Gift_Voucher_Serial Set "
			Sql_InsertQuery += "Gvs_Status=" & Val(Prop_Gvd_status) & " "
			Sql_InsertQuery += " Where Gvs_code=" & Val(Prop_Gvs_code)

			Con.Execute(Sql_InsertQuery)

			Update_Gift_Voucher_Status = Nothing
		Catch ex As Exception

			'Returning Error Message
			Update_Gift_Voucher_Status = ex.Message

		End Try
	End Function

End Class
