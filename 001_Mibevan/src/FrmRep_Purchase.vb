' Builds purchase-side reports (purchase, purchase returns, stock transfers in and out, audit,
' statistics and sales frequency) for the date range and filters chosen on this form. The caller
' first sets Report_Type, which is stored in Prop_Tran_Type. A click then runs CmdBtn_Click, which
' refreshes the variant flags and the temp table name and then calls one Generate_Report_*
' function chosen by that type. Each generator returns an error string, where empty means success.
' The click handler turns any message into an exception so that one Catch block can close the
' loading message and report the error.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.SqlClient
Imports System.Math
Imports System.Drawing.Printing
Imports Excel = Microsoft.Office.Interop.Excel

Imports C1.Win.C1Report
Imports ZendeNo

Partial Public Class FrmRep_Purchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filled by Check_Report_Temp_Table_Avail on each click and passed as the first argument to
    ''' every generator.
    ''' </summary>
    Dim TmpSqlTable As String

    ''' <summary>
    ''' Passed to every generator except the sales frequency one.
    ''' </summary>
    Dim Prop_Multiple_Company_Code As Integer

    ''' <summary>
    ''' Given to Check_Variant_Avail along with the other flags, but unlike them it is not passed on
    ''' to any generator.
    ''' </summary>
    Dim Is_Var_Avail As Boolean
    ''' <summary>
    ''' The item-wise and statistics generators receive these flags as Brand, Style, Size, Design,
    ''' Colour, Gender, Material, so Size comes before Design there, unlike the order used for
    ''' Check_Variant_Avail; keep that order when editing calls.
    ''' </summary>
    Dim Is_Var_Brand As Boolean
    Dim Is_Var_Style As Boolean
    Dim Is_Var_Design As Boolean
    Dim Is_Var_Colour As Boolean
    Dim Is_Var_Size As Boolean
    Dim Is_Var_Gender As Boolean
    Dim Is_Var_Material As Boolean

    ''' <summary>
    ''' The report selector that CmdBtn_Click branches on; it is written only through Report_Type.
    ''' </summary>
    Private Prop_Tran_Type As Report_Purchase

    ''' <summary>
    ''' Every generator takes DtpFromDt.Value and DtpToDt.Value as its date range.
    ''' </summary>
    Friend WithEvents DtpToDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents DtpFromDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents Tv_RepBar As System.Windows.Forms.TreeView
    ''' <summary>
    ''' Its Checked value goes to every generator except Audit and SalesFrequency.
    ''' </summary>
    Friend WithEvents ChkCancel As System.Windows.Forms.CheckBox


    ''' <summary>
    ''' Runs the report for the current Prop_Tran_Type: it prepares shared state, calls one
    ''' generator, and on success re-enables the report tree; a Report_Type that matches no branch
    ''' runs nothing but still follows the success path.
    ''' </summary>
    Private Sub CmdBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim RsRepTag As New DataView
        Dim FilterStr As String = ""
        Dim ErrMsg As String = String.Empty
        Dim ErrDisMsg As String = String.Empty
        Dim Bp As New Bp_Message_Box

        ' Computed before the Try, so an exception here is not caught by this handler's Catch and
        ' no loading message has been shown yet.
        ErrDisMsg = Get_Distributor_Filter()
        ErrMsg = ErrDisMsg

        Try
            Bp.Show_Flash_Msg("<B><FONT=Arial><SIZE=24>Loading...</SIZE></FONT></B>", "REPORT", MessageBoxIcon.None)

            ' Called on every click so the flags read by the generators below reflect the current
            ' settings rather than a previous run.
            Call Check_Variant_Avail(Is_Var_Avail, Is_Var_Brand, Is_Var_Style, Is_Var_Design, Is_Var_Colour, Is_Var_Size, Is_Var_Gender, Is_Var_Material)
            Call Check_Report_Temp_Table_Avail(TmpSqlTable)

            If Prop_Tran_Type = Report_Purchase.Bill_Wise Then

                FilterStr = Get_Default_Filter()

                ' The bill-wise purchase report uses only the default filter; the distributor
                ' filter is not appended here.
                ErrMsg = Generate_Report_Purchase_Billwise(TmpSqlTable, DtpFromDt.Value, DtpToDt.Value, FilterStr,
                                                           Prop_Multiple_Company_Code, Cfg_Report_Date, ChkCancel.Checked)

                If ErrMsg <> "" Then Throw New Exception(ErrMsg)

            ElseIf Prop_Tran_Type = Report_Purchase.Item_Wise Then

                FilterStr = Get_Default_Filter()

                ' Joins the two filters only when both are non-empty; for example, "A" and "B"
                ' give "A And B", "" and "B" give "B", and "A" and "" give "A".
                If FilterStr <> "" And ErrDisMsg <> "" Then FilterStr += " And "
                FilterStr += ErrDisMsg

                ErrMsg = Generate_Report_Purchase_Itemwise(TmpSqlTable, DtpFromDt.Value, DtpToDt.Value, FilterStr,
                                                           Prop_Multiple_Company_Code, Cfg_Report_Date, ChkCancel.Checked,
                                                            Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                If ErrMsg <> "" Then Throw New Exception(ErrMsg)

            ElseIf Prop_Tran_Type = Report_Purchase.PurRn_Bill_Wise Then

                ' This branch calls Get_Distributor_Filter again and uses its result alone,
                ' without the default filter.
                FilterStr = Get_Distributor_Filter()
                ErrMsg = Generate_Report_PurcRn_Billwise(TmpSqlTable, DtpFromDt.Value, DtpToDt.Value, FilterStr,
                                                           Prop_Multiple_Company_Code, Cfg_Report_Date, ChkCancel.Checked)
                If ErrMsg <> "" Then Throw New Exception(ErrMsg)


            ElseIf Prop_Tran_Type = Report_Purchase.PurRn_Item_Wise Then

                FilterStr = Get_Default_Filter()
                ' Purchase return item-wise and both purchase-return branches below use the
                ' default filter alone.
                ErrMsg = Generate_Report_PurcRn_Itemwise(TmpSqlTable, DtpFromDt.Value, DtpToDt.Value, FilterStr,
                                                              Prop_Multiple_Company_Code, Cfg_Report_Date, ChkCancel.Checked,
                                                              Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)

                If ErrMsg <> "" Then Throw New Exception(ErrMsg)


            ElseIf Prop_Tran_Type = Report_Purchase.PRet_Bill_Wise Then

                FilterStr = Get_Default_Filter()

                ErrMsg = Generate_Report_PurcRet_Billwise(TmpSqlTable, DtpFromDt.Value, DtpToDt.Value, FilterStr,
                                                           Prop_Multiple_Company_Code, Cfg_Report_Date, ChkCancel.Checked)

                If ErrMsg <> "" Then Throw New Exception(ErrMsg)

            ElseIf Prop_Tran_Type = Report_Purchase.PRet_Item_Wise Then

                FilterStr = Get_Default_Filter()
                ErrMsg = Generate_Report_PurcRet_Itemwise(TmpSqlTable, DtpFromDt.Value, DtpToDt.Value, FilterStr,
                                                              Prop_Multiple_Company_Code, Cfg_Report_Date, ChkCancel.Checked,
                                                              Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)

                If ErrMsg <> "" Then Throw New Exception(ErrMsg)

            ElseIf Prop_Tran_Type = Report_Purchase.Sti_Bill_Wise Then
                ' Both stock-in branches and both stock-out branches combine the default and
                ' distributor filters the same way as the item-wise purchase branch.
                FilterStr = Get_Default_Filter()
                If FilterStr <> "" And ErrDisMsg <> "" Then FilterStr += " And "
                FilterStr += ErrDisMsg

                ErrMsg = Generate_Report_Sti_Billwise(TmpSqlTable, DtpFromDt.Value, DtpToDt.Value, FilterStr,
                                                           Prop_Multiple_Company_Code, Cfg_Report_Date, ChkCancel.Checked)

                If ErrMsg <> "" Then Throw New Exception(ErrMsg)

            ElseIf Prop_Tran_Type = Report_Purchase.Sti_Item_Wise Then
                FilterStr = Get_Default_Filter()
                If FilterStr <> "" And ErrDisMsg <> "" Then FilterStr += " And "
                FilterStr += ErrDisMsg

                ErrMsg = Generate_Report_Sti_Itemwise(TmpSqlTable, DtpFromDt.Value, DtpToDt.Value, FilterStr,
                                                           Prop_Multiple_Company_Code, Cfg_Report_Date, ChkCancel.Checked,
                                                           Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)

                If ErrMsg <> "" Then Throw New Exception(ErrMsg)


            ElseIf Prop_Tran_Type = Report_Purchase.Sto_Bill_Wise Then
                FilterStr = Get_Default_Filter()
                If FilterStr <> "" And ErrDisMsg <> "" Then FilterStr += " And "
                FilterStr += ErrDisMsg

                ErrMsg = Generate_Report_Sto_Billwise(TmpSqlTable, DtpFromDt.Value, DtpToDt.Value, FilterStr,
                                                           Prop_Multiple_Company_Code, Cfg_Report_Date, ChkCancel.Checked)

                If ErrMsg <> "" Then Throw New Exception(ErrMsg)

            ElseIf Prop_Tran_Type = Report_Purchase.Sto_Item_Wise Then
                FilterStr = Get_Default_Filter()
                If FilterStr <> "" And ErrDisMsg <> "" Then FilterStr += " And "
                FilterStr += ErrDisMsg

                ErrMsg = Generate_Report_Sto_Itemwise(TmpSqlTable, DtpFromDt.Value, DtpToDt.Value, FilterStr,
                                                           Prop_Multiple_Company_Code, Cfg_Report_Date, ChkCancel.Checked,
                                                           Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)

                If ErrMsg <> "" Then Throw New Exception(ErrMsg)

            ElseIf Prop_Tran_Type = Report_Purchase.Audit Then

                ' Audit receives the distributor filter directly and no default filter, report
                ' date setting or cancel flag.
                ErrMsg = Generate_Report_Purchase_Audit(TmpSqlTable, DtpFromDt.Value, DtpToDt.Value, ErrDisMsg, Prop_Multiple_Company_Code)

                If ErrMsg <> "" Then Throw New Exception(ErrMsg)

            ElseIf Prop_Tran_Type = Report_Purchase.Purchase_Statistics Then

                FilterStr = Get_Default_Filter()

                If FilterStr <> "" And ErrDisMsg <> "" Then FilterStr += " And "
                FilterStr += ErrDisMsg

                ErrMsg = Generate_Report_Purchase_Statistics(TmpSqlTable, DtpFromDt.Value, DtpToDt.Value, FilterStr, Prop_Multiple_Company_Code, Cfg_Report_Date, ChkCancel.Checked, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                If ErrMsg <> "" Then Throw New Exception(ErrMsg)

            ElseIf Prop_Tran_Type = Report_Purchase.Wh_Statistics_Report Then

                FilterStr = Get_Default_Filter()

                If FilterStr <> "" And ErrDisMsg <> "" Then FilterStr += " And "
                FilterStr += ErrDisMsg

                ' This call is the same as the statistics call above, except that it uses the
                ' branch variant of the generator.
                ErrMsg = Generate_Report_Purchase_Statistics_Branch(TmpSqlTable, DtpFromDt.Value, DtpToDt.Value, FilterStr, Prop_Multiple_Company_Code, Cfg_Report_Date, ChkCancel.Checked, Is_Var_Brand, Is_Var_Style, Is_Var_Size, Is_Var_Design, Is_Var_Colour, Is_Var_Gender, Is_Var_Material)
                If ErrMsg <> "" Then Throw New Exception(ErrMsg)

            ElseIf Prop_Tran_Type = Report_Purchase.SalesFrequency Then

                FilterStr = Get_Default_Filter()
                ' Sales frequency takes only the table, the dates and the default filter.
                ErrMsg = Generate_Report_Purchase_SalesFreq(TmpSqlTable, DtpFromDt.Value, DtpToDt.Value, FilterStr)
                If ErrMsg <> "" Then Throw New Exception(ErrMsg)
            End If

            ' Reached only when no generator returned a message, so the tree is enabled only after
            ' a successful run.
            Tv_RepBar.Enabled = True


            ' The loading message is closed here on success and in the catch on failure.
            Bp.Exit_Screen(True)
            Bp.Close()
            Bp.Dispose()

            ' After the loading message closes, this moves focus to the next control in tab order.
            SendKeys.Send("{Tab}")
        Catch ex As Exception
            ' The same cleanup as on success, so the flash message never stays open after a failed
            ' generator.
            Bp.Exit_Screen(True)
            Bp.Close()
            Bp.Dispose()
            ' Shows the exception, including messages thrown from generator results, tagged with
            ' the form and method name.
            ShowErrorMsg(Me.Name, "CmdBtn_Click", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub


#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Public Property Report_Type As Report_Purchase
        Get
            ' This is the same field that CmdBtn_Click branches on, so setting it after load
            ' changes which generator the next click runs.
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As Report_Purchase)
            Prop_Tran_Type = value
        End Set
    End Property
#End Region
End Class
