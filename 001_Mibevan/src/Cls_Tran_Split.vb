' Records one split-stock transaction in two tables: a header row in Tran_Split_Head and detail
' rows in Tran_Split_Dtl. Callers set the Split_Head_* or Split_Dtl_* properties, then call the
' matching insert method with a connection object. Each insert method gets the column list from a
' private helper, appends a values clause built from the backing fields in the same positional
' order, and passes the text to Con_Tran.Execute. Both inserts build their SQL in class-level
' fields, so one instance should build only one statement at a time. Success returns an empty
' string and failure returns the exception's message, so callers must test the result instead of
' catching.
Imports Mibevan.MibevanClass
Imports System.Data.SqlClient
Imports Mibevan.editTextPanelClass
Public Class Cls_Tran_Split
	''' <summary>
	''' Scratch buffers reused by every insert. Each call rebuilds Sql_FullQuery from the start, so
	''' no text carries over between calls.
	''' </summary>
	Dim Sql_InsertQuery As String
	Dim Sql_ValueQuery As String
	Dim Sql_FullQuery As String

	Dim Prop_Head_No As Long
	Dim Prop_Head_RefNo As Long
	Dim Prop_Head_Date As Date
	''' <summary>
	''' Company and location codes start at 1, so a header or detail row inserted without setting
	''' them is written with 1.
	''' </summary>
	Dim Prop_Head_Comp_Code As Integer = 1
	Dim Prop_Head_Loca_Code As Integer = 1
	Dim Prop_Head_User_ID As String
	Dim Prop_Head_Ctr_Code As String

	''' <summary>
	''' Detail fields are kept apart from the header ones and hold their last assigned values. To
	''' insert several detail rows, the caller sets them again before each Insert_SplitStock_Detail
	''' call.
	''' </summary>
	Dim Prop_Dtl_Tran_Id As Integer
	Dim Prop_Dtl_No As Integer
	Dim Prop_Dtl_Sno As Integer
	Dim Prop_Dtl_Item_Code As Integer
	Dim Prop_Dtl_Qty As Double
	Dim Prop_Dtl_Cost As Double
	Dim Prop_Dtl_Taxable_Cost As Double
	Dim Prop_Dtl_Vat_Perc As Double
	Dim Prop_Dtl_Vat_Amt As Double
	Dim Prop_Dtl_Comp_Code As Integer = 1
	Dim Prop_Dtl_Loca_Code As Integer = 1

	''' <summary>
	''' These properties only pass values through with no checks, so whatever is set here goes
	''' straight into the SQL text.
	''' </summary>
	Public Property Split_Head_No As long
		Get
			Split_Head_No = Prop_Head_No
		End Get
		Set(value As long)
			Prop_Head_No = value
		End Set
	End Property
	Public Property Split_Head_RefNo As long
		Get
			Split_Head_RefNo = Prop_Head_RefNo
		End Get
		Set(value As long)
			Prop_Head_RefNo = value
		End Set
	End Property
	Public Property Split_Head_Date As Date
		Get
			Split_Head_Date = Prop_Head_Date
		End Get
		Set(value As Date)
			Prop_Head_Date = value
		End Set
	End Property
	Public Property Split_Head_Comp_Code As integer
		Get
			Split_Head_Comp_Code = Prop_Head_Comp_Code
		End Get
		Set(value As integer)
			Prop_Head_Comp_Code = value
		End Set
	End Property
	Public Property Split_Head_Loca_Code As integer
		Get
			Split_Head_Loca_Code = Prop_Head_Loca_Code
		End Get
		Set(value As integer)
			Prop_Head_Loca_Code = value
		End Set
	End Property
	Public Property Split_Head_User_ID As String
		Get
			Split_Head_User_ID = Prop_Head_User_ID
		End Get
		Set(value As String)
			Prop_Head_User_ID = value
		End Set
	End Property
	Public Property Split_Head_Ctr_Code As String
		Get
			Split_Head_Ctr_Code = Prop_Head_Ctr_Code
		End Get
		Set(value As String)
			Prop_Head_Ctr_Code = value
		End Set
	End Property

	Public Property Split_Dtl_Tran_Id As Integer
		Get
			Split_Dtl_Tran_Id = Prop_Dtl_Tran_Id
		End Get
		Set(value As Integer)
			Prop_Dtl_Tran_Id = value
		End Set
	End Property
	Public Property Split_Dtl_No As Integer
		Get
			Split_Dtl_No = Prop_Dtl_No
		End Get
		Set(value As Integer)
			Prop_Dtl_No = Value
		End Set
	End Property
	Public Property Split_Dtl_Sno As Integer
		Get
			Split_Dtl_Sno = Prop_Dtl_Sno
		End Get
		Set(value As Integer)
			Prop_Dtl_Sno = Value
		End Set
	End Property
	Public Property Split_Dtl_Item_Code As Integer
		Get
			Split_Dtl_Item_Code = Prop_Dtl_Item_Code
		End Get
		Set(value As Integer)
			Prop_Dtl_Item_Code = Value
		End Set
	End Property
	Public Property Split_Dtl_Qty As Double
		Get
			Split_Dtl_Qty = Prop_Dtl_Qty
		End Get
		Set(value As Double)
			Prop_Dtl_Qty = Value
		End Set
	End Property
	Public Property Split_Dtl_Cost As Double
		Get
			Split_Dtl_Cost = Prop_Dtl_Cost
		End Get
		Set(value As Double)
			Prop_Dtl_Cost = Value
		End Set
	End Property
	Public Property Split_Dtl_Taxable_Cost As Double
		Get
			Split_Dtl_Taxable_Cost = Prop_Dtl_Taxable_Cost
		End Get
		Set(value As Double)
			Prop_Dtl_Taxable_Cost = Value
		End Set
	End Property
	Public Property Split_Dtl_Vat_Perc As Double
		Get
			Split_Dtl_Vat_Perc = Prop_Dtl_Vat_Perc
		End Get
		Set(value As Double)
			Prop_Dtl_Vat_Perc = Value
		End Set
	End Property
	Public Property Split_Dtl_Vat_Amt As Double
		Get
			Split_Dtl_Vat_Amt = Prop_Dtl_Vat_Amt
		End Get
		Set(value As Double)
			Prop_Dtl_Vat_Amt = Value
		End Set
	End Property
	Public Property Split_Dtl_Comp_Code As Integer
		Get
			Split_Dtl_Comp_Code = Prop_Dtl_Comp_Code
		End Get
		Set(value As Integer)
			Prop_Dtl_Comp_Code = value
		End Set
	End Property
	Public Property Split_Dtl_Loca_Code As Integer
		Get
			Split_Dtl_Loca_Code = Prop_Dtl_Loca_Code
		End Get
		Set(value As Integer)
			Prop_Dtl_Loca_Code = Value
		End Set
	End Property


	''' <summary>
	''' Returns String.Empty on success or the exception message on failure. Nothing is thrown to
	''' the caller, including errors raised inside Execute.
	''' </summary>
	Public Function Insert_SplitStock_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
		Dim Value As String = String.Empty
		Try

			'Auto Increment
			'--------------
			Sql_FullQuery = GetSql_OpenHead()

			'Main Query 
			'----------
			Sql_FullQuery += " values "
			' Val turns the number into a Double, and whole numbers print with no separator (42
			' becomes 42), so integer columns need no culture formatting.
			Sql_FullQuery += "( " & Val(Prop_Head_No)
			Sql_FullQuery += ", " & Val(Prop_Head_RefNo)
			' The date goes in as invariant text (Sql_Date_Text), whatever the client's culture.
			Sql_FullQuery += ", '" & Sql_Date_Text(Prop_Head_Date) & "'"
			Sql_FullQuery += ", " & Val(Prop_Head_Comp_Code)
			Sql_FullQuery += ", " & Val(Prop_Head_Loca_Code)
			' Doubling each apostrophe keeps the text inside its quoted literal, so A'B is written
			' as 'A''B'.
			Sql_FullQuery += ", '" & Replace(Prop_Head_User_ID, "'", "''") & "'"
			Sql_FullQuery += ", '" & Replace(Prop_Head_Ctr_Code, "'", "''") & "'"
			' The Ts column takes the database server's clock, not the client's.
			Sql_FullQuery += ", getdate()"
			Sql_FullQuery += ")"

			Con_Tran.Execute(Sql_FullQuery)

			Return Value
		Catch ex As Exception
			Return ex.Message
		End Try
	End Function
	''' <summary>
	''' Returns only the column list. The values in Insert_SplitStock_Header must match these eight
	''' columns one for one, so adding a column means editing both places.
	''' </summary>
	Private Function GetSql_OpenHead() As String

		Sql_InsertQuery = "Insert into Tran_Split_Head "
		Sql_InsertQuery += "("
		Sql_InsertQuery += " Split_No, Split_Ref_No, Split_Date"
		Sql_InsertQuery += ", Split_Comp, Split_Loca"
		Sql_InsertQuery += ", User_Id, Ctr_Code"
		Sql_InsertQuery += ", Ts)"

		GetSql_OpenHead = Sql_InsertQuery

	End Function
	''' <summary>
	''' Same contract as the header insert: an empty string on success, the exception message on
	''' failure.
	''' </summary>
	Public Function Insert_SplitStock_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
		Dim Value As String = String.Empty
		Try
			'Auto Increment
			'--------------
			Sql_FullQuery = GetSql_OpenDtl()

			'Main Query 
			'----------
			Sql_FullQuery += " values "
			' Values map by position. Prop_Dtl_Tran_Id fills Split_BatchDtl_Code, and Prop_Dtl_No
			' fills Split_No, the same column name the header row uses.
			Sql_FullQuery += "( " & Val(Prop_Dtl_Tran_Id)
			Sql_FullQuery += ", " & Val(Prop_Dtl_No)
			Sql_FullQuery += ", " & Val(Prop_Dtl_Sno)
			Sql_FullQuery += ", " & Val(Prop_Dtl_Item_Code)
			' Invariant formatting keeps a period as the decimal mark. Under a comma-decimal
			' culture, 2.5 would print as 2,5, and the extra comma would split it into two values
			' and shift every later column.
			Sql_FullQuery += ", " & Val(Prop_Dtl_Qty).ToString(Globalization.CultureInfo.InvariantCulture)
			Sql_FullQuery += ", " & Val(Prop_Dtl_Cost).ToString(Globalization.CultureInfo.InvariantCulture)
			Sql_FullQuery += ", " & Val(Prop_Dtl_Taxable_Cost).ToString(Globalization.CultureInfo.InvariantCulture)
			Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Perc).ToString(Globalization.CultureInfo.InvariantCulture)
			Sql_FullQuery += ", " & Val(Prop_Dtl_Vat_Amt).ToString(Globalization.CultureInfo.InvariantCulture)
			Sql_FullQuery += ", " & Val(Prop_Dtl_Comp_Code)
			Sql_FullQuery += ", " & Val(Prop_Dtl_Loca_Code)
			Sql_FullQuery += ", getdate()"
			Sql_FullQuery += ")"

			Con_Tran.Execute(Sql_FullQuery)

			Return Value
		Catch ex As Exception
			Return ex.Message
		End Try
	End Function
	''' <summary>
	''' Column list for detail rows. Its twelve names line up one for one with the twelve values
	''' appended in Insert_SplitStock_Detail, ending with Ts filled by getdate().
	''' </summary>
	Private Function GetSql_OpenDtl() As String

		Sql_InsertQuery = "Insert into Tran_Split_Dtl "
		Sql_InsertQuery += "("
		Sql_InsertQuery += " Split_BatchDtl_Code, Split_No, Split_Sno"
		Sql_InsertQuery += ", Split_Item_Code, Split_Qty, Split_Cost"
		Sql_InsertQuery += ", Split_Taxable_Cost, Split_Vat_Perc, Split_Vat_Amt"
		Sql_InsertQuery += ", Split_Comp, Split_Loca"
		Sql_InsertQuery += ", Ts)"

		GetSql_OpenDtl = Sql_InsertQuery

	End Function

End Class
