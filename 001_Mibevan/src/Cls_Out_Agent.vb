''' <summary>
''' Collects one agent outstanding entry in settable properties and writes it to the database as SQL
''' text. Insert_AgentOutstanding builds an Out_Agent row and, while Agent_Out_Insert_Dtl is True
''' (its default), copies the entry's own type, number and amount into the reference fields before
''' adding a matching Out_Agent_Dtl row through Insert_AgentOutstanding_Dtl. Insert_AgentDetails
''' stands apart: it either adds a commission row to an offline table and rewrites its XML file, or
''' inserts a Tran_Sales_Head_Agent row. Each insert returns an empty string on success and the
''' exception message on failure instead of throwing.
''' </summary>
Public Class Cls_Out_Agent

#Region "Declaration"
    Private Sql_InsertQuery As String
    Private Sql_ValueQuery As String
    Private Sql_FullQuery As String
#End Region

#Region "Property"
    Private Prop_Out_Agent_Code As Integer
    Private Prop_Out_Tran_Type As Integer
    Private Prop_Out_Date As Date
    Private Prop_Out_No As Long
    Private Prop_Out_Seq_No As Long
    Private Prop_Out_Amt As Double
    Private Prop_Out_Dis_Amt As Double
    Private Prop_Out_RefTranType As Integer
    Private Prop_Out_RefDt As Date
    ''' <summary>
    ''' Kept as text, but the detail insert passes it through Val, so only its leading numeric part
    ''' reaches Out_Ref_No.
    ''' </summary>
    Private Prop_Out_RefNo As String
    Private Prop_Out_RefAmt As Double
    Private Prop_Out_Paym_Type As Integer
    Private Prop_Out_Paym_RefNo As String
    Private Prop_Out_Paym_RefDt As Date
    Private Prop_Out_Paym_RefName As String
    Private Prop_Out_BookType As Integer
    ''' <summary>
    ''' Account number defaults to 0 and company and location codes to 1, so inserts write these
    ''' values unless a caller sets them.
    ''' </summary>
    Private Prop_Out_Account_No As Integer = 0
    Private Prop_Out_Comp_Code As Integer = 1
    Private Prop_Out_Loca_Code As Integer = 1
    Private Prop_Out_User_ID As String
    Private Prop_Out_Ctr_Code As String
    ''' <summary>
    ''' True by default, so Insert_AgentOutstanding also writes the detail row unless a caller turns
    ''' this off.
    ''' </summary>
    Private Prop_Out_Insert_Dtl As Boolean = True
    Private Prop_Out_Agent_Cash_Comm As Double
    Private Prop_Out_Agent_Other_Comm As Double
    ''' <summary>
    ''' A value of 1, with Offline_Sync left False, sends Insert_AgentDetails down the offline XML
    ''' branch.
    ''' </summary>
    Private Prop_Out_Offline_Status As Integer
    Private Prop_Out_Offline_Sync As Boolean = False

#End Region

    Public Property Agent_Out_Agent_Code() As Integer
        Get
            Return Prop_Out_Agent_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Out_Agent_Code = Value
        End Set
    End Property

    Public Property Agent_Out_Tran_Type() As Integer
        Get
            Return Prop_Out_Tran_Type
        End Get
        Set(ByVal Value As Integer)
            Prop_Out_Tran_Type = Value
        End Set
    End Property

    Public Property Agent_Out_Date() As Date
        Get
            Return Prop_Out_Date
        End Get
        Set(ByVal Value As Date)
            Prop_Out_Date = Value
        End Set
    End Property

    Public Property Agent_Out_No() As Long
        Get
            Return Prop_Out_No
        End Get
        Set(ByVal Value As Long)
            Prop_Out_No = Value
        End Set
    End Property

    Public Property Agent_Out_Seq_No() As Long
        Get
            Return Prop_Out_Seq_No
        End Get
        Set(ByVal Value As Long)
            Prop_Out_Seq_No = Value
        End Set
    End Property

    Public Property Agent_Out_Amt() As Double
        Get
            Return Prop_Out_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Out_Amt = Value
        End Set
    End Property

    Public Property Agent_Out_Dis_Amt() As Double
        Get
            Return Prop_Out_Dis_Amt
        End Get
        Set(ByVal Value As Double)
            Prop_Out_Dis_Amt = Value
        End Set
    End Property

    Public Property Agent_Out_RefTranType() As Integer
        Get
            Return Prop_Out_RefTranType
        End Get
        Set(ByVal Value As Integer)
            Prop_Out_RefTranType = Value
        End Set
    End Property

    Public Property Agent_Out_RefDt() As Date
        Get
            Return Prop_Out_RefDt
        End Get
        Set(ByVal Value As Date)
            Prop_Out_RefDt = Value
        End Set
    End Property

    Public Property Agent_Out_RefNo() As String
        Get
            Return Prop_Out_RefNo
        End Get
        Set(ByVal Value As String)
            Prop_Out_RefNo = Value
        End Set
    End Property

    Public Property Agent_Out_RefAmt() As Double
        Get
            Return Prop_Out_RefAmt
        End Get
        Set(ByVal Value As Double)
            Prop_Out_RefAmt = Value
        End Set
    End Property

    Public Property Agent_Out_Paym_Type() As Integer
        Get
            Return Prop_Out_Paym_Type
        End Get
        Set(ByVal Value As Integer)
            Prop_Out_Paym_Type = Value
        End Set
    End Property

    Public Property Agent_Out_Paym_RefNo() As String
        Get
            Return Prop_Out_Paym_RefNo
        End Get
        Set(ByVal Value As String)
            Prop_Out_Paym_RefNo = Value
        End Set
    End Property

    Public Property Agent_Out_Paym_RefDt() As Date
        Get
            Return Prop_Out_Paym_RefDt
        End Get
        Set(ByVal Value As Date)
            Prop_Out_Paym_RefDt = Value
        End Set
    End Property

    Public Property Agent_Out_Paym_RefName() As String
        Get
            Return Prop_Out_Paym_RefName
        End Get
        Set(ByVal Value As String)
            Prop_Out_Paym_RefName = Value
        End Set
    End Property

    Public Property Agent_Out_BookType() As Integer
        Get
            Return Prop_Out_BookType
        End Get
        Set(ByVal Value As Integer)
            Prop_Out_BookType = Value
        End Set
    End Property

    Public Property Agent_Out_Account_No() As Integer
        Get
            Return Prop_Out_Account_No
        End Get
        Set(ByVal Value As Integer)
            Prop_Out_Account_No = Value
        End Set
    End Property

    Public Property Agent_Out_Comp_Code() As Integer
        Get
            Return Prop_Out_Comp_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Out_Comp_Code = Value
        End Set
    End Property

    Public Property Agent_Out_Loca_Code() As Integer
        Get
            Return Prop_Out_Loca_Code
        End Get
        Set(ByVal Value As Integer)
            Prop_Out_Loca_Code = Value
        End Set
    End Property

    Public Property Agent_Out_User_ID() As String
        Get
            Return Prop_Out_User_ID
        End Get
        Set(ByVal Value As String)
            Prop_Out_User_ID = Value
        End Set
    End Property

    Public Property Agent_Out_Ctr_Code() As String
        Get
            Return Prop_Out_Ctr_Code
        End Get
        Set(ByVal Value As String)
            Prop_Out_Ctr_Code = Value
        End Set
    End Property

    Public Property Agent_Out_Insert_Dtl() As Boolean
        Get
            Return Prop_Out_Insert_Dtl
        End Get
        Set(ByVal Value As Boolean)
            Prop_Out_Insert_Dtl = Value
        End Set
    End Property

    Public Property Agent_Out_Agent_Cash_Comm() As Double
        Get
            Return Prop_Out_Agent_Cash_Comm
        End Get
        Set(ByVal Value As Double)
            Prop_Out_Agent_Cash_Comm = Value
        End Set
    End Property

    Public Property Agent_Out_Agent_Other_Comm() As Double
        Get
            Return Prop_Out_Agent_Other_Comm
        End Get
        Set(ByVal Value As Double)
            Prop_Out_Agent_Other_Comm = Value
        End Set
    End Property

    Public Property Agent_Out_Offline_Status() As Integer
        Get
            Return Prop_Out_Offline_Status
        End Get
        Set(ByVal Value As Integer)
            Prop_Out_Offline_Status = Value
        End Set
    End Property

    Public Property Agent_Out_Offline_Sync() As Boolean
        Get
            Return Prop_Out_Offline_Sync
        End Get
        Set(ByVal Value As Boolean)
            Prop_Out_Offline_Sync = Value
        End Set

    End Property

    ''' <summary>
    ''' The same Con_Tran is handed on to the detail insert, so both rows are executed through one
    ''' connection object.
    ''' </summary>
    Public Function Insert_AgentOutstanding(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim Ch_Error As String = String.Empty
        Try
            Sql_FullQuery = GetSql_Out()

            Sql_FullQuery = Sql_FullQuery + " values "

            ' Values follow GetSql_Out's column order exactly; the eighteenth value,
            ' Agent_Out_Account_No, lands in Out_AccVouc_No.
            Sql_FullQuery = Sql_FullQuery + "( " & Val(Prop_Out_Agent_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Tran_Type)
            ' Dates go in as invariant text (Sql_Date_Text), whatever the client's culture.
            Sql_FullQuery = Sql_FullQuery + ", " & "'" & Sql_Date_Text(Prop_Out_Date) & "'"
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_No)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Seq_No)
            ' Amounts are formatted with the invariant culture so the decimal separator is a dot,
            ' e.g. 1234.5 stays 1234.5 instead of 1234,5 under a comma-decimal locale.
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Dis_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery + ", " & "'" & Sql_Date_Text(Prop_Out_RefDt) & "'"
            ' Reference number is written here as quoted text with apostrophes doubled, while the
            ' detail insert writes it as a number.
            Sql_FullQuery = Sql_FullQuery + ", " & "'" & Replace(Prop_Out_RefNo, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_RefAmt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Paym_Type)
            Sql_FullQuery = Sql_FullQuery + ", " & "'" & Sql_Date_Text(Prop_Out_Paym_RefDt) & "'"
            Sql_FullQuery = Sql_FullQuery + ", " & "'" & Replace(Prop_Out_Paym_RefNo, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery + ", " & "'" & Replace(Prop_Out_Paym_RefName, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_BookType)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Comp_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Loca_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Account_No)
            Sql_FullQuery = Sql_FullQuery + ", " & "'" & Replace(Prop_Out_User_ID, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery + ", " & "'" & Replace(Prop_Out_Ctr_Code, "'", "''") & "'"

            ' Ts comes from the database server clock, not the client's.
            Sql_FullQuery = Sql_FullQuery + ", getdate()"

            Sql_FullQuery = Sql_FullQuery + ")"

            ' If Execute throws, the catch returns its message and the detail row is not
            ' attempted.
            Con_Tran.Execute(Sql_FullQuery)

            ' The detail row points at the entry itself: reference type, number and amount are
            ' overwritten with this entry's own values, so Ref values set before the call no
            ' longer hold on the object afterwards, though the Out_Agent row above already used
            ' them.
            If Prop_Out_Insert_Dtl = True Then
                Prop_Out_RefTranType = Prop_Out_Tran_Type
                ' The Long number is converted to text, e.g. 5012 becomes "5012", which Val turns
                ' back into 5012 in the detail insert.
                Prop_Out_RefNo = Prop_Out_No
                Prop_Out_RefAmt = Prop_Out_Amt
                ' The detail insert's result becomes the return value; an error text here comes
                ' after the Out_Agent row was already executed on Con_Tran.
                Ch_Error = Insert_AgentOutstanding_Dtl(Con_Tran)
            End If

            Return Ch_Error
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Public, so it can run alone; it writes whatever RefTranType, RefNo and RefAmt hold at the
    ''' time, with Out_Tran_No taken from Agent_Out_No.
    ''' </summary>
    Public Function Insert_AgentOutstanding_Dtl(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim Ch_Error As String = String.Empty
        Try
            Sql_FullQuery = GetSql_Out_Dtl()

            Sql_FullQuery = Sql_FullQuery + " values "

            ' Values follow GetSql_Out_Dtl's column order; the amount is formatted with the
            ' invariant culture, as in the header insert.
            Sql_FullQuery = Sql_FullQuery + "( " & Val(Prop_Out_Agent_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Tran_Type)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_No)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_RefTranType)
            ' Val reads only the leading number of the text, e.g. "123/A" gives 123 and "A12"
            ' gives 0.
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_RefNo)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_RefAmt).ToString(System.Globalization.CultureInfo.InvariantCulture)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Comp_Code)
            Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Loca_Code)

            Sql_FullQuery = Sql_FullQuery + ", getdate()"

            Sql_FullQuery = Sql_FullQuery + ")"

            Con_Tran.Execute(Sql_FullQuery)

            Return Ch_Error
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Writes the agent commission entry for bill Agent_Out_No, either to the offline table or
    ''' straight to Tran_Sales_Head_Agent.
    ''' </summary>
    Public Function Insert_AgentDetails(ByVal Con_Tran As ZendeNo.ClsConnection) As String

        Dim Ch_Error As String = String.Empty
        Try
            ' Offline branch only when sync is off and status is exactly 1; status 1 with
            ' Offline_Sync True, or status 0, takes the SQL branch instead.
            If Prop_Out_Offline_Sync = False And Val(Prop_Out_Offline_Status) = 1 Then
                Dim ds As New DataTable
                ' The new DataTable is replaced at once by the shared Con_DataSet table, so ds
                ' refers to that table; if no table has this name, NewRow fails and the catch
                ' returns the message.
                ds = Con_DataSet.Tables("Off_Tran_Sales_Head_Agent")
                ' NewRow gives a row with the table's columns that stays outside the table until
                ' Rows.Add below.
                Dim dr As DataRow = ds.NewRow
                dr.BeginEdit()
                dr("Bill_No") = Val(Prop_Out_No)
                dr("Bill_Agent_Code") = Val(Prop_Out_Agent_Code)
                dr("Bill_Cash_Comm") = Val(Prop_Out_Agent_Cash_Comm)
                dr("Bill_Other_Comm") = Val(Prop_Out_Agent_Other_Comm)
                dr("Bill_Comm_Amt") = Val(Prop_Out_Amt)
                ' Voucher number starts at 0 in both branches.
                dr("Bill_AccVouc_No") = 0
                ' Offline rows take the client clock for Ts, unlike the SQL branch's getdate().
                dr("Ts") = Date.Now
                dr.EndEdit()

                ds.Rows.Add(dr)
                ' Both calls write to the same file and each overwrites it; the second writes the
                ' whole table, earlier rows included, with an inline schema, so the file ends as a
                ' full snapshot of the table.
                ds.WriteXmlSchema(Offline_XML_Path + "\Off_Tran_Sales_Head_Agent.xml", True)
                ds.WriteXml(Offline_XML_Path + "\Off_Tran_Sales_Head_Agent.xml", XmlWriteMode.WriteSchema, False)
            Else
                ' Online branch: values follow GetSql_Details' column order, with commissions and
                ' amount in invariant format and Bill_AccVouc_No fixed at 0.
                Sql_FullQuery = GetSql_Details()

                Sql_FullQuery = Sql_FullQuery + " values "

                Sql_FullQuery = Sql_FullQuery + "( " & Val(Prop_Out_No)
                Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Agent_Code)
                Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Agent_Cash_Comm).ToString(System.Globalization.CultureInfo.InvariantCulture)
                Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Agent_Other_Comm).ToString(System.Globalization.CultureInfo.InvariantCulture)
                Sql_FullQuery = Sql_FullQuery + ", " & Val(Prop_Out_Amt).ToString(System.Globalization.CultureInfo.InvariantCulture)
                Sql_FullQuery = Sql_FullQuery + ", " & 0

                Sql_FullQuery = Sql_FullQuery + ", getdate()"

                Sql_FullQuery = Sql_FullQuery + ")"

                Con_Tran.Execute(Sql_FullQuery)
            End If

            Return Ch_Error
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Column list must stay in step with the value order in Insert_AgentOutstanding; each builder
    ''' overwrites the shared Sql_InsertQuery.
    ''' </summary>
    Private Function GetSql_Out() As String
        Sql_InsertQuery = "Insert into Out_Agent"
        Sql_InsertQuery = Sql_InsertQuery + "("
        Sql_InsertQuery = Sql_InsertQuery + " Out_Agent_Code, Out_Tran_Type, Out_Date, Out_No, Out_Seq_No"
        Sql_InsertQuery = Sql_InsertQuery + ", Out_Amt, Out_Dis_Amt, Out_Ref_Date, Out_Ref_No, Out_Ref_Amt"
        Sql_InsertQuery = Sql_InsertQuery + ", Out_Paym_Type, Out_Paym_Ref_Dt, Out_Paym_Ref_No"
        Sql_InsertQuery = Sql_InsertQuery + ", Out_Paym_Ref_Name, Out_Book_Type"
        Sql_InsertQuery = Sql_InsertQuery + ", Out_Comp, Out_Loca"
        Sql_InsertQuery = Sql_InsertQuery + ", Out_AccVouc_No"
        Sql_InsertQuery = Sql_InsertQuery + ", User_Id, Ctr_Code"
        Sql_InsertQuery = Sql_InsertQuery + ", Ts)"
        Return Sql_InsertQuery
    End Function

    ''' <summary>
    ''' Out_Tran_No is filled from Agent_Out_No and the Out_Ref columns from the Ref properties.
    ''' </summary>
    Private Function GetSql_Out_Dtl() As String
        Sql_InsertQuery = "Insert into Out_Agent_Dtl"
        Sql_InsertQuery = Sql_InsertQuery + "("
        Sql_InsertQuery = Sql_InsertQuery + " Out_Agent_Code, Out_Tran_Type, Out_Tran_No"
        Sql_InsertQuery = Sql_InsertQuery + ", Out_Ref_Type, Out_Ref_No, Out_Ref_Amt"
        Sql_InsertQuery = Sql_InsertQuery + ", Out_Comp, Out_Loca"
        Sql_InsertQuery = Sql_InsertQuery + ", Ts)"
        Return Sql_InsertQuery
    End Function
    ''' <summary>
    ''' Same columns, in the same order, as the offline Off_Tran_Sales_Head_Agent row built in
    ''' Insert_AgentDetails.
    ''' </summary>
    Private Function GetSql_Details() As String
        Sql_InsertQuery = "Insert into Tran_Sales_Head_Agent"
        Sql_InsertQuery = Sql_InsertQuery + "("
        Sql_InsertQuery = Sql_InsertQuery + " Bill_No, Bill_Agent_Code, Bill_Cash_Comm, Bill_Other_Comm"
        Sql_InsertQuery = Sql_InsertQuery + ", Bill_Comm_Amt, Bill_AccVouc_No"
        Sql_InsertQuery = Sql_InsertQuery + ", Ts)"
        Return Sql_InsertQuery
    End Function
End Class
