' Builds the updater window in code and then prepares it for use. DeisgnForm first sizes and
' colours the panels, grids, labels and buttons, chaining each position off the one before. It
' then takes the install path from the command line or the uninstall registry entries and opens
' the patch and licence connections. Next it runs the licence check and shows the database version
' beside the updater's own version. The order is fixed: the path must be known before the
' connections open, and Display_Status reads through Con_Patch. OK and Cancel share Button_Click,
' and pressing Delete in Dgv sends a kill request for the chosen row.
Imports System.Drawing.Drawing2D

Partial Public Class FrmServicePack
    Inherits System.Windows.Forms.Form

    Private Sub DeisgnForm()

        SetColor()

        OK.BackColor = UserColourTextBackColor
        Cancel.BackColor = UserColourTextBackColor
        Me.Text = "Relax Updates"
        Me.Icon = My.Resources.Relax

        With Pan_Top
            .Top = 0
            .Left = 0
            ' The panel is one pixel narrower than the client area; the bottom and fill panels
            ' copy this width and left edge.
            .Width = Me.ClientSize.Width - 1 - .Left
            .Height = 50
            .BorderStyle = BorderStyle.None
            .BackColor = UserColourGridBackSelectColor
            .BackColour1 = UserColourGridBackSelectColor
            .BackColour2 = UserColourBackColor
            .GradientMode = LinearGradientMode.Horizontal
            AddHandler .Paint, AddressOf Pan_Top_Paint
        End With


        With Pan_Bot
            .Left = Pan_Top.Left
            .Width = Pan_Top.Width
            .Height = 40
            .Top = Me.ClientSize.Height - .Height
            .BackColor = UserColourTextBackColor
            .BackColour1 = UserColourTextBackColor
            .BackColour2 = UserColourBackColor
            .GradientMode = LinearGradientMode.Vertical
        End With

        With Pan_fill
            ' Starting one pixel inside the top panel and running one pixel into the bottom panel
            ' hides the seams. With a client height of 400, Pan_Bot.Top is 360, this Top is 49,
            ' and the height is 360 - 49 + 1 = 312.
            .Top = Pan_Top.Top + Pan_Top.Height - 1
            .Left = Pan_Top.Left
            .Width = Pan_Top.Width
            .Height = Pan_Bot.Top - .Top + 1
            .BackColor = UserColourTextBackColor
            .BackColour1 = UserColourTextBackColor
            .BackColour2 = UserColourTextBackColor
            .GradientMode = LinearGradientMode.Vertical
        End With

        With PictureBox1
            .Left = 3
            ' The picture takes 40% of the fill panel's width at a fixed aspect ratio and is
            ' centred vertically. A 500-pixel-wide panel gives a 200 x 112 picture.
            .Width = Pan_fill.ClientSize.Width * 0.4
            .Height = .Width * 0.56 ' 45 / 80
            .Top = (Pan_fill.ClientSize.Height - .Height) / 2
            .SizeMode = PictureBoxSizeMode.StretchImage
        End With

        With Pan_Sp
            .Left = PictureBox1.Left + PictureBox1.Width + 4
            .Top = 3
            .Width = Pan_fill.ClientSize.Width - .Left
        End With


        With RtbTitle
            .Parent = Pan_fill
            ' LblRestart's own Left offset is added to Pan_Sp's Left.
            .Left = Pan_Sp.Left + LblRestart.Left
            .Top = Pan_Sp.Top + Pan_Sp.Height
            .Width = Pan_fill.Width - .Left
            .Height = 72
            .BackColor = UserColourTextBackColor
            .TabStop = False
            .ReadOnly = True

        End With


        With Pan_Sp_Below
            .Left = RtbTitle.Left
            .Top = RtbTitle.Top + RtbTitle.Height
            .Width = RtbTitle.Width
            ' Subtracting Pan_Sp.Top leaves a bottom margin equal to Pan_Sp's 3-pixel top margin.
            .Height = Pan_fill.ClientSize.Height - .Top - Pan_Sp.Top
        End With

        With Cancel
            .Height = 23
            .Width = 94
            ' Cancel sits 4 pixels above the bottom edge of Pan_Bot and 6 pixels from its right
            ' edge. OK copies its size and sits 9 pixels to its left.
            .Top = Pan_Bot.ClientSize.Height - .Height - 4
            .Left = Pan_Bot.ClientSize.Width - .Width - 6
            AddHandler .Click, AddressOf Button_Click
        End With

        With OK
            .Height = Cancel.Height
            .Width = Cancel.Width
            .Top = Cancel.Top
            .Left = Cancel.Left - .Width - 9
            AddHandler .Click, AddressOf Button_Click
        End With

        With RtbLog
            ' RtbLog, Dgv and Dgv_Log all fill Pan_Sp_Below with the same bounds, so they sit on
            ' top of each other. Only Dgv_Log starts out visible.
            .Parent = Pan_Sp_Below
            .Top = 0
            .Left = 0
            .Width = Pan_Sp_Below.ClientSize.Width - (.Left * 2)
            .Height = Pan_Sp_Below.ClientSize.Height - .Top
            .BackColor = UserColourTextBackColor
            .ScrollBars = RichTextBoxScrollBars.None
            .WordWrap = False
            .TabStop = False
            .ReadOnly = True
            .Visible = False
        End With


        With Dgv
            .Parent = Pan_Sp_Below
            ' Dgv_KeyDown compares against this Name to tell which grid raised the key event.
            .Name = "Dgv"
            .Top = 0
            .Left = 0
            .Width = Pan_Sp_Below.ClientSize.Width - (.Left * 2)
            .Height = Pan_Sp_Below.ClientSize.Height - .Top
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .EnableHeadersVisualStyles = False
            .ColumnHeadersHeight = 40
            .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            .CellBorderStyle = DataGridViewCellBorderStyle.None
            .BorderStyle = BorderStyle.None
            .Font = New Font("verdana", 9, FontStyle.Regular)
            .MultiSelect = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            .RowTemplate.MinimumHeight = 30
            .ScrollBars = ScrollBars.None
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .StandardTab = True
            .ColumnHeadersDefaultCellStyle.BackColor = UserColourTextBackColor
            .ColumnHeadersDefaultCellStyle.ForeColor = UserColourTextForeColor
            .RowHeadersDefaultCellStyle.BackColor = UserColourTextBackColor
            .RowHeadersDefaultCellStyle.ForeColor = UserColourTextBackColor
            .RowHeadersDefaultCellStyle.SelectionBackColor = UserColourTextBackColor
            .RowHeadersDefaultCellStyle.SelectionForeColor = UserColourTextBackColor
            .RowsDefaultCellStyle.BackColor = UserColourTextBackColor
            .RowsDefaultCellStyle.ForeColor = UserColourTextForeColor
            .RowsDefaultCellStyle.SelectionBackColor = UserColourTextBackColor
            .RowsDefaultCellStyle.SelectionForeColor = Color.OrangeRed
            .BackgroundColor = UserColourTextBackColor
            .GridColor = UserColourGridLineColor
            .ColumnCount = 1
            ' One row must exist before row 0's height can be set. Raising RowCount to 10
            ' afterwards adds rows built from the template with its 30-pixel minimum height.
            .RowCount = 1
            .Rows(0).Height = .RowTemplate.MinimumHeight
            With .Columns(0)
                .Name = "Zero"
                .HeaderText = "Sno"
                ' The single column spans the whole grid width, and horizontal scrolling is
                ' switched off.
                .Width = Dgv.Width
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .ReadOnly = True
            End With
            .RowCount = 10

            .Visible = False
            AddHandler Dgv.KeyDown, AddressOf Dgv_KeyDown
        End With

        With Dgv_Log
            .Parent = Pan_Sp_Below
            .Name = "Dgv_Log"
            .Top = 0
            .Left = 0
            .Width = Pan_Sp_Below.ClientSize.Width - (.Left * 2)
            .Height = Pan_Sp_Below.ClientSize.Height - .Top
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .EnableHeadersVisualStyles = False
            .ColumnHeadersHeight = 40
            .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 9, FontStyle.Bold)
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            .CellBorderStyle = DataGridViewCellBorderStyle.None
            .BorderStyle = BorderStyle.None
            .Font = New Font("verdana", 9, FontStyle.Regular)
            .MultiSelect = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            .RowTemplate.MinimumHeight = 30
            .ScrollBars = ScrollBars.None
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .StandardTab = True
            .ColumnHeadersDefaultCellStyle.BackColor = UserColourTextBackColor
            .ColumnHeadersDefaultCellStyle.ForeColor = UserColourTextForeColor
            .RowHeadersDefaultCellStyle.BackColor = UserColourTextBackColor
            .RowHeadersDefaultCellStyle.ForeColor = UserColourTextBackColor
            .RowHeadersDefaultCellStyle.SelectionBackColor = UserColourTextBackColor
            .RowHeadersDefaultCellStyle.SelectionForeColor = UserColourTextBackColor
            .RowsDefaultCellStyle.BackColor = UserColourTextBackColor
            .RowsDefaultCellStyle.ForeColor = UserColourTextForeColor
            .RowsDefaultCellStyle.SelectionBackColor = UserColourTextBackColor
            .RowsDefaultCellStyle.SelectionForeColor = Color.OrangeRed
            .BackgroundColor = UserColourTextBackColor
            .GridColor = UserColourGridLineColor
            .ColumnCount = 1
            .RowCount = 1
            .Rows(0).Height = .RowTemplate.MinimumHeight
            With .Columns(0)
                .Name = "Zero"
                .HeaderText = "Status"
                ' The column width is taken from Dgv, which has the same bounds as this grid.
                .Width = Dgv.Width
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .ReadOnly = True
            End With
            ' The status grid starts with no rows.
            .RowCount = 0
            .Visible = True
        End With

        With LblRestart
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .ForeColor = Color.Gray
            AddHandler .MouseHover, AddressOf Lbl_MouseHover
            AddHandler .Click, AddressOf Lbl_Click
        End With

        With Lbl_Version
            .Font = New Font("Verdana", 11, FontStyle.Bold)
        End With

        With Lbl_VerFrom
            ' The from, separator and to labels are chained left to right. Each Left is the
            ' previous label's Left plus its Width, using the widths the labels have at this
            ' point.
            .Left = Lbl_Version.Left
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .ForeColor = Color.OrangeRed
        End With

        With Lbl_Versplit
            .Left = Lbl_VerFrom.Left + Lbl_VerFrom.Width
            .Font = New Font("Verdana", 8, FontStyle.Regular)
        End With

        With Lbl_Verto
            .Left = Lbl_Versplit.Left + Lbl_Versplit.Width
            .TextAlign = ContentAlignment.MiddleRight
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .ForeColor = Color.OrangeRed
        End With

        With Lbl_Status
            .Text = ""
        End With


        ' App_Path is the folder of the running executable, which is where Display_Status reads
        ' Relax_Updates.ini. It can differ from MyAppPath, the product's install folder.
        App_Path = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location())


        Get_Command_Line()

        ' A command-line argument takes priority, and the registry search runs only when none was
        ' given. If no path is found and Relax_Data_Updates is False, setup stops here: no
        ' connection is opened and no status is shown.
        If MyAppPath = String.Empty Then MyAppPath = Get_Installed_Path()
        If MyAppPath = String.Empty And Relax_Data_Updates = False Then Exit Sub

        ' Only one trailing backslash is removed, so "C:\BP\" becomes "C:\BP". An empty path stays
        ' empty.
        If Microsoft.VisualBasic.Right(MyAppPath, 1) = "\" Then MyAppPath = Microsoft.VisualBasic.Left(MyAppPath, MyAppPath.Length - 1)


        ''''''''''''''''''''''' REGISTRY'''''''''''''''''''''
        Cls_Register.Registry_File_Path = MyAppPath
        '''''''''''''''''''''''''''''''''''''''''''''''''''''

        Start_Connection()


        ''''''''''''''''''''' LICENCE ''''''''''''''''''''
        MyLic.License_File_Path = MyAppPath
        ' The licence object needs its path, file name and connection before
        ' Check_Updates_Validity is called. Because Con_Lic is assigned here, Start_Connection
        ' must already have run.
        MyLic.License_File_Name = "License.ini"
        MyLic.License_Connection = Con_Lic

        MyLic.Check_Updates_Validity()

        Display_Status()
    End Sub

    Private Sub Start_Connection()

        ' Both connections get the same connection string. With Relax_Data_Updates set, it targets
        ' the fixed local instance .\BPS; otherwise the server and password come from
        ' Cls_Register, whose Registry_File_Path DeisgnForm sets beforehand. An exception from
        ' Open is not caught in this method.
        With Con_Patch
            If Relax_Data_Updates = True Then
                .ServerConnection = "Data Source=.\BPS;Initial Catalog=BPartner;User ID=sa;Password=YOUR_PASSWORD"
            Else
                .ServerConnection = "Data Source=" & Cls_Register.Get_Server_DataSource & ";Initial Catalog=BPartner;User ID=sa;Password=" & Cls_Register.Get_Server_Password
            End If
            .Open()

        End With


        With Con_Lic
            If Relax_Data_Updates = True Then
                .ServerConnection = "Data Source=.\BPS;Initial Catalog=BPartner;User ID=sa;Password=YOUR_PASSWORD"
            Else
                .ServerConnection = "Data Source=" & Cls_Register.Get_Server_DataSource & ";Initial Catalog=BPartner;User ID=sa;Password=" & Cls_Register.Get_Server_Password
            End If
            .Open()

        End With
    End Sub

    Private Sub Display_Status()


        With ClsIni
            ' The updater's own version numbers come from the ini file in the executable's folder.
            ' The database's version comes from the Info_Version table, so the two labels show the
            ' upgrade from one version to the other.
            .Load(App_Path & "\" & "Relax_Updates.ini", False)
            Rlx_Version = .GetKeyValue("Version", "Number")
            Rlx_Base_Version = .GetKeyValue("Version", "Relax_Base_Version")


            Db_Version = Con_Patch.GetValue("Select Ver_Cur from Info_Version").ToString().Trim

            ' Appending "" turns a Nothing result into an empty string before Trim and ToUpper.
            Outlet_Type = Trim(Con_Patch.GetValue("Select Outlet_Type from Info_Outlet") & "").ToUpper
            Lbl_VerFrom.Text = Db_Version
            Lbl_Verto.Text = Rlx_Version
        End With

    End Sub

    ''' <summary>
    ''' Each dot-separated part is zero-padded on the left and cut to its last four characters, and
    ''' the pieces are joined and returned as a Long. "1.2.30" becomes "0001" "0002" "0030", which
    ''' is 100020030. A part longer than four characters keeps only its last four.
    ''' </summary>
    Private Function Version_Convert(ByVal Version_No As String) As Long
        Dim T_Version_No As String = ""
        For I As Integer = 0 To Version_No.Split(".").ToArray.Count - 1
            T_Version_No &= Microsoft.VisualBasic.Right(New String("0", 4) & Version_No.Split(".").ToArray(I), 4)
        Next

        Return T_Version_No
    End Function

    Private Sub Get_Command_Line()
        ' Every non-empty argument overwrites MyAppPath, so the last one wins. Any argument also
        ' clears Relax_Data_Updates and hides LblRestart. With no arguments, nothing here changes.
        For Each CommandLine As String In My.Application.CommandLineArgs
            If CommandLine <> String.Empty Then
                Relax_Data_Updates = False
                LblRestart.Visible = False
                MyAppPath = CommandLine
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the InstallLocation of the first uninstall entry whose DisplayName contains BPARTNER
    ''' in any case. It searches the native view first, then Wow6432Node, skipping an entry that cannot
    ''' be opened. It returns an empty string when nothing matches or on any exception.
    ''' </summary>
    Private Function Get_Installed_Path() As String

        Try
            Dim Path As String = Nothing
            Using reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall")
                Dim i As Integer = 0
                For Each k As String In reg.GetSubKeyNames
                    Using subkey As Microsoft.Win32.RegistryKey = Open_Uninstall_SubKey(reg, k)

                        ' Entries missing either value, or with an empty InstallLocation, are
                        ' skipped, and the loop moves on to the next one.
                        If subkey IsNot Nothing AndAlso (subkey.GetValue("DisplayName") IsNot Nothing And subkey.GetValue("InstallLocation") IsNot Nothing) Then
                            If InStr(subkey.GetValue("DisplayName").ToString.ToUpper, "BPartner".ToUpper) > 0 Then
                                If subkey.GetValue("InstallLocation") <> "" Then
                                    Return subkey.GetValue("InstallLocation")
                                End If
                            End If
                        End If
                    End Using
                    i = i + 1
                Next
            End Using

            ' This 32-bit view is reached only when the native view had no match.
            Using reg_1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall\")
                Dim i_1 As Integer = 0
                For Each k As String In reg_1.GetSubKeyNames
                    Using subkey_1 As Microsoft.Win32.RegistryKey = Open_Uninstall_SubKey(reg_1, k)

                        If subkey_1 IsNot Nothing AndAlso (subkey_1.GetValue("DisplayName") IsNot Nothing And subkey_1.GetValue("InstallLocation") IsNot Nothing) Then
                            If InStr(subkey_1.GetValue("DisplayName").ToString.ToUpper, "BPartner".ToUpper) > 0 Then
                                If subkey_1.GetValue("InstallLocation") <> "" Then
                                    Return subkey_1.GetValue("InstallLocation")
                                End If
                            End If
                        End If
                    End Using
                    i_1 = i_1 + 1
                Next
            End Using

            Return ""
        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Opens one uninstall entry; gives Nothing when it cannot be opened (access denied), so the
    ''' search goes on with the next entry and the other hive.
    ''' </summary>
    Private Function Open_Uninstall_SubKey(ByVal reg As Microsoft.Win32.RegistryKey, ByVal k As String) As Microsoft.Win32.RegistryKey
        Try
            Return reg.OpenSubKey(k)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Private Sub Dgv_KeyDown(ByVal Sender As Object, ByVal e As KeyEventArgs)
        Try
            Dim MyDgv As DataGridView = DirectCast(Sender, DataGridView)
            ' On Delete, the first cell of the current row plus " = Kill" goes to Kill_App, and a
            ' cell holding "abc" gives "abc = Kill". The row is removed only after Kill_App
            ' returns. If there is no current row or Kill_App throws, the exception is swallowed
            ' and the grid is left unchanged.
            If e.KeyCode = Keys.Delete Then
                If MyDgv.Name = Dgv.Name Then
                    Kill_App(MyDgv.Item(0, MyDgv.CurrentRow.Index).Value & " = Kill")
                    MyDgv.Rows.RemoveAt(MyDgv.CurrentRow.Index)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Buttons are told apart by Name through late binding on sender, which compiles only with
    ''' Option Strict Off. Exceptions from Apply_Patch are shown in a message box.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)

        Try


            With sender

                If .name = OK.Name Then
                    Apply_Patch()
                ElseIf .name = Cancel.Name Then
                    ' After the form is disposed, End terminates the whole process immediately,
                    ' not just this window.
                    Me.Dispose()
                    End
                End If


            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Button_Click", ex)
        End Try
    End Sub
End Class
