Partial Module Mod_WebService

#Region "GST split"
    ''' <summary>
    ''' Splits a line's GST (VAT) amount into its state and central halves: False gives the SGST
    ''' half, rounded to two places, True the CGST rest, so the two always add up to the amount.
    ''' </summary>
    Public Function Get_GST_Amt(ByVal Vat_Amt As Double, ByVal Is_Cgst As Boolean) As Double
        Dim Sgst_Amt As Double = Math.Round(Val(Vat_Amt) / 2, 2)
        If Is_Cgst Then Return Math.Round(Val(Vat_Amt) - Sgst_Amt, 2)
        Return Sgst_Amt
    End Function
#End Region

#Region "Report fields"
    ''' <summary>
    ''' Runs Query, which returns one comma-separated list of pivot columns ("[10],[11]"). With
    ''' Field_List it gives the summed select list "Sum(isnull([10], 0)) as 'Hrs_10', ...",
    ''' without it the list as returned (as 012's reports build their hour columns).
    ''' </summary>
    Public Function Get_Time_Filed(ByVal Query As String, ByVal Field_List As Boolean) As String
        Dim Fld_List As String = String.Empty
        Try
            Dim Hour_Fld As String = Con.GetValue(Query) & ""
            If Field_List = False Then Return Hour_Fld
            For Each Fld As String In Hour_Fld.Split(",")
                If Fld_List <> String.Empty Then Fld_List += ", "
                Fld_List += "Sum(isnull(" & Fld & ", 0)) as 'Hrs_" & Fld.Replace("[", "").Replace("]", "") & "'"
            Next
            Return Fld_List
        Catch ex As Exception
            ShowErrorMsg("Mod_WebService", "Get_Time_Filed", ex, "", MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function
#End Region

#Region "Unsaved lines"
    ''' <summary>
    ''' The file the screen's unsaved lines are kept in: TempData under the program folder, one
    ''' file per transaction, till and (touch POS) table, steward and device.
    ''' </summary>
    Public Sub Check_Temp_Data_XML_Dir(ByRef XmlDir As String, ByRef XmlFileName As String, ByVal Tran_Type As ClsTransaction.Transaction,
                                       Optional ByVal Table_Code As Long = 0, Optional ByVal Stew_Code As Long = 0, Optional ByVal Imei As String = "")
        XmlDir = System.IO.Path.Combine(MyappPath, "TempData")
        Create_Dir(XmlDir)
        XmlFileName = CInt(Tran_Type) & "_" & Till_Name
        If Table_Code <> 0 Then XmlFileName &= "_T" & Table_Code
        If Stew_Code <> 0 Then XmlFileName &= "_S" & Stew_Code
        If Imei <> "" Then XmlFileName &= "_" & Imei
        XmlFileName &= ".xml"
    End Sub

    ''' <summary>
    ''' Unsaved lines are kept only while a new entry is typed: not when a saved one is edited or
    ''' one is taken over from another document.
    ''' </summary>
    Public Function Recall_TmpData(ByVal ActionType As String, ByVal From_Tran_Type As ClsTransaction.FromTransaction) As Boolean
        Return ActionType = "" And From_Tran_Type = ClsTransaction.FromTransaction.Nt_None
    End Function

    ''' <summary>
    ''' Keeps the grid's lines in the Mast_Tran_Process-shaped table Table_Name and in the XML file
    ''' Fill_Temp_Data reads them back from: each line's cells joined by columnSplitter, by column
    ''' position. Single_Row writes the line Row_Index only; Refresh_All rewrites every line.
    ''' </summary>
    Public Sub WriteData(ByVal Grid As Bp_dataGridView, ByVal XmlDir As String, ByVal XmlFileName As String, ByVal Table_Name As String,
                         ByVal Single_Row As Boolean, ByVal Row_Index As Integer, ByVal Tran_Type As ClsTransaction.Transaction,
                         ByVal Refresh_All As Boolean, ByVal Recall_Temp_Data As Boolean, ByVal Proc_Count As Integer)
        Try
            If Recall_Temp_Data = False Or XmlDir & "" = "" Or XmlFileName & "" = "" Then Exit Sub
            If Not Con_DataSet.Tables.Contains(Table_Name) Then Con.Fill_DataSet("Select * from Mast_Tran_Process where 1=-1", Table_Name, False)
            Dim Dt_Data As DataTable = Con_DataSet.Tables(Table_Name)
            If Refresh_All Then Dt_Data.Rows.Clear()
            For Row As Integer = If(Single_Row, Row_Index, 0) To If(Single_Row, Row_Index, Grid.RowCount - 1)
                Dim Found() As DataRow = Dt_Data.Select("Tran_Proc_Sno = " & (Row + 1))
                Dim Dr As DataRow = If(Found.Length > 0, Found(0), Dt_Data.NewRow)
                If Val(Grid.Item("Code", Row).Value & "") = 0 Then
                    If Found.Length > 0 Then Dt_Data.Rows.Remove(Dr)
                    Continue For
                End If
                Dim Cells(Grid.ColumnCount - 1) As String
                For Col As Integer = 0 To Grid.ColumnCount - 1
                    Cells(Col) = Grid.Item(Col, Row).Value & ""
                Next
                Dr("Tran_Proc_Sno") = Row + 1
                Dr("Tran_Proc_Code") = Val(Grid.Item("Code", Row).Value & "")
                If Grid.Get_Column_Index("Qty") >= 0 Then Dr("Tran_Proc_Qty") = Val(Grid.Item("Qty", Row).Value & "")
                If Grid.Get_Column_Index("Rate") >= 0 Then Dr("Tran_Proc_Rate") = Val(Grid.Item("Rate", Row).Value & "")
                If Grid.Get_Column_Index("Net_Amt") >= 0 Then Dr("Tran_Proc_Amt") = Val(Grid.Item("Net_Amt", Row).Value & "")
                If Proc_Count >= 0 Then Dr("Tran_Proc_Count") = Proc_Count
                Dr("Tran_Proc_Screen_Code") = CInt(Tran_Type)
                Dr("Tran_Proc_Grid_Data") = String.Join(columnSplitter(0), Cells)
                If Found.Length = 0 Then Dt_Data.Rows.Add(Dr)
            Next
            Dt_Data.WriteXml(XmlDir & System.IO.Path.DirectorySeparatorChar & XmlFileName, XmlWriteMode.WriteSchema)
        Catch ex As Exception
            ShowErrorMsg("Mod_WebService", "WriteData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Line formulas"
    ''' <summary>
    ''' Units in one unit of measure of the line (its Conv_Qty), 1 when the line has none.
    ''' </summary>
    Public Function GetConvQty(ByVal Sender As Object, ByVal Row As Integer, ByVal Uom_Dv As DataView) As Double
        Dim Grid As Bp_dataGridView = Sender
        If Grid.Get_Column_Index("Conv_Qty") < 0 Then Return 1
        Dim Conv_Qty As Double = Val(Grid.Item("Conv_Qty", Row).Value & "")
        Return If(Conv_Qty > 0, Conv_Qty, 1)
    End Function

    ''' <summary>
    ''' Items in the unit a purchase return's rate is given for: the line's unit conversion.
    ''' </summary>
    Public Function GetIUQty(ByVal Sender As Object, ByVal Row As Integer) As Double
        Return GetConvQty(Sender, Row, Nothing)
    End Function

    ''' <summary>
    ''' Empties the header totals Calculate_formulaBased_Header_Total adds the lines into (amount,
    ''' discountable and other amount, tax, running total, part-of-rate rows and each formula's
    ''' row); a bill-wise fixed amount stays, as the header is where it is entered.
    ''' </summary>
    Private Sub Calculate_formulaBased_Header_ClearTotal(ByVal Bp_Total As DataGridView, ByVal Formula_DT As DataView, ByVal HeaderCalculation As Boolean)
        For Each Head_Row As Integer In New Integer() {36, 37, 38, 39, 40, 54, 91}
            If Head_Row < Bp_Total.RowCount Then Bp_Total.Item(1, Head_Row).Value = ""
        Next
        For i As Integer = 0 To Formula_DT.Count - 1
            Dim Head_Row As Integer = CInt(Val(FormulaContent(CInt(Val(Formula_DT(i)("Calc_No") & "")), 4)))
            Dim Fixed_Amt As Boolean = Val(Formula_DT(i)("Calc_Bill_Wise") & "") = 1 And Val(Formula_DT(i)("Calc_Perc") & "") = 0 And
                                       Val(Formula_DT(i)("Calc_Total") & "") = 0 And Val(Formula_DT(i)("Calc_Profitperc") & "") = 0
            If Not Fixed_Amt And Head_Row > 0 And Head_Row < Bp_Total.RowCount Then Bp_Total.Item(1, Head_Row).Value = ""
        Next
    End Sub

    ''' <summary>
    ''' The tax of the line from its amount: the percentage typed in the column of formula Calc_No
    ''' (FormulaContent column 1) on Amt, taken out of the amount when the formula is part of the
    ''' rate. Without that formula the line's Tax_Amt stands.
    ''' </summary>
    Private Function Calculate_formulaBased_TaxAmount(ByVal Sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String,
                                                      ByVal Row As Integer, ByVal Amt As Double, ByVal Calc_No As Integer, ByVal Formula_DT As DataView,
                                                      ByVal Round_Off As Boolean, ByVal Formula_Index As Integer) As Double
        Dim Grid As Bp_dataGridView = Sender
        Dim Col_Name As String = Grid.Columns(ColIndex).Name
        For i As Integer = 0 To Formula_DT.Count - 1
            If Val(Formula_DT(i)("Calc_No") & "") <> Calc_No Then Continue For
            Dim Perc As Double = Val(Get_Item_Grid_Value(Sender, RowIndex, Col_Name, EditingText, Row, FormulaContent(Calc_No, 1)))
            Dim Tax As Double = If(Val(Formula_DT(i)("Calc_PartOfRate") & "") = 1, Amt * Perc / (100 + Perc), Amt * Perc / 100)
            Return If(Round_Off, Math.Round(Tax, 2), Tax)
        Next
        If Grid.Get_Column_Index("Tax_Amt") < 0 Then Return 0
        Return Val(Get_Item_Grid_Value(Sender, RowIndex, Col_Name, EditingText, Row, "Tax_Amt"))
    End Function

    ''' <summary>
    ''' The value of a formula of Mast_Calc_Config for the line: the words Qty, Selling, Mrp, Amt,
    ''' Tax and Taxable stand for the line's values, [Column] for a grid cell and C(n) or <<n>> (as
    ''' the reports read Calc_Formula) for the amount of formula n; the rest is arithmetic. An empty
    ''' formula is 0. A percentage formula (Calc_Perc 1) is the line's percentage of that value
    ''' (FormulaContent column 1), taken out of it when the formula is part of the rate.
    ''' </summary>
    Private Function Replace_Formula_2_Value(ByVal Sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String,
                                             ByVal Row As Integer, ByVal Formula_DT As DataView, ByVal Formula_DT_Calc As DataView, ByVal Formula As String,
                                             ByVal Qty As Double, ByVal SellingPrice As Double, ByVal Mrp As Double, ByVal Amt As Double,
                                             ByVal TaxAmount As Double, ByVal TaxableAmt As Double, ByVal Formula_Index As Integer,
                                             ByVal m_TransType As ClsTransaction.Transaction) As Double
        Try
            If Trim(Formula) = String.Empty Then Return 0
            Dim Grid As Bp_dataGridView = Sender
            Dim Col_Name As String = Grid.Columns(ColIndex).Name
            Dim Expr As String = Text.RegularExpressions.Regex.Replace(Formula, "\[([A-Za-z_0-9]+)\]",
                Function(M) Val(Get_Item_Grid_Value(Sender, RowIndex, Col_Name, EditingText, Row, M.Groups(1).Value)).ToString(Globalization.CultureInfo.InvariantCulture))
            Expr = Text.RegularExpressions.Regex.Replace(Expr, "(?:C\(|<<)(\d+)(?:\)|>>)",
                Function(M) Val(Get_Item_Grid_Value(Sender, RowIndex, Col_Name, EditingText, Row, FormulaContent(CInt(M.Groups(1).Value), 2))).ToString(Globalization.CultureInfo.InvariantCulture))
            For Each Word As KeyValuePair(Of String, Double) In New Dictionary(Of String, Double) From {
                    {"Taxable", TaxableAmt}, {"Selling", SellingPrice}, {"Qty", Qty}, {"Mrp", Mrp}, {"Amt", Amt}, {"Tax", TaxAmount}}
                Expr = Text.RegularExpressions.Regex.Replace(Expr, "\b" & Word.Key & "\b", Word.Value.ToString(Globalization.CultureInfo.InvariantCulture), Text.RegularExpressions.RegexOptions.IgnoreCase)
            Next
            Dim Value As Double
            Using Calc As New DataTable
                Value = Val(Convert.ToString(Calc.Compute(Expr, ""), Globalization.CultureInfo.InvariantCulture))
            End Using
            If Val(Formula_DT(Formula_Index)("Calc_Perc") & "") <> 1 Then Return Value
            Dim Perc As Double = Val(Get_Item_Grid_Value(Sender, RowIndex, Col_Name, EditingText, Row, FormulaContent(CInt(Val(Formula_DT(Formula_Index)("Calc_No") & "")), 1)))
            Return If(Val(Formula_DT(Formula_Index)("Calc_PartOfRate") & "") = 1, Value * Perc / (100 + Perc), Value * Perc / 100)
        Catch ex As Exception
            ShowErrorMsg("Mod_WebService", "Replace_Formula_2_Value", ex, "", MsgBoxStyle.Critical)
            Return 0
        End Try
    End Function
#End Region

End Module
