' Loads the program's global settings from two sources into module-level variables shared with the
' rest of the program. Get_Config_Variable_Details reads key=value lines from ConfigVar.ini in the
' application folder and matches each key against a caption variable to choose the value variable
' it fills. Get_Global_config_values fills many of those same variables, plus loyalty and charge
' settings, from Get_Config_Value lookups addressed by two numbers. Eleven value variables are set
' by both routines, so whichever routine runs later decides them. Errors are reported by the first
' routine and silently dropped by the second.
Imports System.IO
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports C1.Win.C1BarCode
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Remoting.Messaging
Imports System.Data.SqlClient
Imports System.Data.OleDb


Partial Module ModConnect




    ''' <summary>
    ''' Reads ConfigVar.ini line by line and stores the trimmed text after the first = in the value
    ''' variable whose caption matches the key. A missing file changes nothing and raises no error.
    ''' Keys that match no caption are ignored, and when a key appears on several lines the last one
    ''' wins. Variables whose keys are absent keep whatever they held before the call.
    ''' </summary>
    Public Sub Get_Config_Variable_Details()
        Dim Filename As String
        Dim Line As String
        Dim Line_Split As Array
        Dim SliptString As String

        Filename = ("ConfigVar.ini")
        Try
            If File.Exists(MyappPath & "\" & Filename) = True Then
                ' File number 9 is fixed, so no other file may be open under that number when this
                ' runs. The normal path and the error path both close it.
                FileOpen(9, (MyappPath & "\" & Filename), OpenMode.Input)
                Do While EOF(9) = False
                    Line = LineInput(9)
                    ' Split cuts at every =, and only the first two pieces are used, so "KEY=a=b"
                    ' stores "a" and drops "=b".
                    Line_Split = Split(Line, "=")
                    ' Lines without any =, such as blank lines, are skipped.
                    If Line_Split.Length > 1 Then
                        ' Only the key's case is ignored; it is not trimmed. "Key =1" therefore
                        ' tests "KEY " and matches no caption that lacks that trailing space. If
                        ' two captions were equal, Select Case would fill only the earlier value
                        ' variable.
                        Select Case Line_Split(0).ToUpper
                            Case Config_Var_FlexInv_Manual_Add1_Caption.ToUpper
                                Config_Var_FlexInv_Manual_Add1_Value = Line_Split(1).Trim
                            Case Config_Var_FlexInv_Manual_Add2_Caption.ToUpper
                                Config_Var_FlexInv_Manual_Add2_Value = Line_Split(1).Trim
                            Case Config_Var_FlexInv_Manual_Add3_Caption.ToUpper
                                Config_Var_FlexInv_Manual_Add3_Value = Line_Split(1).Trim
                            Case Config_Var_FlexInv_Manual_Ded1_Caption.ToUpper
                                Config_Var_FlexInv_Manual_Ded1_Value = Line_Split(1).Trim
                            Case Config_Var_FlexInv_Manual_Ded2_Caption.ToUpper
                                Config_Var_FlexInv_Manual_Ded2_Value = Line_Split(1).Trim
                            Case Config_Var_FlexInv_Manual_Ded3_Caption.ToUpper
                                Config_Var_FlexInv_Manual_Ded3_Value = Line_Split(1).Trim
                            Case Config_Var_RoundOff_Paise_Caption.ToUpper
                                Config_Var_RoundOff_Paise_Value = Line_Split(1).Trim
                            Case Config_Var_RoundOff_Option_Caption.ToUpper
                                Config_Var_RoundOff_Option_Value = Line_Split(1).Trim
                            Case Config_Var_Print_Purchase_Caption.ToUpper
                                Config_Var_Print_Purchase_Value = Line_Split(1).Trim
                            Case Config_Var_Print_Barcode_FromPurchase_Caption.ToUpper
                                Config_Var_Print_Barcode_FromPurchase_Value = Line_Split(1).Trim
                            Case Config_Var_Print_Loyalty_Caption.ToUpper
                                Config_Var_Print_Loyalty_Value = Line_Split(1).Trim
                            Case Config_Var_Print_Loyalty_Opening_Caption.ToUpper
                                Config_Var_Print_Loyalty_Opening_Value = Line_Split(1).Trim
                            Case Config_Var_Print_Rate_Bill_Caption.ToUpper
                                Config_Var_Print_Rate_Bill_Value = Line_Split(1).Trim
                            Case Config_Var_Print_MRP_Bill_Caption.ToUpper
                                Config_Var_Print_MRP_Bill_Value = Line_Split(1).Trim
                            Case Config_Var_Print_U_Have_Saved_Caption.ToUpper
                                Config_Var_Print_U_Have_Saved_Value = Line_Split(1).Trim
                            Case Config_Var_Print_iBarCode_Caption.ToUpper
                                Config_Var_Print_iBarCode_Value = Line_Split(1).Trim
                            Case Config_Var_Print_Sort_Item_Name_Caption.ToUpper
                                Config_Var_Print_Sort_Item_Name_Value = Line_Split(1).Trim
                            Case Config_Var_PrintKot_Sort_Major_Name_Caption.ToUpper
                                Config_Var_PrintKot_Sort_Major_Name_Value = Line_Split(1).Trim
                            Case Config_Var_Billing_DefQty_Caption.ToUpper
                                Config_Var_Billing_DefQty_Value = Line_Split(1).Trim
                            Case Config_Var_Leave_Blank_Columns_Caption.ToUpper
                                Config_Var_Leave_Blank_Columns_Value = Line_Split(1).Trim
                            Case Config_Var_BarCode_PkdDt_Format_Caption.ToUpper
                                ' The text is compared with the number 1, so "1" picks DD_MM_YYYY
                                ' and any other number picks MM_YYYY. Text that cannot be read as
                                ' a number throws, and the catch then ends reading, so later lines
                                ' in the file are not applied.
                                If Line_Split(1).Trim = 1 Then
                                    Config_Var_BarCode_PkdDt_Format_Value = Enum_Text_YearFormat.DD_MM_YYYY
                                Else
                                    Config_Var_BarCode_PkdDt_Format_Value = Enum_Text_YearFormat.MM_YYYY
                                End If
                            Case Config_Var_Regional_Language_Caption.ToUpper
                                Config_Var_Regional_Language_Value = Line_Split(1).Trim
                            Case Config_Var_Print_Regional_Language_Caption.ToUpper
                                Config_Var_Print_Regional_Language_Value = Line_Split(1).Trim
                            Case Config_Var_Tax_Invoice_Caption.ToUpper
                                Config_Var_Tax_Invoice_Value = Line_Split(1).Trim
                            Case Config_Var_Delete_Line_Item_Caption.ToUpper
                                Config_Var_Delete_Line_Item_Value = Line_Split(1).Trim
                            Case Config_Var_Clear_Bill_Screen_Caption.ToUpper
                                Config_Var_Clear_Bill_Screen_Value = Line_Split(1).Trim
                            Case Config_Var_Hold_Bill_Max_Caption.ToUpper
                                Config_Var_Hold_Bill_Max_Value = Line_Split(1).Trim

                            Case Config_Var_Decrease_Qty_Caption.ToUpper
                                Config_Var_Decrease_Qty_Value = Line_Split(1).Trim
                            Case Config_Var_Show_Dist_Product_Lov_Caption.ToUpper
                                Config_Var_Show_Dist_Product_Lov_Value = Line_Split(1).Trim
                            Case Config_Var_Loyalty_For_Discount_Items_Caption.ToUpper
                                Config_Var_Loyalty_For_Discount_Items_Value = Line_Split(1).Trim
                            Case Config_Var_Loyalty_For_PriceLevel_Items_Caption.ToUpper
                                Config_Var_Loyalty_For_PriceLevel_Items_Value = Line_Split(1).Trim
                            Case Config_Var_Edit_ItemName_In_Multi_Category_Caption.ToUpper
                                Config_Var_Edit_ItemName_In_Multi_Category_Value = Line_Split(1).Trim
                            Case Config_Var_Line_Item_Maximum_Qty_Caption.ToUpper
                                Config_Var_Line_Item_Maximum_Qty_Value = Line_Split(1).Trim
                            Case Config_Var_SessPrint_AllPendingOut_Caption.ToUpper
                                Config_Var_SessPrint_AllPendingOut_Value = Line_Split(1).Trim
                            Case Config_Var_SessPrint_AllPendingDue_Caption.ToUpper
                                Config_Var_SessPrint_AllPendingDue_Value = Line_Split(1).Trim
                            Case Config_Var_Maintain_Crate_By_Qty_Caption.ToUpper
                                Config_Var_Maintain_Crate_By_Qty_Value = Line_Split(1).Trim
                            Case Config_Var_Show_Tender_N_Sales_Caption.ToUpper
                                Config_Var_Show_Tender_N_Sales_Value = Line_Split(1).Trim
                            Case Config_Var_Focus_Item_SalesMan_Caption.ToUpper
                                Config_Var_Focus_Item_SalesMan_Value = Line_Split(1).Trim
                            Case Config_Var_Variant_Purchase_Screen_Caption.ToUpper
                                Config_Var_Variant_Purchase_Screen_Value = Line_Split(1).Trim
                            Case Config_Var_IsTouchPOS_Caption.ToUpper
                                Config_Var_IsTouchPOS_Value = Line_Split(1).Trim
                                ' The touch flag is derived here as well as stored as text. Val
                                ' gives 0 for "0", empty or non-numeric text, which means False,
                                ' and any other number such as "1" or "2" means True.
                                Is_TouchPOS = If(Val(Config_Var_IsTouchPOS_Value) = 0, False, True)

                            Case Config_Var_Focus_Zero_Qty_Caption.ToUpper
                                Config_Var_Focus_Zero_Qty_Value = Line_Split(1).Trim
                            Case Config_Var_Focus_Zero_Mtr_Caption.ToUpper
                                Config_Var_Focus_Zero_Mtr_Value = Line_Split(1).Trim
                            Case Config_Var_Focus_Qty_Rate_MtrItems_Caption.ToUpper
                                Config_Var_Focus_Qty_Rate_MtrItems_Value = Line_Split(1).Trim
                            Case Config_Var_Focus_UOM_Caption.ToUpper
                                Config_Var_Focus_UOM_Value = Line_Split(1).Trim
                            Case Config_Var_Allow_Empty_UOM_Caption.ToUpper
                                Config_Var_Allow_Empty_UOM_Value = Line_Split(1).Trim
                            Case Config_Var_Set_Qty_Zero_MtrItems_Caption.ToUpper
                                Config_Var_Set_Qty_Zero_MtrItems_Value = Line_Split(1).Trim
                            Case Config_Var_Print_GroupTax_Caption.ToUpper
                                Config_Var_Print_GroupTax_Value = Line_Split(1).Trim
                            Case Config_Var_Print_Hsn_Tax_Caption.ToUpper
                                Config_Var_Print_Hsn_Tax_Value = Line_Split(1).Trim
                            Case Config_Var_Additional_Price_Caption.ToUpper
                                Config_Var_Additional_Price_Value = Line_Split(1).Trim

                            Case Config_Var_Card_AppKey_Caption.ToUpper
                                Config_Var_Card_AppKey_Value = Line_Split(1).Trim
                            Case Config_Var_Card_Username_Caption.ToUpper
                                Config_Var_Card_Username_Value = Line_Split(1).Trim
                            Case Config_Var_Card_Device_Caption.ToUpper
                                Config_Var_Card_Device_Value = Line_Split(1).Trim

                            Case Config_Var_DQR_AppKey_Caption.ToUpper
                                Config_Var_DQR_AppKey_Value = Line_Split(1).Trim
                            Case Config_Var_DQR_Username_Caption.ToUpper
                                Config_Var_DQR_Username_Value = Line_Split(1).Trim
                            Case Config_Var_DQR_Device_Caption.ToUpper
                                Config_Var_DQR_Device_Value = Line_Split(1).Trim

                            Case Config_Var_Delivery_RepeatOrder_Caption.ToUpper
                                Config_Var_Delivery_RepeatOrder_Value = Line_Split(1).Trim
                            Case Config_Var_TakeAway_RepeatOrder_Caption.ToUpper
                                Config_Var_TakeAway_RepeatOrder_Value = Line_Split(1).Trim

                            Case Config_Var_Takeaway_Printre_Name_Caption.ToUpper
                                Config_Var_Takeaway_Printre_Name_Value = Line_Split(1).Trim
                        End Select
                    End If
                Loop
                ' Reached only after the last line has been read. If an earlier step throws, this
                ' is skipped and the catch closes the file instead.
                FileClose(9)
            End If
        Catch ex As Exception
            ' Closing here frees file number 9 after a failure part way through the file. Values
            ' already assigned from earlier lines stay set.
            FileClose(9)
            ShowErrorMsg("ModConnect", "Get_Config_Variable_Details", ex, "", vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the shared settings from Get_Config_Value, each addressed by a pair of numbers. Most
    ''' results pass through Val, so text like "2" becomes 2 and empty or non-numeric text becomes
    ''' 0. When this runs after the ini routine, its values replace the ones read from the file.
    ''' </summary>
    Public Sub Get_Global_config_values()
        ' The catch is empty, so an exception stops the sequence silently. Settings assigned
        ' before the failing call keep their new values, and those after it keep their old ones.
        Try
            ' Unlike the others, this result is stored without Val, so it keeps whatever form
            ' Get_Config_Value returns.
            Config_Var_RoundOff_Paise_Value = Get_Config_Value(15, 21)
            Config_Var_RoundOff_Option_Value = Val(Get_Config_Value(15, 22))
            Config_Var_Print_Loyalty_Opening_Value = Val(Get_Config_Value(15, 23))
            Config_Var_Loyalty_For_Discount_Items_Value = Val(Get_Config_Value(15, 24))
            Config_Var_Loyalty_For_PriceLevel_Items_Value = Val(Get_Config_Value(15, 28))

            Config_Var_Print_U_Have_Saved_Value = Val(Get_Config_Value(15, 25))
            Config_Var_Print_Sort_Item_Name_Value = Val(Get_Config_Value(15, 26))
            Config_Var_Print_MRP_Bill_Value = Val(Get_Config_Value(15, 27))
            Config_Var_Print_iBarCode_Value = Val(Get_Config_Value(17, 3))


            ' The number read is narrowed to the two formats: DD_MM_YYYY stays as it is, and every
            ' other number becomes MM_YYYY. The ini routine instead tests the raw text against 1
            ' rather than against the enum member.
            Config_Var_BarCode_PkdDt_Format_Value = Val(Get_Config_Value(17, 4))
            If Config_Var_BarCode_PkdDt_Format_Value = Enum_Text_YearFormat.DD_MM_YYYY Then
                Config_Var_BarCode_PkdDt_Format_Value = Enum_Text_YearFormat.DD_MM_YYYY
            Else
                Config_Var_BarCode_PkdDt_Format_Value = Enum_Text_YearFormat.MM_YYYY
            End If
            Config_Var_Leave_Blank_Columns_Value = Val(Get_Config_Value(17, 5))

            ' Centralized loyalty is general parameter 76, the "centralized CRM" whose cloud sync
            ' 008's service runs and the loyalty download and upload (7005, 7006) run by hand.
            Cfg_Centralized_Loyalty = Not (Val(Get_Config_Value(0, 76)) = 0)
            ' The touch sales screen's (108) service and delivery charges, as 002's KOT screen reads them.
            Cfg_Service_Charge_Perc = Val(Get_Config_Value(108, 11))
            Cfg_Delivery_Charge_Perc = Val(Get_Config_Value(108, 12))
        Catch ex As Exception
        End Try
    End Sub

End Module
