Partial Module ModCommon

#Region "Reference numbers"
    ''' <summary>
    ''' The next number of a Ref_Number counter (the stored one plus one). Lock_Record first
    ''' touches the row, so inside a transaction no other till takes the same number before
    ''' Set_RefNum writes it back.
    ''' </summary>
    Public Function Get_RefNum(ByVal TranType As String, Optional ByVal Lock_Record As Boolean = False) As Long
        If Lock_Record Then Con.Execute_Params("Update Ref_Number set Ref_Number = Ref_Number where Ref_Type = @P0", TranType)
        Return Val(Con.GetValue_Params("Select isnull(Ref_Number, 0) + 1 from Ref_Number where Ref_Type = @P0", TranType) & "")
    End Function

    ''' <summary>
    ''' Stores the number a transaction used in its Ref_Number counter.
    ''' </summary>
    Public Sub Set_RefNum(ByVal TranType As String, ByVal Code As Long)
        Con.Execute_Params("Update Ref_Number set Ref_Number = @P1 where Ref_Type = @P0", TranType, Code)
    End Sub

    ''' <summary>
    ''' The next voucher (reference) number of a transaction table for its voucher type, book type
    ''' and company: one more than the highest Ref_No_Column (a number, kept as text in some tables) among its rows. 0 when Tran_Ref_Master
    ''' holds no row for this voucher and book type, which the callers report as "No Master settings
    ''' for this Transaction". Empty column names leave that condition out.
    ''' </summary>
    Public Function GetSeqNo(ByVal Con_Tran As ZendeNo.ClsConnection, ByVal Table_Name As String, Optional ByVal Book_Type_Column As String = "",
                             Optional ByVal Comp_Column As String = "", Optional ByVal Loca_Column As String = "", Optional ByVal Till_Column As String = "",
                             Optional ByVal Ref_No_Column As String = "", Optional ByVal Date_Column As String = "", Optional ByVal Voucher_Code As Integer = 0,
                             Optional ByVal Book_Type As Integer = 0, Optional ByVal Comp_Code As Integer = 0, Optional ByVal Loca_Code As Integer = 0,
                             Optional ByVal Till As String = "", Optional ByVal Tran_Date As Date = Nothing, Optional ByVal Invoice_Type_Column As String = "",
                             Optional ByVal Tran_Type_Column As String = "", Optional ByVal Extra_Condition As String = "") As Long
        If ChkOffline() Then
            ' Offline: the voucher's settings as downloaded, and the next number among the offline copy's rows.
            If Con_DataSet.Tables("Tran_Ref_Master").Select("Tran_Ref_Tran_Id = " & Voucher_Code & " and Tran_Ref_Book_Type = " & Book_Type).Length = 0 Then Return 0
            Return Val(Con_DataSet.Tables("Off_" & Table_Name).Compute("max(" & Ref_No_Column & ")", "") & "") + 1
        End If
        If Val(Con_Tran.GetValue_Params("Select count(*) from Tran_Ref_Master where Tran_Ref_Tran_Id = @P0 and Tran_Ref_Book_Type = @P1", Voucher_Code, Book_Type) & "") = 0 Then Return 0
        Dim Sql_Where As String = " where 1 = 1"
        If Book_Type_Column <> "" Then Sql_Where &= " and " & Book_Type_Column & " = @P1"
        If Comp_Column <> "" Then Sql_Where &= " and " & Comp_Column & " = @P2"
        If Loca_Column <> "" Then Sql_Where &= " and " & Loca_Column & " = @P3"
        If Till_Column <> "" Then Sql_Where &= " and " & Till_Column & " = @P4"
        If Tran_Type_Column <> "" Then Sql_Where &= " and " & Tran_Type_Column & " = @P0"
        Return Val(Con_Tran.GetValue_Params("Select isnull(max(cast(" & Ref_No_Column & " as bigint)), 0) + 1 from " & Table_Name & Sql_Where,
                                            Voucher_Code, Book_Type, Comp_Code, Loca_Code, Till) & "")
    End Function

    ''' <summary>
    ''' Confirms the number a transaction took from GetSeqNo: the number itself, or 0 when the
    ''' voucher has no master settings (the number lives in the saved rows).
    ''' </summary>
    Public Function SetSeqNo(ByVal Con_Tran As ZendeNo.ClsConnection, ByVal Voucher_Code As Integer, ByVal Book_Type As Integer, ByVal Comp_Code As Integer,
                             Optional ByVal Invoice_Type As Integer = 0, Optional ByVal Seq_No As Long = 0, Optional ByVal Tran_Date As Date = Nothing,
                             Optional ByVal Till As String = "", Optional ByVal Extra_Condition As String = "") As Long
        If ChkOffline() Then Return If(Con_DataSet.Tables("Tran_Ref_Master").Select("Tran_Ref_Tran_Id = " & Voucher_Code & " and Tran_Ref_Book_Type = " & Book_Type).Length = 0, 0, Seq_No)
        If Val(Con_Tran.GetValue_Params("Select count(*) from Tran_Ref_Master where Tran_Ref_Tran_Id = @P0 and Tran_Ref_Book_Type = @P1", Voucher_Code, Book_Type) & "") = 0 Then Return 0
        Return Seq_No
    End Function
#End Region

#Region "Accounts"
    ''' <summary>
    ''' The code of the ledger with this name under the account group Parent_Group (e.g. "-30"
    ''' duties and taxes); 0 when there is none.
    ''' </summary>
    Public Function Get_Ledger_Code(ByVal Ledger_Name As String, ByVal Parent_Group As String) As Long
        Return Val(Con.GetValue_Params("Select max(Ledger_Code) from Mast_Acc_Ledger where Ledger_Name = @P0 and (ledger_parent_code = @P1 or Ledger_Parent like '%.' + @P2 + '.%')",
                                       Ledger_Name, Val(Parent_Group), Parent_Group) & "")
    End Function

    ''' <summary>
    ''' Rounds an amount (text) to the coin Round_Off (in paise, e.g. 100 for a rupee): CoinOption
    ''' 1 rounds down, 3 up, 2 to the nearer; 0 or a zero coin only formats it to two decimals.
    ''' </summary>
    Public Function roundedoff(ByVal roundoff As Double, ByVal txt_Name As String, Optional CoinOption As Integer = 2) As String
        If roundoff = 0 Or CoinOption = 0 Then Return Format(Val(txt_Name), "#0.00")
        Dim mints As Double = Val(txt_Name) * 100
        Dim mrem As Double = mints Mod roundoff
        Dim Result As Double = Val(txt_Name)
        If mrem = 0 Then
            If Int(mints) <> mints Then Result = (mints + roundoff) / 100
        ElseIf (mrem < (roundoff / 2) And CoinOption = 2) Or CoinOption = 1 Then
            Result = (mints - mrem) / 100
        ElseIf CoinOption = 3 Or CoinOption = 2 Then
            Result = (mints + (roundoff - mrem)) / 100
        End If
        Return Format(Result, "#0.00")
    End Function
#End Region

#Region "Master screens"
    ''' <summary>Fills a drop-down list with ItemData rows of a query: code first, name second.</summary>
    Public Sub Fill_Combo_ItemData(ByVal Cmb As ComboBox, ByVal Query As String)
        Cmb.Items.Clear()
        Con.Remove_DataTable("Combo_ItemData", False)
        Con.Fill_DataSet(Query, "Combo_ItemData", False)
        For Each Dr As DataRow In Con_DataSet.Tables("Combo_ItemData").Rows
            Cmb.Items.Add(New ItemData(Dr(1) & "", Dr(0) & ""))
        Next
        Con.Remove_DataTable("Combo_ItemData", False)
    End Sub

    ''' <summary>Sets a screen's list: its table name, query, column captions and widths, and sort column.</summary>
    Public Sub Set_Lov(ByVal Lov As ZendeNo.Bp_Lov, ByVal Table_Name As String, ByVal Query As String, ByVal Captions As String, ByVal Widths As String, ByVal Sort As String)
        Lov.DataTableName = Table_Name : Lov.Sql_Query = Query : Lov.Column_Caption = Captions : Lov.Column_Width = Widths : Lov.Column_Sort = Sort
    End Sub

    ''' <summary>A master screen's tabs: Search shows its list, filled again, over the entry fields (General hidden when given).</summary>
    Public Sub Show_Lov_Tab(ByVal Lov As ZendeNo.Bp_Lov, ByVal Show As Boolean, Optional ByVal General As Control = Nothing)
        Lov.Parent.Visible = Show
        If General IsNot Nothing Then General.Visible = Not Show
        If Not Show Then Exit Sub
        Fit_Lov_Panel(Lov)
        Lov.Parent.BringToFront() : Lov.Display() : Lov.Focus()
    End Sub

    ''' <summary>
    ''' A list's panel, drawn as high as its search bar, made to hold the whole list under the bar
    ''' (with the list's own margin below it), its right edge kept within the screen.
    ''' </summary>
    Public Sub Fit_Lov_Panel(ByVal Lov As ZendeNo.Bp_Lov)
        With Lov.Parent
            .Height = Lov.Top + Lov.Height + Lov.Top
            .Left = Math.Max(0, Math.Min(.Left, .Parent.ClientSize.Width - .Width))
        End With
    End Sub

    ''' <summary>
    ''' The program code of the function key a screen's user pressed (F1 to F12, then marked handled)
    ''' or clicked (its FuncKey_N button); 0 for another key, a hidden key or a refused approval.
    ''' </summary>
    Public Function FuncKey_Prg_Code(ByVal MyPanel As Panel, ByVal ScreenCode As Integer, ByVal sender As Object, ByVal e As EventArgs) As Integer
        Dim Key_E As KeyEventArgs = TryCast(e, KeyEventArgs)
        If Key_E Is Nothing Then Return Get_Function_Prg_Code(MyPanel, Val(Replace(sender.Name, "FuncKey_", "")), ScreenCode)
        If Key_E.KeyCode < Keys.F1 Or Key_E.KeyCode > Keys.F12 Then Return 0
        Dim Prg_Code As Integer = Get_Function_Prg_Code(MyPanel, Key_E.KeyCode - (Keys.F1 - 1), ScreenCode)
        If Prg_Code <> 0 Then Key_E.Handled = True
        Return Prg_Code
    End Function

    ''' <summary>A master's entry check: True, with the message shown and the field focused, when Failed.</summary>
    Public Function Entry_Refused(ByVal Failed As Boolean, ByVal Ctl As Control, ByVal Message As String) As Boolean
        If Not Failed Then Return False
        MsgBox(Message, MsgBoxStyle.Critical)
        If Ctl.Enabled And Ctl.Visible Then Ctl.Focus()
        Return True
    End Function

    ''' <summary>True, with the first list left without a choice focused, when a list the save reads has none.</summary>
    Public Function List_Not_Chosen(ByVal ParamArray Cmbs() As ComboBox) As Boolean
        Return Cmbs.Any(Function(Cmb) Entry_Refused(Cmb.SelectedIndex < 0, Cmb, "Select a value from the list"))
    End Function

    ''' <summary>
    ''' The function key pressed or clicked on a master screen (see FuncKey_Prg_Code), by its place (program code:
    ''' screen code times ten plus the place): 1 shows the list, 2 saves and starts a new entry, 3 starts a new entry,
    ''' 4 closes the screen once confirmed.
    ''' </summary>
    Public Sub Master_Key_Action(ByVal Frm As Form, ByVal MyPanel As Panel, ByVal ScreenCode As Integer, ByVal sender As Object, ByVal e As EventArgs,
                                 ByVal List_Tab As ToolStripItem, ByVal Save As Func(Of Boolean), ByVal Clear As Action)
        Try
            Select Case FuncKey_Prg_Code(MyPanel, ScreenCode, sender, e) - ScreenCode * 10
                Case 1 : If List_Tab IsNot Nothing Then List_Tab.PerformClick()
                Case 2 : If Save() Then Clear()
                Case 3 : Clear()
                Case 4 : If Bp_Confirm("Do you want to exit ?", "Exit Screen", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.Yes Then Frm.Close()
            End Select
        Catch ex As Exception
            ShowErrorMsg(Frm.Name, "Master_Key_Action", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Module
