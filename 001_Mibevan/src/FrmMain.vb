' Runs the main window's toolbar actions, downloads an update package in the background, and loads
' outlet settings from the database. Obj_Click routes every toolbar click by comparing the
' sender's Name to known items. The update item starts BackgroundWorker1, and the download button
' cancels it. The worker streams the file to disk and sends progress and completion to the UI
' thread through Invoke and the two delegates, so ChangeTexts and DownloadComplete only touch
' controls on that thread. Obj_MouseHover and Obj_MouseLeave swap the favourite icon to show
' whether the active child window is already a favourite.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports Bp_Panel
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.ComponentModel

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Dim Temp_DataView As DataView
    Dim MnuSearch_Dv As DataView
    Dim PanelDown As Panel
    Dim Mnu_Colour As System.Windows.Forms.ToolStripSplitButton
    Dim Mnu_Favourite As System.Windows.Forms.ToolStripSplitButton
    Dim Mnu_Search As System.Windows.Forms.ToolStripButton
    Dim Mnu_Updates As System.Windows.Forms.ToolStripSplitButton
    Dim Mnu_DownLblSize As System.Windows.Forms.ToolStripLabel
    Dim Mnu_DownLblSpeed As System.Windows.Forms.ToolStripLabel
    Dim Mnu_DownPBar As System.Windows.Forms.ToolStripProgressBar
    Dim Mnu_DownBtn As System.Windows.Forms.ToolStripButton
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Routes by sender.Name. Items whose Name equals New_Updates_Path or New_RelNotes_Path open
    ''' that path with its last "/" segment removed, so "a/b/setup.zip" opens "a/b/".
    ''' </summary>
    Private Sub Obj_Click(sender As Object, e As EventArgs)
        Try
            If sender.name = Mnu_Search.Name Then
                Dim Frm As Cls_Lov = New Cls_Lov
                With Frm
                    .Visible = False
                    .Sql_DataView = MnuSearch_Dv
                    .Column_Width = "0,0.5,0.5"
                    .Column_Caption = ",Menu,Under Menu"
                    .Column_Sort = "menu_caption"
                    .Column_Sort_Order = ""
                    .DataTableName = "Menu_Search"
                    .Title = "Select Menu ..."
                    .Skip_Selection = True
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                    ' The dialog is sized from the main client area and centred. A 1000x800 client
                    ' gives a 550x560 dialog at left 225, top 120.
                    .Height = Me.ClientSize.Height * 0.7
                    .Width = Me.ClientSize.Width * 0.55
                    .Top = (Me.ClientSize.Height - .Height) / 2
                    .Left = (Me.ClientSize.Width - .Width) / 2
                    .Search_Text = ""
                    .ShowDialog(Me)
                    Dim Dv As DataGridViewRow = .Result
                    If Not (Dv Is Nothing) Then
                        ' The chosen row's menu_id opens that menu. If the dialog closes with no
                        ' row, nothing is opened.
                        Call_Menu(Val(Dv.Cells("menu_id").Value & ""), False, 0, 0, 0)
                    End If
                    ' Clears any filter on the shared menu view, so the next search starts
                    ' unfiltered.
                    MnuSearch_Dv.RowFilter = ""
                End With
            ElseIf sender.name = Mnu_Favourite.Name Then
                'Favourite Menu
                Dim bp As Form = Form.ActiveForm
                If bp.ActiveMdiChild Is Nothing = False Then
                    ' The child window's Tag holds its menu id. Passing the negation of the
                    ' current favourite state makes the click a toggle: add if absent, remove if
                    ' present.
                    Create_FavMenu(Val(bp.ActiveMdiChild.Tag), Not Chk_FavMenu_Avail(Val(bp.ActiveMdiChild.Tag)))
                End If
                bp = Nothing
                ' Puts back the neutral icon after the toggle, because the hover icon now shows
                ' the old state.
                Obj_MouseLeave(sender, e)
            ElseIf sender.name = Mnu_Updates.Name Then
                ' The comparison ignores case, so "server" or "SERVER" also allows updates.
                If Instal_Type.ToUpper <> "Server".ToUpper Then
                    Bp_Confirm("<SIZE=10><COLOR=Red><B>Updates cannot be done in client machine ...</B></COLOR></SIZE>", "Updates", MessageBoxIcon.Information, 1, "&Ok")
                    Exit Sub
                End If
                ' Any form open besides this one blocks the update.
                If Application.OpenForms.Count > 1 Then
                    Bp_Confirm("<SIZE=10><COLOR=Red><B>Please close all the screens before run updates ...</B></COLOR></SIZE>", "Updates", MessageBoxIcon.Information, 1, "&Ok")
                    Exit Sub
                End If
                Dim Result As MsgBoxResult = Bp_Confirm("<SIZE=10><COLOR=Red><B>Make sure all clients are closed before start downloading</B></COLOR></SIZE>" & vbLf & vbLf & _
                            "<SIZE=10>Do you want to download updates <B>" & Mnu_Updates.Text & "</B> ?</SIZE>", "Updates", MessageBoxIcon.Question, 2, "&Yes", "&No")
                If Result = MsgBoxResult.Yes Then
                    BackgroundWorker1.RunWorkerAsync()
                End If
            ElseIf sender.name = Mnu_DownBtn.Name Then
                ' Sets CancellationPending, which the download loop checks before each read.
                BackgroundWorker1.CancelAsync()
            ElseIf sender.name = Mnu_Colour.Name Then
                Dim oForm As New FrmColourTheme
                oForm.ShowDialog()
                If oForm.DialogResult = Windows.Forms.DialogResult.OK Then
                    Create_DefColour(oForm.Result)
                End If
                oForm.Close()
                oForm.Dispose()
            ElseIf sender.name = New_Updates_Path Then
                Dim Cls As New Process
                Process.Start(Replace(New_Updates_Path, New_Updates_Path.Split("/").ToArray(New_Updates_Path.Split("/").ToArray().Length - 1), ""))
                Cls.Dispose()
            ElseIf sender.name = New_RelNotes_Path Then
                Dim Cls As New Process
                Process.Start(Replace(New_RelNotes_Path, New_RelNotes_Path.Split("/").ToArray(New_RelNotes_Path.Split("/").ToArray().Length - 1), ""))
                Cls.Dispose()
            ElseIf InStr(sender.Name, "Color_") > 0 Then
                ' Colour items carry their theme value in Tag and apply it directly, without the
                ' theme dialog.
                Create_DefColour(sender.tag)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the remove icon when the active child's menu is already a favourite and the add icon
    ''' otherwise. With no active child the icon is left unchanged.
    ''' </summary>
    Private Sub Obj_MouseHover(sender As Object, e As EventArgs)
        Try
            With Mnu_Favourite
                Dim bp As Form = Form.ActiveForm
                If bp.ActiveMdiChild Is Nothing = False Then
                    If Chk_FavMenu_Avail(Val(bp.ActiveMdiChild.Tag)) = True Then
                        .Image = My.Resources.favourite_remove
                    Else
                        .Image = My.Resources.favourite_add
                    End If
                End If
                bp = Nothing
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_MouseHover", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Obj_MouseLeave(sender As Object, e As EventArgs)
        Try
            With Mnu_Favourite
                .Image = My.Resources.favourite
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_MouseLeave", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' These delegates let the worker thread call DownloadComplete and ChangeTexts on the UI thread
    ''' through Invoke.
    ''' </summary>
    Delegate Sub DownloadCompleteSafe(ByVal cancelled As Boolean, ByVal DownloadedFile As String)
    Delegate Sub ChangeTextsSafe(ByVal [length] As Long, ByVal [position] As Integer, ByVal [percent] As Integer, ByVal speed As Double)
    ''' <summary>
    ''' Hides the progress panel and reports the result. After a successful download that left a
    ''' file on disk, it starts that file maximized, then End stops this application immediately.
    ''' </summary>
    Public Sub DownloadComplete(ByVal cancelled As [Boolean], ByVal DownloadedFile As [String])
        If PanelDown.Visible = True Then PanelDown.Visible = False
        If cancelled Then
            ShowErrorMsg("Download aborted", "Download")
        Else
            ShowErrorMsg("Successfully downloaded!", "Download")
            If System.IO.File.Exists(DownloadedFile) Then
                Dim psi As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo()
                psi.FileName = Chr(34) & DownloadedFile & Chr(34)
                psi.WindowStyle = System.Diagnostics.ProcessWindowStyle.Maximized
                Dim p As System.Diagnostics.Process = New System.Diagnostics.Process()
                p.StartInfo = psi
                p.Start()
                End
            End If
        End If
    End Sub
    ''' <summary>
    ''' Converts raw byte counts to text. Position 5242880 of length 10485760 at 50% shows "5 MB of
    ''' 10MB (50%)". A speed of 204800 bytes/sec shows "200 KB/sec", and -1 means no speed has been
    ''' measured yet.
    ''' </summary>
    Public Sub ChangeTexts(ByVal [length] As Long, ByVal [position] As Integer, ByVal [percent] As Integer, ByVal speed As Double)
        Dim statusSize As String = ""
        Dim statusPercentage As String = ""
        Dim statusSpeed As String = ""
        statusSize = Math.Round(position / 1024 / 1024, 1) & " MB" & " of " & Math.Round(length / 1024 / 1024, 1) & "MB"
        statusPercentage = percent & "%"
        If speed = -1 Then
            statusSpeed = "calculating..."
        Else
            statusSpeed = Math.Round(speed / 1024, 2) & " KB/sec"
        End If
        Mnu_DownLblSize.Text = statusSize & " (" & statusPercentage & ")"
        Mnu_DownLblSpeed.Text = statusSpeed
        If PanelDown.Visible = False Then PanelDown.Visible = True
        ' percent must fall within the progress bar's range, or setting Value throws.
        Mnu_DownPBar.Value = percent
    End Sub
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' The menu item's Tag holds the download URL. The local file name is its last "/" segment.
        Dim filename As String = Mnu_Updates.Tag & ""
        Dim SplitIndex As Integer = filename.Split("/").ToArray().Count - 1
        Dim webClient As System.Net.HttpWebRequest
        Dim response As System.Net.HttpWebResponse
        Try
            filename = filename.Split("/").ToArray(SplitIndex)
            webClient = System.Net.WebRequest.Create(Mnu_Updates.Tag)
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12
            ' This second assignment overwrites the first, so only TLS 1.2 is in effect for the
            ' request.
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            response = webClient.GetResponse
        Catch ex As Exception
            ' If the request or response fails, the user is told to update manually, the updates
            ' folder is opened, and the worker returns without touching disk.
            ShowErrorMsg("<SIZE=10>An error occurred while downloading file. Possibe causes:" & vbLf & "1) File doesn't exist" & vbLf & "2) Remote server error" & vbLf & "3) " & ex.Message & "</SIZE>" & vbLf & vbLf & vbLf & "<SIZE=8><COLOR=RED>Please download <B>" & filename & "</B> and apply updates manually</COLOR></SIZE>", "Download")
            Dim Cls As New Process
            Process.Start(Replace(New_Updates_Path, New_Updates_Path.Split("/").ToArray(New_Updates_Path.Split("/").ToArray().Length - 1), ""))
            Cls.Dispose()
            Exit Sub
        End Try

        ' get total length of the file that will be downloaded
        Dim fileSize As Long = response.ContentLength

        ' create output pipe
        Dim outputStream As IO.FileStream

        ' Counts bytes received so far. As an Integer it limits the tracked size to about 2 GB.
        Dim downloadedCount As Integer

        ' invoke ChangeTexts() in main thread
        Dim changeTextsHandler As New ChangeTextsSafe(AddressOf ChangeTexts)
        ' Shows the panel with zero progress before the first read.
        Invoke(changeTextsHandler, fileSize, 0, 0, 0)

        ' The Finally block closes the response stream and the file on every exit path, including
        ' exceptions and cancellation.
        Try
        ' create outputStream
        outputStream = New IO.FileStream(MyappPath & "\" & filename, IO.FileMode.Create)

        ' i counts reads since the last speed sample, and periodBytes counts bytes since then.
        Dim i As Integer = 0
        Dim sw As New Stopwatch()
        Dim speed As Double = -1
        Dim periodBytes As Long = 0

        Do
            If Me.BackgroundWorker1.CancellationPending Then Exit Do
            sw.Start()

            ' Each pass reads at most 4096 bytes. Read may return fewer, and returns 0 at end of
            ' stream.
            Dim tmp() As Byte = New Byte(4096 - 1) {}

            ' read from file
            Dim curDownloaded As Integer = response.GetResponseStream().Read(tmp, 0, 4096)
            ' ContentLength is -1 when the server sends no length, so the percent test below falls
            ' back to 0. Example: 2048 of 8192 bytes gives 25.
            downloadedCount += curDownloaded

            ' calculate percentage
            Dim percent As Int16 = If(fileSize > 0, (downloadedCount * 100 / fileSize), 0)

            ' invoke ChangeTexts() in main thread, pass actual data
            Invoke(changeTextsHandler, fileSize, downloadedCount, percent, speed)

            ' check if file download has been completed
            If curDownloaded = 0 Then Exit Do

            ' Only the bytes actually read are written. Progress is reported before the zero
            ' check, so the last update shows the full count.
            outputStream.Write(tmp, 0, curDownloaded)
            periodBytes += curDownloaded

            sw.Stop()
            i += 1
            ' calculate download speed once every five reads
            If i >= 5 AndAlso sw.ElapsedMilliseconds > 0 Then
                ' Speed is bytes over elapsed seconds for the last five reads. 20480 bytes in 100
                ' ms gives 204800 bytes/sec.
                speed = periodBytes / (sw.ElapsedMilliseconds / 1000)
                periodBytes = 0
                sw.Reset()
                i = 0
            End If
        Loop
        Finally
        response.GetResponseStream().Close()
        ' outputStream stays Nothing if the FileStream constructor threw, hence the check.
        If outputStream IsNot Nothing Then outputStream.Close()
        End Try

        ' download finished, create a new DownloadCompleteSafe()...
        If Me.BackgroundWorker1.CancellationPending Then
            ' A cancelled download deletes the partial file before reporting the abort.
            System.IO.File.Delete(MyappPath & "\" & filename)
            Dim downloadCompleteHandler = New DownloadCompleteSafe(AddressOf Me.DownloadComplete)
            ' ... and invoke it in main thread
            Invoke(downloadCompleteHandler, True, MyappPath & "\" & filename)
        Else
            Dim downloadCompleteHandler = New DownloadCompleteSafe(AddressOf Me.DownloadComplete)
            ' ... and invoke it in main thread
            Invoke(downloadCompleteHandler, False, MyappPath & "\" & filename)
        End If
    End Sub
    ''' <summary>
    ''' Reads the first Info_Outlet row into the outlet globals and turns the outlet code into a tag
    ''' prefix. An outlet code of 0 or blank is treated as 1.
    ''' </summary>
    Private Sub Initialize_Variables()
        Try
            Sql = "Select Outlet_Code, Outlet_Type, Outlet_Place from Info_Outlet"
            Con.Remove_DataTable("Info_Outlet", False)
            Con.Fill_DataSet(Sql, "Info_Outlet", False)
            Temp_DataView = New DataView(Con_DataSet.Tables("Info_Outlet"), "", "", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                Inst_Module_Outlet_Type = If(Temp_DataView(0)("Outlet_Type").ToString(), "")
                Inst_Module_Outlet_Place = If(Temp_DataView(0)("Outlet_Place").ToString(), "")
                Config_Var_Outlet_Code_Value = CInt(Val(Temp_DataView(0)("Outlet_Code").ToString()))
                If Val(Config_Var_Outlet_Code_Value) = 0 Then Config_Var_Outlet_Code_Value = 1
                Config_Var_Variat_Tag_Prefix = GetExcel_Column_Name(Config_Var_Outlet_Code_Value)
                ' Tests the stored code, not the adjusted one, so a stored 0 skips the renumbering
                ' even though the prefix uses 1.
                If Val(If(Temp_DataView(0)("Outlet_Code").ToString(), "")) > 0 Then
                    ' When any 'Batch Dtl' reference is below 100000000, every 'Batch Dtl'
                    ' reference is raised by outlet code times 100000000. Code 3 turns reference
                    ' 42 into 300000042. This keeps each outlet's numbers in a separate range.
                    Sql = "IF Exists (select Ref_Number from Ref_Number where Ref_Type = 'Batch Dtl' and Ref_Number<100000000)"
                    Sql = Sql & " Update Ref_Number set Ref_Number = " & Config_Var_Outlet_Code_Value * 100000000 & " + Ref_Number where Ref_Type = 'Batch Dtl'"
                    Con.Execute(Sql)
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Initialize_Variables", ex, "", MsgBoxStyle.Critical)
        Finally
            ' Drops the cached table and disposes the view on both success and failure.
            Con.Remove_DataTable("Info_Outlet", False)
            If Temp_DataView IsNot Nothing Then Temp_DataView.Dispose()
        End Try
    End Sub
End Class
