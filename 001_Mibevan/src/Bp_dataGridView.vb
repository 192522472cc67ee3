' Turns the grid's line-item values into delimited audit text, and lets outside code pass key
' events to the grid. Calling Fill_Audit_Data with no argument writes each row's current values
' into that row's Old_Details cell and then empties the Audit_Delete_Details buffer. Calling it
' with a row index appends only that row's text to the buffer instead. The buffer lives on the
' instance, so per-row calls keep adding to it until the next full pass clears it.
Option Explicit On
Imports Bpartner.Relax_Support
Imports Bpartner.Enum_Constants
Partial Public Class Bp_dataGridView
    Inherits DataGridView

    ''' <summary>
    ''' Holds the text of rows captured one at a time, joined by &lt;&lt;AUDROW&gt;&gt;. Only a full
    ''' pass empties it.
    ''' </summary>
    Private Audit_Delete_Details As String
    ''' <summary>
    ''' RowCount is a row index, not a count, and -1 means every row. Errors go to ShowErrorMsg and
    ''' are not rethrown, so a failure can leave some Old_Details cells already filled.
    ''' </summary>
    Public Sub Fill_Audit_Data(Optional ByVal RowCount As Int32 = -1)

        Dim row_details As String = ""

        Try

            Dim I_Start As Int32 = 0
            Dim I_End As Int32 = Me.RowCount - 1
            ' With an index given, the loop runs exactly once, for that row.
            If RowCount <> -1 Then
                I_Start = RowCount
                I_End = RowCount
            End If

            For I As Int32 = I_Start To I_End
                ' The first row whose Code gives 0 through Val and whose Name is empty ends the
                ' whole pass, so rows after it are skipped.
                If Val(Me("Code", I).Value) = 0 And Me("Name", I).Value = "" Then
                    Exit For
                End If
                row_details = ""

                ' Each column is written as Name<<AUD=>>value, and columns are joined by
                ' <<AUDCOL>>. Code is written raw, while later values go through Val, so
                ' non-numeric text becomes 0. Example: Code A12, Qty 5 and Rate 10.5 give
                ' Code<<AUD=>>A12<<AUDCOL>>Qty<<AUD=>>5<<AUDCOL>>Rate<<AUD=>>10.5.
                row_details = row_details & "Code" & "<<AUD=>>" & Me("Code", I).Value

                ' Qty is read on every row. The columns below are added only when Get_Column_Index
                ' returns a non-negative index, and their order here fixes their order in the
                ' text.
                row_details += "<<AUDCOL>>Qty" & "<<AUD=>>" & Val(Me("Qty", I).Value)
                If Get_Column_Index("Return_Qty") >= 0 Then
                    row_details += "<<AUDCOL>>Return_Qty" & "<<AUD=>>" & Val(Me("Return_Qty", I).Value)
                End If
                If Get_Column_Index("FreeQty") >= 0 Then
                    row_details += "<<AUDCOL>>FreeQty" & "<<AUD=>>" & Val(Me("FreeQty", I).Value)
                End If


                If Get_Column_Index("Rate") >= 0 Then
                    row_details += "<<AUDCOL>>Rate" & "<<AUD=>>" & Val(Me("Rate", I).Value)
                End If
                If Get_Column_Index("Selling") >= 0 Then
                    row_details += "<<AUDCOL>>Selling" & "<<AUD=>>" & Val(Me("Selling", I).Value)
                End If
                If Get_Column_Index("Mrp") >= 0 Then
                    row_details += "<<AUDCOL>>Mrp" & "<<AUD=>>" & Val(Me("Mrp", I).Value)
                End If
                If Get_Column_Index("Amount") >= 0 Then
                    row_details += "<<AUDCOL>>Amount" & "<<AUD=>>" & Val(Me("Amount", I).Value)
                End If
                If Get_Column_Index("Item_Discount_Perc_1") >= 0 Then
                    row_details += "<<AUDCOL>>Item_Discount_Perc_1" & "<<AUD=>>" & Val(Me("Item_Discount_Perc_1", I).Value)
                End If
                If Get_Column_Index("Item_Discount_Amt_1") >= 0 Then
                    row_details += "<<AUDCOL>>Item_Discount_Amt_1" & "<<AUD=>>" & Val(Me("Item_Discount_Amt_1", I).Value)
                End If

                If Get_Column_Index("Item_Discount_Perc_2") >= 0 Then
                    row_details += "<<AUDCOL>>Item_Discount_Perc_2" & "<<AUD=>>" & Val(Me("Item_Discount_Perc_2", I).Value)
                End If
                If Get_Column_Index("Item_Discount_Amt_2") >= 0 Then
                    row_details += "<<AUDCOL>>Item_Discount_Amt_2" & "<<AUD=>>" & Val(Me("Item_Discount_Amt_2", I).Value)
                End If
                If Get_Column_Index("Tax_Perc") >= 0 Then
                    row_details += "<<AUDCOL>>Tax_Perc" & "<<AUD=>>" & Val(Me("Tax_Perc", I).Value)
                End If
                If Get_Column_Index("Tax_Amt") >= 0 Then
                    row_details += "<<AUDCOL>>Tax_Amt" & "<<AUD=>>" & Val(Me("Tax_Amt", I).Value)
                End If
                If Get_Column_Index("Cash_Discount_Amt_1") >= 0 Then
                    row_details += "<<AUDCOL>>Cash_Discount_Amt_1" & "<<AUD=>>" & Val(Me("Cash_Discount_Amt_1", I).Value)
                End If
                If Get_Column_Index("Cash_Discount_Amt_2") >= 0 Then
                    row_details += "<<AUDCOL>>Cash_Discount_Amt_2" & "<<AUD=>>" & Val(Me("Cash_Discount_Amt_2", I).Value)
                End If
                If Get_Column_Index("Exchange_Disc_Amt") >= 0 Then
                    row_details += "<<AUDCOL>>Exchange_Disc_Amt" & "<<AUD=>>" & Val(Me("Exchange_Disc_Amt", I).Value)
                End If
                If Get_Column_Index("Freight") >= 0 Then
                    row_details += "<<AUDCOL>>Freight" & "<<AUD=>>" & Val(Me("Freight", I).Value)
                End If
                If Get_Column_Index("Packing_Amt") >= 0 Then
                    row_details += "<<AUDCOL>>Packing_Amt" & "<<AUD=>>" & Val(Me("Packing_Amt", I).Value)
                End If
                If Get_Column_Index("LevyTax") >= 0 Then
                    row_details += "<<AUDCOL>>LevyTax" & "<<AUD=>>" & Val(Me("LevyTax", I).Value)
                End If
                If Get_Column_Index("Net_Amt") >= 0 Then
                    row_details += "<<AUDCOL>>Net_Amt" & "<<AUD=>>" & Val(Me("Net_Amt", I).Value)
                End If


                If RowCount = -1 Then

                    ' A full pass needs an Old_Details column on the grid.
                    Me("Old_Details", I).Value = row_details

                Else
                    ' The separator goes only between entries, so two captured rows give
                    ' row1<<AUDROW>>row2.
                    If Audit_Delete_Details <> "" Then Audit_Delete_Details += "<<AUDROW>>"

                    Audit_Delete_Details += row_details

                End If


            Next
            ' Clearing happens after the loop, so a full pass discards any rows captured earlier.
            If RowCount = -1 Then Audit_Delete_Details = ""

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Fill_Audit_Data", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub
    ''' <summary>
    ''' OnKeyDown is protected, so this wrapper lets other code run a key event through the grid's
    ''' own key-down handling.
    ''' </summary>
    Public Sub SendKeys(ByVal e As KeyEventArgs)
        Try
            Call Me.OnKeyDown(e)
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "SendKey", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
