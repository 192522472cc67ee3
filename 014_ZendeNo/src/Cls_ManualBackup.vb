''' <summary>
''' Reads the first row of Bpartner..Info_Backup and checks two timestamps: Bak_DateTime for the
''' database backup and Bak_Manual for the external backup. It warns according to their age. A first
''' call (ReCheck False) uses Bp_Message_Box dialogs. On a Server installation, read through
''' Cls_RegisterIni, it may open FrmManualBackup and then call itself once with ReCheck True to
''' re-read the table. That repeat uses the Bp_Confirm routines and never opens the form again, so
''' the recursion stops at one level. Some paths stamp GETDATE() into the table, and a database
''' backup three or more days old kills the process.
''' </summary>
Public Class Cls_ManualBackup

    Public Sub Check_ManualBackup(Optional ByVal ReCheck As Boolean = False, Optional ByVal is_Must As Boolean = False)

        Dim dv As New DataView
        Dim Data_DateTime, Action_DateTime As Date
        Dim Time_Difference As TimeSpan
        Dim SqlStr As String
        Dim Elapsed_Str As String = ""
        Dim Installation_Type As String
        Dim Cls_Register As New Cls_RegisterIni

        Try

            ' Read before the query so that a failure loading Register.ini also lands in the Catch
            ' block; the value is compared with "Server" case-insensitively below.
            Installation_Type = Cls_Register.Get_Installation_Type

            SqlStr = "Select * from Bpartner..Info_Backup with (nolock)"

            ' Dropping the cached table first makes Fill_DataSet load fresh rows, which the
            ' recursive recheck needs to see what FrmManualBackup changed.
            Con.Remove_DataTable("Info_Backup_status", False)

            Con.Fill_DataSet(SqlStr, "Info_Backup_status", False)

            dv = New DataView(Con.Con_DataSet.Tables("Info_Backup_status"), "", "", DataViewRowState.CurrentRows)

            ' With no row nothing is shown or updated; only row 0 is read even if the table holds
            ' more.
            If dv.Count > 0 Then

                ' A null column cannot convert to Date, so such a row goes to the Catch block
                ' instead of the checks below.
                Action_DateTime = dv(0)("Bak_DateTime")
                Data_DateTime = dv(0)("Bak_Manual")

                ' A year of 1900 takes the Else branch that reports this backup as never taken.
                If Year(Action_DateTime) <> 1900 Then

                    ' The elapsed text lists only non-zero parts, e.g. 3 days, 4 hours, 0 minutes,
                    ' 12 seconds gives " 3 Days 4 Hours 12 Seconds Old" followed by the stamp in
                    ' brackets.
                    Time_Difference = Date.Now.Subtract(Action_DateTime)
                    Elapsed_Str = ""
                    If Time_Difference.Days <> 0 Then Elapsed_Str = Elapsed_Str & " " & Time_Difference.Days & " Days"
                    If Time_Difference.Hours <> 0 Then Elapsed_Str = Elapsed_Str & " " & Time_Difference.Hours & " Hours"
                    If Time_Difference.Minutes <> 0 Then Elapsed_Str = Elapsed_Str & " " & Time_Difference.Minutes & " Minutes"
                    If Time_Difference.Seconds <> 0 Then Elapsed_Str = Elapsed_Str & " " & Time_Difference.Seconds & " Seconds"
                    Elapsed_Str = Elapsed_Str & " Old"
                    Elapsed_Str = Elapsed_Str & "    (" & Format$(Action_DateTime, "dd MMM yyyy hh:mm:ss") & ")"

                    ' Three or more whole days is fatal: the message is shown and the process is
                    ' killed, so the milder check below only acts on ages under three days.
                    If Time_Difference.Days >= 3 Then

                        SqlStr = "<SIZE=10>"
                        SqlStr = SqlStr & "Database Backup is more than " & Time_Difference.Days & " day's old " & vbLf & vbLf & "<B><COLOR=RED>" & Elapsed_Str & "</COLOR></B>"
                        SqlStr = SqlStr & vbLf & vbLf & "<COLOR=RED>Please check backup is running in SERVER system.</COLOR>"
                        SqlStr = SqlStr & "</SIZE>"

                        If Not ReCheck Then
                            Dim Msg As New Bp_Message_Box
                            Msg.Show_Msg(SqlStr, "Database Backup", MessageBoxIcon.Error)
                            Msg.ShowDialog()
                        Else
                            Bp_Confirm_Dialogue(SqlStr, "Database Backup", MessageBoxIcon.Error)
                        End If

                        System.Diagnostics.Process.GetCurrentProcess.Kill()

                    End If

                    ' Warns from 8 hours up, e.g. 0 days 9 hours warns while 0 days 7 hours 59
                    ' minutes passes silently; Days >= 1 covers ages where Hours has wrapped back
                    ' below 8.
                    If Time_Difference.Days >= 1 Or Time_Difference.Hours >= 8 Then

                        SqlStr = "<SIZE=10>"
                        SqlStr = SqlStr & "Database Backup is more than " & Time_Difference.Days & " day's old " & vbLf & vbLf & "<B><COLOR=RED>" & Elapsed_Str & "</COLOR></B>"
                        SqlStr = SqlStr & vbLf & vbLf & "<COLOR=RED>Please check backup is running in SERVER system.</COLOR>"
                        SqlStr = SqlStr & "</SIZE>"

                        If Not ReCheck Then
                            Dim Msg As New Bp_Message_Box
                            Msg.Show_Msg(SqlStr, "Database Backup", MessageBoxIcon.Exclamation)
                            Msg.ShowDialog()
                        Else
                            Bp_Confirm_Dialogue(SqlStr, "Database Backup", MessageBoxIcon.Exclamation)
                        End If

                    End If

                Else

                    SqlStr = "<SIZE=10>"
                    SqlStr = SqlStr & "<B><COLOR=RED>Database Backup not yet taken</COLOR></B>"
                    SqlStr = SqlStr & vbLf & vbLf & "<COLOR=RED>Please check backup is running in SERVER system.</COLOR>"
                    SqlStr = SqlStr & "</SIZE>"

                    If Not ReCheck Then
                        Dim Msg As New Bp_Message_Box
                        Msg.Show_Msg(SqlStr, "Database Backup", MessageBoxIcon.Error)
                        Msg.ShowDialog()
                    Else
                        Bp_Confirm(SqlStr, "Database Backup", MessageBoxIcon.Error)
                    End If

                    ' Stamping the current server time means later runs measure age from this
                    ' moment, so the "not yet taken" message appears once before the normal age
                    ' rules apply.
                    Con.Execute("Update Info_Backup set Bak_DateTime = GETDATE()")

                End If

                ' The external backup repeats the same elapsed-text steps, but its thresholds are
                ' one and three days with no hour-level warning.
                If Year(Data_DateTime) <> 1900 Then

                    Time_Difference = Date.Now.Subtract(Data_DateTime)
                    Elapsed_Str = ""
                    If Time_Difference.Days <> 0 Then Elapsed_Str = Elapsed_Str & " " & Time_Difference.Days & " Days"
                    If Time_Difference.Hours <> 0 Then Elapsed_Str = Elapsed_Str & " " & Time_Difference.Hours & " Hours"
                    If Time_Difference.Minutes <> 0 Then Elapsed_Str = Elapsed_Str & " " & Time_Difference.Minutes & " Minutes"
                    If Time_Difference.Seconds <> 0 Then Elapsed_Str = Elapsed_Str & " " & Time_Difference.Seconds & " Seconds"

                    Elapsed_Str = Elapsed_Str & " Old"

                    Elapsed_Str = Elapsed_Str & "    (" & Format$(Data_DateTime, "dd MMM yyyy hh:mm:ss") & ")"

                    If Time_Difference.Days >= 3 Then

                        SqlStr = "<SIZE=10>"
                        SqlStr = SqlStr & "External Backup is more than " & Time_Difference.Days & " day's old " & vbLf & vbLf & "<B><COLOR=RED>" & Elapsed_Str & "</COLOR></B>"
                        SqlStr = SqlStr & vbLf & vbLf & "<COLOR=RED>Please take external backup in SERVER system.</COLOR>"
                        SqlStr = SqlStr & "</SIZE>"

                        If Not ReCheck Then
                            Dim Msg As New Bp_Message_Box
                            Msg.Show_Msg(SqlStr, "External Backup", MessageBoxIcon.Error)
                            Msg.ShowDialog()
                        Else
                            Bp_Confirm(SqlStr, "External Backup", MessageBoxIcon.Error)
                        End If


                        ' Only a first call on a Server installation opens FrmManualBackup and
                        ' rechecks; in that recheck ReCheck is True, so a backup still three days
                        ' old falls to the Else and kills the process only when is_Must is set.
                        If Installation_Type.ToUpper = "Server".ToUpper And Not ReCheck Then
                            Dim ManualBackup As New FrmManualBackup
                            ManualBackup.ShowDialog()
                            Me.Check_ManualBackup(True, is_Must)
                        Else
                            If is_Must = True Then
                                System.Diagnostics.Process.GetCurrentProcess.Kill()
                            End If
                        End If

                    ElseIf Time_Difference.Days >= 1 Then

                        SqlStr = "<SIZE=10>"
                        SqlStr = SqlStr & "External Backup is more than " & Time_Difference.Days & " day's old " & vbLf & vbLf & "<B><COLOR=RED>" & Elapsed_Str & "</COLOR></B>"
                        SqlStr = SqlStr & vbLf & vbLf & "<COLOR=RED>Please take external backup in SERVER system.</COLOR>"
                        SqlStr = SqlStr & "</SIZE>"

                        If Not ReCheck Then
                            Dim Msg As New Bp_Message_Box
                            Msg.Show_Msg(SqlStr, "External Backup", MessageBoxIcon.Error)
                            Msg.ShowDialog()
                        Else
                            Bp_Confirm(SqlStr, "External Backup", MessageBoxIcon.Error)
                        End If

                        ' For one or two days the form is offered without a recheck, and nothing
                        ' is killed.
                        If Installation_Type.ToUpper = "Server".ToUpper And Not ReCheck Then
                            Dim ManualBackup As New FrmManualBackup
                            ManualBackup.ShowDialog()
                        End If

                    End If

                Else

                    SqlStr = "<SIZE=10>"
                    SqlStr = SqlStr & "<B><COLOR=RED>External Backup not yet taken</COLOR></B>"
                    SqlStr = SqlStr & vbLf & vbLf & "<COLOR=RED>Please take external backup in SERVER system.</COLOR>"
                    SqlStr = SqlStr & "</SIZE>"

                    If Not ReCheck Then
                        Dim Msg As New Bp_Message_Box
                        Msg.Show_Msg(SqlStr, "External Backup", MessageBoxIcon.Error)
                        Msg.ShowDialog()
                    Else
                        Bp_Confirm(SqlStr, "External Backup", MessageBoxIcon.Error)
                    End If


                    ' Non-server installations, and the recheck after the form, stamp Bak_Manual
                    ' with the current time instead, so the next run applies the normal age rules.
                    If Installation_Type.ToUpper = "Server".ToUpper And Not ReCheck Then
                        Dim ManualBackup As New FrmManualBackup
                        ManualBackup.ShowDialog()
                        Me.Check_ManualBackup(True, is_Must)
                    Else
                        Con.Execute("Update Info_Backup set Bak_Manual = GETDATE()")
                    End If

                End If
            End If

        Catch ex As Exception
            ' Any failure (query, date conversion, registry file) shows the uppercased message and
            ' ends the program only when the caller passed is_Must.
            MyMsg.Show_Msg(ex.Message.ToUpper, "External Backup", MessageBoxIcon.Exclamation)
            If is_Must Then System.Diagnostics.Process.GetCurrentProcess.Kill()
        End Try
    End Sub
End Class
