' Defines thirteen numbered item-versus-sub-master kinds and a row-by-row price check for the
' unit-of-measure grid Dgv_Comp. Validate_Uom reads the selling, MRP and three wholesale columns
' of each row through Val and stops at the first broken rule. On a failure it shows a message
' through Bp_Confirm, moves the current cell to the column at fault, focuses the grid and returns
' False. It returns True only after every row passes. An exception is reported through
' ShowErrorMsg, and the function then ends without a Return, so it yields False.
Partial Public Class FrmItemEancode
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values run from 1 to 13 with no gaps, so a variable of this type left at its default of 0
    ''' matches no member.
    ''' </summary>
    Enum Item_Vs_SubMast
        IvsM_EanCode_Pricing = 1
        IvsM_EanCode = 2
        IvsM_Pricing = 3
        IvsM_Variant_History = 4
        IvsM_ChqDate_Exclude = 5
        IvsM_Shiping_Address = 6
        IvsM_Agent = 7
        IvsM_serial_History = 8
        IvSM_Serial_Item_History = 9
        IvSM_Metal_Weight = 10
        IvsM_Dist_Damage = 11
        IvSM_Audit_Report = 12
        IvsM_Uom_Pricing = 13
    End Enum
    Private Function Validate_Uom() As Boolean
        Try
            With Dgv_Comp
                For i As Integer = 0 To .RowCount - 1 Step 1
                    ' Val turns blank or non-numeric text into 0, so an empty cell counts as zero.
                    ' For example, selling 120 against MRP 100 fails here.
                    If Val(.Item(FlexUom_UomSelling, i).Value) > Val(.Item(FlexUom_UomMrp, i).Value) Then
                        Bp_Confirm("Selling Can't be greater than MRP", "Validate_UOM", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexUom_UomSelling, i)
                        .Focus()
                        Return False
                    End If
                    ' A row with wholesale 1 filled in but selling at zero fails, and the cursor
                    ' goes to the wholesale 1 cell.
                    If Not Val(.Item(FlexUom_UomWs1, i).Value) = 0 And Val(.Item(FlexUom_UomSelling, i).Value) = 0 Then
                        Bp_Confirm("Selling Can't be Empty", "Validate_UOM", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexUom_UomWs1, i)
                        .Focus()
                        Return False
                    End If
                    If Not Val(.Item(FlexUom_UomSelling, i).Value) = 0 And Val(.Item(FlexUom_UomMrp, i).Value) = 0 Then
                        Bp_Confirm("Mrp Can't be Empty", "Validate_UOM", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexUom_UomSelling, i)
                        .Focus()
                        Return False
                    End If
                    ' Each wholesale column is capped by MRP.
                    If Val(.Item(FlexUom_UomWs1, i).Value) > Val(.Item(FlexUom_UomMrp, i).Value) Then
                        Bp_Confirm("Value Can't be greater than MRP", "Validate_UOM", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexUom_UomWs1, i)
                        .Focus()
                        Return False
                    End If
                    If Val(.Item(FlexUom_UomWs2, i).Value) > Val(.Item(FlexUom_UomMrp, i).Value) Then
                        Bp_Confirm("Value Can't be greater than MRP", "Validate_UOM", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexUom_UomWs2, i)
                        .Focus()
                        Return False
                    End If
                    If Val(.Item(FlexUom_UomWs3, i).Value) > Val(.Item(FlexUom_UomMrp, i).Value) Then
                        Bp_Confirm("Value Can't be greater than MRP", "Validate_UOM", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexUom_UomWs3, i)
                        .Focus()
                        Return False
                    End If
                Next
            End With
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "UOM_found", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
End Class
