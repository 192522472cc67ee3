''' <summary>
''' Purge (menu 1020): deletes the sales of a period (all books, or book 2 only) with their lines
''' and payments, as the tools program's purge does.
''' </summary>
Public Class FrmPurge

#Region "Declarations"
    Friend DtpFromDt As New DateTimePicker With {.Name = "DtpFromDt", .Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy"}
    Friend DtpToDt As New DateTimePicker With {.Name = "DtpToDt", .Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy"}
    Friend ChkBook2 As New CheckBox With {.Name = "ChkBook2", .Text = "Book 2 only"}
#End Region

    Protected Overrides Sub Init_Dialog()
        Add_Input("From Date", DtpFromDt, 110)
        Add_Input("To Date", DtpToDt, 110)
        Add_Input("", ChkBook2, 120)
    End Sub

    ''' <summary>Asks once, then purges; the screen closes when done.</summary>
    Public Overrides Function Do_Action() As Boolean
        If Bp_Confirm("Purge the sales from " & Format(DtpFromDt.Value, "dd/MM/yyyy") & " to " & Format(DtpToDt.Value, "dd/MM/yyyy") & " ?", "Purge", MessageBoxIcon.Warning, 2, "&Yes", "&No") <> MsgBoxResult.Yes Then Return False
        Return Purge_Data(DtpFromDt.Value.Date, DtpToDt.Value.Date, ChkBook2.Checked)
    End Function

    ''' <summary>Deletes the sales lines, payments (type 15) and heads of the period in one transaction.</summary>
    Public Function Purge_Data(ByVal From_Dt As Date, ByVal To_Dt As Date, ByVal Only_Book_2 As Boolean) As Boolean
        Dim Bills As String = "select Bill_No from Tran_Sales_Head where Bill_Date >= @P0 and Bill_Date < @P1 and (@P2 = 0 or Bill_Book_Type = 2)"
        Try
            Con.Open()
            Con.BeginTransaction()
            Con.Execute_Params("Delete from Tran_Sales_Dtl where Bill_No in (" & Bills & ")", From_Dt, To_Dt.AddDays(1), If(Only_Book_2, 1, 0))
            Con.Execute_Params("Delete from Tran_Paym_Dtl where Bill_Paym_Tran_Type = 15 and Bill_Paym_Tran_No in (" & Bills & ")", From_Dt, To_Dt.AddDays(1), If(Only_Book_2, 1, 0))
            Con.Execute_Params("Delete from Tran_Sales_Head where Bill_No in (" & Bills & ")", From_Dt, To_Dt.AddDays(1), If(Only_Book_2, 1, 0))
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "Purge_Data", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function

End Class
