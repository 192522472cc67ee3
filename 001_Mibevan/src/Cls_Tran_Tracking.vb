' Records a link between a source transaction line and a target transaction line, with the
' quantity carried across, as one row in Tran_Track_Transaction. The caller sets the seven
' properties and then calls Insert_TranTracking_Detail. That method appends the stored values to
' the column list from GetSql_TranTrackDtl and runs the SQL through the caller's connection. It
' returns an empty string on success or the exception message on failure.
Imports System.Data.SqlClient

Public Class Cls_Tran_Tracking
    Dim Sql_InsertQuery, Sql_ValueQuery, Sql_FullQuery As String

    ''' <summary>
    ''' Type codes are held as text and numbers as numeric fields, and they stay set between calls
    ''' until overwritten.
    ''' </summary>
    Dim Prop_Dtl_Source_Type As String
    Dim Prop_Dtl_Source_No As Long
    Dim Prop_Dtl_Source_Sno As Integer
    Dim Prop_Dtl_Target_Type As String
    Dim Prop_Dtl_Target_No As Long
    Dim Prop_Dtl_Target_Sno As Integer
    Dim Prop_Dtl_Target_Qty As Double


    Property Track_Dtl_Source_Type() As String
        Get
            Return Prop_Dtl_Source_Type
        End Get
        Set(ByVal value As String)
            Prop_Dtl_Source_Type = value
        End Set
    End Property

    Property Track_Dtl_Source_No() As Long
        Get
            Return Prop_Dtl_Source_No
        End Get
        Set(ByVal value As Long)
            Prop_Dtl_Source_No = value
        End Set
    End Property

    Property Track_Dtl_Source_Sno() As Integer
        Get
            Return Prop_Dtl_Source_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Source_Sno = value
        End Set
    End Property
    '------------
    Property Track_Dtl_Target_Type() As String
        Get
            Return Prop_Dtl_Target_Type
        End Get
        Set(ByVal value As String)
            Prop_Dtl_Target_Type = value
        End Set
    End Property

    Property Track_Dtl_Target_No() As Long
        Get
            Return Prop_Dtl_Target_No
        End Get
        Set(ByVal value As Long)
            Prop_Dtl_Target_No = value
        End Set
    End Property

    Property Track_Dtl_Target_Sno() As Integer
        Get
            Return Prop_Dtl_Target_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Dtl_Target_Sno = value
        End Set
    End Property

    Property Track_Dtl_Target_Qty() As Double
        Get
            Return Prop_Dtl_Target_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Dtl_Target_Qty = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the allocation inserts, this statement has no Ts column, so no server timestamp is
    ''' written.
    ''' </summary>
    Function Insert_TranTracking_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Dim ErrMsg As String = String.Empty
        Try
            Sql_FullQuery = GetSql_TranTrackDtl()
            Sql_FullQuery = Sql_FullQuery & " values "
            ' Type codes are quoted with embedded apostrophes doubled, so ab'c is written as
            ' 'ab''c'.
            Sql_FullQuery = Sql_FullQuery & "( '" & Replace(Prop_Dtl_Source_Type, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Source_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Source_Sno)
            Sql_FullQuery = Sql_FullQuery & ", '" & Replace(Prop_Dtl_Target_Type, "'", "''") & "'"
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Target_No)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Target_Sno)
            Sql_FullQuery = Sql_FullQuery & ", " & Val(Prop_Dtl_Target_Qty)
            Sql_FullQuery = Sql_FullQuery & ")"

            Con_Tran.Execute(Sql_FullQuery)
            Return ErrMsg
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function


    ''' <summary>
    ''' Returns the seven column names, whose order the VALUES tuple in Insert_TranTracking_Detail
    ''' must follow.
    ''' </summary>
    Private Function GetSql_TranTrackDtl() As String
        Sql_InsertQuery = "Insert into Tran_Track_Transaction "
        Sql_InsertQuery = Sql_InsertQuery & "("
        Sql_InsertQuery = Sql_InsertQuery & " Source_Type, Source_Tran_No, Source_Tran_Sno"
        Sql_InsertQuery = Sql_InsertQuery & ", Target_Type, Target_Tran_No, Target_Tran_Sno, Target_Tran_Qty"
        Sql_InsertQuery = Sql_InsertQuery & ")"

        Return Sql_InsertQuery
    End Function

End Class
