' Checks the unit-of-measure price grid on the item EAN code form and numbers the kinds of item
' sub-master data in an enum. Validate_Uom walks Dgv_Comp row by row and stops at the first rule a
' row breaks. It then shows a message, moves the current cell to the offending column and focuses
' the grid so the user can correct it. It returns True only when every row passes.
Imports Microsoft.Office.Interop
Imports Newtonsoft.Json
Imports System.Drawing.Printing

Partial Public Class FrmItemEancode
    Inherits System.Windows.Forms.Form

#Region "Ean_Code"
    '' ''Ean Code Common Variable Declaration -START
    ''╔════════════════════════════════════════════╗
    ''║ Uom Pricing Common Variables Declaration   ║
    ''╚════════════════════════════════════════════╝

#Region "Common"
    ''' <summary>
    ''' Numbering starts at 1 and each later member counts up by one, so IvsM_EanCode is 2 and
    ''' IvsM_Uom_Pricing is 13. Inserting or reordering members changes the number of every member
    ''' after it.
    ''' </summary>
    Enum Item_Vs_SubMast
        IvsM_EanCode_Pricing = 1
        IvsM_EanCode
        IvsM_Pricing
        IvsM_Variant_History
        IvsM_ChqDate_Exclude
        IvsM_Shiping_Address
        IvsM_Agent
        IvsM_serial_History
        IvSM_Serial_Item_History
        IvSM_Metal_Weight
        IvsM_Dist_Damage
        IvSM_Audit_Report
        IvsM_Uom_Pricing
    End Enum
    'Validate Uom pricing
    Private Function Validate_Uom() As Boolean
        ' An empty grid skips the loop and passes validation.
        Try
            With Dgv_Comp
                For i = 0 To .RowCount - 1
                    ' Val gives 0 for a blank or non-numeric cell, so selling 50 with a blank MRP
                    ' fails here because 50 > 0.
                    If Val(.Item(FlexUom_UomSelling, i).Value) > Val(.Item(FlexUom_UomMrp, i).Value) Then
                        Mod_Message.Bp_Confirm("Selling Can't be greater than MRP", "Validate_UOM", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexUom_UomSelling, i)
                        .Focus()
                        Return False
                    End If

                    ' A first wholesale price without a selling price is rejected, and the cursor
                    ' lands on the wholesale cell rather than the selling cell.
                    If Val(.Item(FlexUom_UomWs1, i).Value) <> 0 And Val(.Item(FlexUom_UomSelling, i).Value) = 0 Then
                        Mod_Message.Bp_Confirm("Selling Can't be Empty", "Validate_UOM", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexUom_UomWs1, i)
                        .Focus()
                        Return False
                    End If

                    If Val(.Item(FlexUom_UomSelling, i).Value) <> 0 And Val(.Item(FlexUom_UomMrp, i).Value) = 0 Then
                        Mod_Message.Bp_Confirm("Mrp Can't be Empty", "Validate_UOM", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexUom_UomSelling, i)
                        .Focus()
                        Return False
                    End If
                    ' Ws1, Ws2 and Ws3 are each compared with the same row's MRP. For example,
                    ' with MRP 100 and Ws2 120, this check and the Ws3 check pass, but the Ws2
                    ' check fails with the cursor on Ws2.
                    If Val(.Item(FlexUom_UomWs1, i).Value) > Val(.Item(FlexUom_UomMrp, i).Value) Then
                        Mod_Message.Bp_Confirm("Value Can't be greater than MRP", "Validate_UOM", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexUom_UomWs1, i)
                        .Focus()
                        Return False
                    End If
                    If Val(.Item(FlexUom_UomWs2, i).Value) > Val(.Item(FlexUom_UomMrp, i).Value) Then
                        Mod_Message.Bp_Confirm("Value Can't be greater than MRP", "Validate_UOM", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexUom_UomWs2, i)
                        .Focus()
                        Return False
                    End If
                    If Val(.Item(FlexUom_UomWs3, i).Value) > Val(.Item(FlexUom_UomMrp, i).Value) Then
                        Mod_Message.Bp_Confirm("Value Can't be greater than MRP", "Validate_UOM", MessageBoxIcon.Information)
                        .CurrentCell = .Item(FlexUom_UomWs3, i)
                        .Focus()
                        Return False
                    End If

                Next
            End With
            Return True
        Catch ex As Exception
            ' After the error is shown, the function ends without a Return, so Visual Basic
            ' returns the Boolean default False and the exception counts as failed validation.
            ShowErrorMsg(Me.Name, "UOM_found", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
#End Region

#End Region
End Class
