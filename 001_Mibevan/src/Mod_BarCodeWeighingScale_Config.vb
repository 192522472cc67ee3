' Holds two parallel sets of public settings, one named Weight and one named Unit, which any code
' in the project can read or assign. Every field starts as an empty string or zero. Each set has a
' prefix string and an ItemId_as_Code integer. It also has position and width pairs for the
' prefix, item code, measured value, rate and amount, precisions for the last three, and a total
' width.
Imports Newtonsoft.Json

Module Mod_BarCodeWeighingScale_Config

    ''' <summary>
    ''' In the Weight set the measured value is Weight. Its Position, Width and Precision entries
    ''' stay zero until assigned.
    ''' </summary>
    Public Config_Var_Weight_Prefix As String = ""
    Public Config_Var_Weight_ItemId_as_Code As Integer = 0
    Public Config_Var_Weight_Prefix_Position As Integer = 0
    Public Config_Var_Weight_Prefix_Width As Integer = 0
    Public Config_Var_Weight_ItemCode_Position As Integer = 0
    Public Config_Var_Weight_ItemCode_Width As Integer = 0
    Public Config_Var_Weight_Weight_Position As Integer = 0
    Public Config_Var_Weight_Weight_Width As Integer = 0
    Public Config_Var_Weight_Weight_Precision As Integer = 0
    Public Config_Var_Weight_Rate_Position As Integer = 0
    Public Config_Var_Weight_Rate_Width As Integer = 0
    Public Config_Var_Weight_Rate_Precision As Integer = 0
    Public Config_Var_Weight_Amount_Position As Integer = 0
    Public Config_Var_Weight_Amount_Width As Integer = 0
    Public Config_Var_Weight_Amount_Precision As Integer = 0
    Public Config_Var_Weight_Total_Width As Integer = 0

    ''' <summary>
    ''' The Unit set mirrors the Weight set field for field, with Qty in place of Weight.
    ''' </summary>
    Public Config_Var_Unit_Prefix As String = ""
    Public Config_Var_Unit_ItemId_as_Code As Integer = 0
    Public Config_Var_Unit_Prefix_Position As Integer = 0
    Public Config_Var_Unit_Prefix_Width As Integer = 0
    Public Config_Var_Unit_ItemCode_Position As Integer = 0
    Public Config_Var_Unit_ItemCode_Width As Integer = 0
    Public Config_Var_Unit_Qty_Position As Integer = 0
    Public Config_Var_Unit_Qty_Width As Integer = 0
    Public Config_Var_Unit_Qty_Precision As Integer = 0
    Public Config_Var_Unit_Rate_Position As Integer = 0
    Public Config_Var_Unit_Rate_Width As Integer = 0
    Public Config_Var_Unit_Rate_Precision As Integer = 0
    Public Config_Var_Unit_Amount_Position As Integer = 0
    Public Config_Var_Unit_Amount_Width As Integer = 0
    Public Config_Var_Unit_Amount_Precision As Integer = 0
    Public Config_Var_Unit_Total_Width As Integer = 0

End Module
