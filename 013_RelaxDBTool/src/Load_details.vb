' Runs maintenance for a SQL Server instance from one form. It lists a fixed set of databases and
' lets the user tick one to check, repair or shrink it, restore it from a full plus a differential
' backup, attach it from data and log files, or move table data through a separate copy database.
' All SQL goes through one shared connection object, which is opened against master when the form
' loads. The mode buttons rearrange the restore panel and set Db_RestOrBack, and the panel's
' action button then acts on that value, so a mode button has to be clicked before the action
' button does anything. Errors appear in message boxes, and several paths also append them to a
' log file beside the executable.
Imports Relax_Connection
Imports System.Threading
Imports System.IO
Imports System.Reflection
Imports System.Data.SqlClient
Public Class Load_details

    Public dbname As String
    ''' <summary>
    ''' Receives the value of the progress query in rest_timer_Tick; nothing else on the form reads
    ''' it.
    ''' </summary>
    Dim perc As Integer = New Integer
    ''' <summary>
    ''' The single connection used by every query on the form; connection() points it at master
    ''' before any other method uses it.
    ''' </summary>
    Dim con As New ClsConnection
    ''' <summary>
    ''' Built in code rather than the designer and parented to the restore panel in Form1_Load; it
    ''' lists the hosts still connected to the database chosen for restore.
    ''' </summary>
    Dim dgcon As New DataGridView
    Dim lbldgcon As New Label
    Public app_path As String
    ''' <summary>
    ''' Set by ButAth_Click from the chosen data file and read by txtfull_TextChanged to find the
    ''' matching log file beside it.
    ''' </summary>
    Private filePath As String
    Private fileStream As FileStream
    ''' <summary>
    ''' Holds the trimmed data-file name between ButAth_Click and txtfull_TextChanged, which then
    ''' overwrites it with the full log-file path.
    ''' </summary>
    Private filename As String
    Private streamWriter As StreamWriter
    ''' <summary>
    ''' Mode of the restore panel's action button: 1 attach, 2 restore, 3 migrate. At 0 no mode
    ''' button has been clicked yet and butrestore_Click does nothing.
    ''' </summary>
    Private Db_RestOrBack As Integer = 0
    ''' <summary>
    ''' Name given to the database in sp_attach_db; it is taken from the data file name in
    ''' txtfull_TextChanged.
    ''' </summary>
    Private AtthDatabase As String
    Private WithEvents lblrestart As New Label
    Private rest_timer As System.Threading.Timer
    Private rest_callback As TimerCallback
    ''' <summary>
    ''' Column indexes into dgvdb. dgv_select only exists after load_db_details appends the checkbox
    ''' column, so it is valid only when at least one database was listed.
    ''' </summary>
    Dim dgv_id As Integer = 0
    Dim dgv_name As Integer = 1
    Dim dgv_desc As Integer = 2
    Dim dgv_select As Integer = 3
    Dim lblbakpath As New Label


    ''' <summary>
    ''' Sizes controls relative to the client area after maximizing the form, builds the restore
    ''' panel's extra controls in code, then connects and fills the database grid. connection() must
    ''' run before load_db_details because the list query uses the shared connection.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With Me
            .Left = Me.Left - 10
            .WindowState = FormWindowState.Maximized
            .BackColor = Color.AliceBlue
            .StartPosition = FormStartPosition.Manual   ' if you want all forms to start at the same location
        End With


        With Me.lbltitle

            .Text = "Database Checking  And Repair "
            .Font = New Font("Verdana", 14, FontStyle.Bold)
            .ForeColor = Color.Black
            ' Positions are fractions of the client size; for example, with a 1000-pixel client
            ' width the title starts at x=320.
            .Left = .Parent.ClientSize.Width * 0.32
            .Top = .Parent.ClientSize.Height * 0.01
            .Width = .Parent.ClientSize.Width * 0.7


        End With
        With Me.pnldesc

            ' The description panel starts at 35.1% of the width, just past the grid, which is 35%
            ' wide and starts at 0.1%, so the two sit side by side.
            .Left = .Parent.ClientSize.Width * 0.351
            .Top = .Parent.ClientSize.Height * 0.07
            .Height = .Parent.ClientSize.Height * 0.8
            .Width = .Parent.ClientSize.Width * 0.646
            .BackColor = Color.White
            .BorderStyle = BorderStyle.FixedSingle
            .Font = New Font("Verdana", 10, FontStyle.Regular)


        End With

        With Me.dgvdb
            .ColumnCount = 4
            .RowTemplate.MinimumHeight = 30
            .Top = pnldesc.Top
            .Left = .Parent.ClientSize.Width * 0.001
            .Width = .Parent.ClientSize.Width * 0.35
            .Height = Me.pnldesc.Height
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Raised
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
            .CellBorderStyle = DataGridViewCellBorderStyle.Single

            .DefaultCellStyle.BackColor = Color.FromArgb(189, 227, 240)
            .AlternatingRowsDefaultCellStyle.BackColor = Color.White


            .ColumnHeadersDefaultCellStyle.BackColor = Color.DarkBlue
            .ColumnHeadersDefaultCellStyle.Font = New Font("verdana", 9, FontStyle.Bold)
            .DefaultCellStyle.Font = New Font("verdana", 9, FontStyle.Regular)
            .AllowUserToAddRows = False
            .RowHeadersVisible = False
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ScrollBars = ScrollBars.None
            .BackgroundColor = Color.AliceBlue
            .ColumnHeadersHeight = 35
            .BorderStyle = BorderStyle.None

        End With

        With Me.butcheckdb
            .Text = "Check Database"
            .Font = New Font("verdana", 11, FontStyle.Bold)
            .ForeColor = Color.Black
            .FlatStyle = FlatStyle.Standard
            .BackColor = Color.White
            .Left = .Parent.ClientSize.Width * 0.02
            ' The buttons form one row 20 pixels below the grid. Each later button is placed 25
            ' pixels to the right of the one before it, so this order of With blocks has to be
            ' kept.
            .Top = dgvdb.Top + dgvdb.Height + 20
            .Width = .Parent.ClientRectangle.Width * 0.12
            .Height = 50


        End With

        With Me.butrepdb
            .Text = "Repair Database"
            .Font = New Font("verdana", 11, FontStyle.Bold)
            .ForeColor = Color.Black
            .FlatStyle = FlatStyle.Standard
            .BackColor = Color.White
            .Left = butcheckdb.Left + butcheckdb.Width + 25
            .Top = butcheckdb.Top
            .Width = butcheckdb.Width
            .Height = 50


        End With

        With Me.butshrink
            .Text = "Shrink Database"
            .Font = New Font("verdana", 11, FontStyle.Bold)
            .ForeColor = Color.Black
            .FlatStyle = FlatStyle.Standard
            .BackColor = Color.White
            .Left = butrepdb.Left + butrepdb.Width + 25
            .Top = butcheckdb.Top
            .Width = butcheckdb.Width
            .Height = 50


        End With


        With Me.butrest
            .Text = "Restore Database"
            .Font = New Font("verdana", 11, FontStyle.Bold)
            .ForeColor = Color.Black
            .FlatStyle = FlatStyle.Standard
            .BackColor = Color.White
            .Left = butshrink.Left + butshrink.Width + 25
            .Top = butcheckdb.Top
            .Width = butcheckdb.Width
            .Height = 50

        End With

        With Me.butmigrate
            .Text = "Migrate"
            .Font = New Font("verdana", 11, FontStyle.Bold)
            .ForeColor = Color.Black
            .FlatStyle = FlatStyle.Standard
            .BackColor = Color.White
            .Left = butrest.Left + butrest.Width + 25
            .Top = butcheckdb.Top
            .Width = butcheckdb.Width
            .Height = 50
        End With

        With Me.ButAttach
            .Text = "Attach Database"
            .Font = New Font("verdana", 11, FontStyle.Bold)
            .ForeColor = Color.Black
            .FlatStyle = FlatStyle.Standard
            .BackColor = Color.White
            .Left = butmigrate.Left + butmigrate.Width + 25
            .Top = butcheckdb.Top
            .Width = butcheckdb.Width
            .Height = 50
        End With

        With Me.butexit
            .Text = "Exit"
            .Font = New Font("verdana", 11, FontStyle.Bold)
            .ForeColor = Color.Black
            .FlatStyle = FlatStyle.Standard
            .BackColor = Color.White
            .Left = ButAttach.Left + ButAttach.Width + 25
            .Top = butcheckdb.Top
            .Width = butcheckdb.Width
            .Height = 50

        End With

        ' The restore panel takes the same space as the description panel; the mode buttons switch
        ' between the two by toggling Visible.
        With Me.pnlrestore
            .BorderStyle = BorderStyle.None
            .Visible = False
            .Top = dgvdb.Top
            .Left = dgvdb.Left + dgvdb.Width + 10
            .Width = Me.Width + 150 - .Left
            .Height = .Parent.ClientSize.Height * 0.6

        End With
        With Me.lbldbname

            .Top = 5
            .Text = "Database Name"
            .Font = New Font("verdana", 9, FontStyle.Bold)
            .ForeColor = Color.DarkBlue

        End With

        With Me.lblfullbak

            .Top = .Parent.ClientSize.Height * 0.088
            .Text = "Full Backup Path"
            .Font = New Font("verdana", 8, FontStyle.Italic)
        End With
        ' This label and the two labels and grid below are created in code, so their Parent must
        ' be set here before .Parent.ClientSize can be used for position.
        With Me.lblbakpath
            .Parent = Me.pnlrestore
            .Top = .Parent.ClientSize.Height * 0.085
            .Text = "Select Path"
            .Font = New Font("verdana", 8, FontStyle.Italic)
            .Left = txtfull.Left
            .Visible = False

        End With

        With Me.txtfull
            .BorderStyle = BorderStyle.FixedSingle
            .Font = New Font("verdana", 8, FontStyle.Regular)
            .Height = 22
            .Top = lblfullbak.Top + lblfullbak.Height + 4
            .ReadOnly = True
            .BackColor = Color.White
        End With
        With Me.butopen
            .FlatStyle = FlatStyle.System
            .Top = txtfull.Top - 2
            .Text = "..."
            .Font = New Font("verdana", 10, FontStyle.Bold)
        End With

        With Me.ButAth
            .FlatStyle = FlatStyle.System
            .Top = txtfull.Top - 2
            .Text = "..."
            .Font = New Font("verdana", 10, FontStyle.Bold)
            .Visible = False
        End With

        With Me.lbldiffbak

            .Top = .Parent.ClientSize.Height * 0.25
            .Text = "Differential Backup Path"
            .Font = New Font("verdana", 8, FontStyle.Italic)
        End With
        With Me.txtdiff
            .BorderStyle = BorderStyle.FixedSingle
            .Font = New Font("verdana", 8, FontStyle.Regular)
            .Height = 22
            .Top = lbldiffbak.Top + lbldiffbak.Height + 4
            .ReadOnly = True
            .BackColor = Color.White
        End With
        With Me.butdiff
            .Top = txtdiff.Top - 2
            .Text = "..."
            .Font = New Font("verdana", 10, FontStyle.Bold)
        End With

        With Me.butrestore
            .Text = "Restore"
            .Font = New Font("verdana", 8, FontStyle.Regular)
            .FlatStyle = FlatStyle.Standard
            .BackColor = butexit.BackColor
        End With
        With lblrestart
            .Parent = Me.pnlrestore
            .Top = butrestore.Top + butrestore.Height + 35
            .Width = 250
            .Left = lbldbname.Left
            .Text = "Click Here To Restart Sql Service"
            .Font = New Font("verdana", 9, FontStyle.Bold)
            .ForeColor = Color.Gray
        End With
        With lbldgcon
            .Parent = Me.pnlrestore
            ' Placed under the progress bar, which butmigrate_Click moves again later; this
            ' position is computed only once, here.
            .Top = ProgressBar1.Top + ProgressBar1.Height + 10
            .Width = 150
            .Left = lbldbname.Left
            .Text = "Connected Clients"
            .Font = New Font("verdana", 9, FontStyle.Bold)
            .ForeColor = Color.Red
        End With

        With dgcon
            .Parent = Me.pnlrestore
            .Left = lbldgcon.Left
            .Top = lbldgcon.Top + lbldgcon.Height + 5
            .Width = 150
            .ColumnCount = 1
            .BackgroundColor = Me.BackColor
            .RowHeadersVisible = False
            .BorderStyle = BorderStyle.None
            .ColumnHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            .CellBorderStyle = DataGridViewCellBorderStyle.None
            .Columns(0).Width = 150
        End With


        With Me.grp1
            .Parent = Me.pnlrestore
            .Visible = True
            .Text = ""
            .Top = 0
            .Left = txtfull.Left
            .Width = txtfull.Width
            .Height = .Parent.ClientSize.Height * 0.1

        End With
        With Me.Radioexport
            .Text = "Export Data"
            .Font = New Font("verdana", 8, FontStyle.Regular)
        End With
        With Me.Radioimport
            .Text = "Import Data"
            .Font = New Font("verdana", 8, FontStyle.Regular)
        End With


        ' Progress, connected-client and restart controls stay hidden until a restore or migrate
        ' action needs them.
        ProgressBar1.Visible = False
        lbldgcon.Visible = False
        dgcon.Visible = False
        lblrestart.Visible = False
        connection()
        load_db_details()

    End Sub
    ''' <summary>
    ''' Sets each dgvdb column width as a fraction of the grid width, taken from a "~"-separated
    ''' list. For example, "0.15~0.39~0.25" on a 400-pixel grid gives 60, 156 and 100. The list may
    ''' not have more entries than the grid has columns.
    ''' </summary>
    Private Sub graphdesign(ByVal col_width As String)
        Dim widthArray() As String = Split(col_width, "~")
        With Me.dgvdb
            For index As Integer = 0 To UBound(widthArray)
                .Columns(index).Width = .Width * widthArray(index)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Loads id, name and state for a fixed list of databases into dgvdb, then appends a checkbox
    ''' column used to pick the target of every other action. The result goes into the named
    ''' "Fill_db" table of the connection's DataSet; it is removed first so the fill starts from a
    ''' new table.
    ''' </summary>
    Private Sub load_db_details()
        Dim fill_db_qury As String = "select database_id,name,state_desc from sys.databases where name in ('Mibevan','Master','msdb','mibevan_hq','Elvilin','Mibevan_Audit')"
        con.Execute(fill_db_qury)
        con.Remove_DataTable("Fill_db", False)
        con.Fill_DataSet(fill_db_qury, "Fill_db", False)
        Dim dv_db As New DataView(con.Con_DataSet.Tables("Fill_db"), "", "", DataViewRowState.CurrentRows)
        With Me.dgvdb
            .Rows.Clear()
            ' Setting ColumnCount to 3 drops any checkbox column from an earlier load, so the one
            ' added below always lands at index 3, which is dgv_select.
            .ColumnCount = 3
            ' If none of the listed databases exists, the method returns before the checkbox
            ' column is added, and the grid has no rows to select.
            If dv_db.Count = 0 Then
                Exit Sub
            ElseIf dv_db.Count > 0 Then
                .RowCount = dv_db.Count
            End If

            With Me.dgvdb
                For index As Integer = 0 To dv_db.Count - 1
                    .Item(dgv_id, index).Value = dv_db.Item(index)("database_id") & ""
                    .Item(dgv_name, index).Value = dv_db.Item(index)("name") & ""
                    .Item(dgv_desc, index).Value = dv_db.Item(index)("state_desc") & ""
                Next
            End With



            With Me.dgvdb
                .Columns(dgv_id).HeaderText = "Id"
                .Columns(dgv_name).HeaderText = "Database Name"
                .Columns(dgv_desc).HeaderText = "Status"
            End With


            ' The three fractions add up to 0.79, which leaves about a fifth of the grid width for
            ' the checkbox column.
            graphdesign("0.15~0.39~0.25")

            Dim chkdb As New DataGridViewCheckBoxColumn
            chkdb.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Me.dgvdb.Columns.Add(chkdb)
            Me.dgvdb.Columns(dgv_select).HeaderText = "Select"

        End With

    End Sub
    ''' <summary>
    ''' Builds a connection string to master from the saved server settings and opens it. A failure
    ''' is only shown, so later queries then fail on their own and are caught by their callers.
    ''' </summary>
    Private Sub connection()
        Try
            con.Build_Connection_String(My.Settings.Server_DataSource, "master", My.Settings.Server_Password, "")

            con.Build_Connection_Server_DataSource("master")
            con.Open()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Runs DBCC CHECKDB with table results on the ticked database and writes each returned message
    ''' into the description panel, one per line.
    ''' </summary>
    Private Sub check_Database()
        Try
            pnlrestore.Visible = False
            pnldesc.Visible = True
            pnldesc.Text = ""
            Dim checkdbname As String = ""
            ' The loop does not stop at the first match, so when several rows are ticked the last
            ' one is used. With none ticked the name stays empty and the method returns quietly.
            For row_index As Integer = 0 To dgvdb.Rows.Count - 1
                If dgvdb.Item(dgv_select, row_index).Value = Me.Enabled Then
                    checkdbname = dgvdb.Item(dgv_name, row_index).Value
                End If
            Next
            If checkdbname = "" Then Exit Sub
            Dim checkdb_qry As String
            ' The name is embedded as a quoted string, so SqlText doubles any single quote inside
            ' it.
            checkdb_qry = "Dbcc checkdb('" + SqlText(checkdbname) + "') with tableresults"
            Dim row As SqlDataReader = con.GetRow(checkdb_qry)
            Try
                ' Reads the fourth column, which in DBCC table results holds the message text. A
                ' newline goes in before every message except the first.
                Do While row.Read
                    If Not pnldesc.Text = "" Then pnldesc.Text += vbLf
                    pnldesc.Text &= row(3)
                Loop
            Finally
                row.Close()
            End Try

            Dim title As String = "Check Database"
            MsgBox("Check Database Completed", MsgBoxStyle.Information, title)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub butcheckdb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butcheckdb.Click
        check_Database()
    End Sub
    ''' <summary>
    ''' Repairs the ticked database in stages. It resets its suspect status, puts it in emergency
    ''' mode, switches it to single-user mode, then runs CHECKDB with repair_allow_data_loss, and
    ''' finally returns it to multi-user mode. Output from each stage is added to the description
    ''' panel.
    ''' </summary>
    Private Sub repair_database()
        Try
            pnlrestore.Visible = False
            pnldesc.Visible = True
            pnldesc.Text = ""
            Dim repair_dbname As String = ""
            For row_index As Integer = 0 To dgvdb.Rows.Count - 1
                If dgvdb.Item(dgv_select, row_index).Value = Me.Enabled Then
                    repair_dbname = dgvdb.Item(dgv_name, row_index).Value
                End If
            Next
            If repair_dbname = "" Then Exit Sub
            ' The name is compared in upper case, so master is refused in any letter case before
            ' any statement is sent.
            If repair_dbname.ToUpper = "Master".ToUpper Then
                MsgBox("Master Data Can't be Repaired")
                Exit Sub
            End If
            Dim repair_db As String
            ' sp_resetstatus takes the name as a string literal, while the ALTER DATABASE
            ' statements below take it as an identifier, so SqlText and SqlName are each used
            ' where they fit.
            repair_db = "Exec Sp_resetstatus '" + SqlText(repair_dbname) + "'"

            Dim row As SqlDataReader = con.GetRow(repair_db)
            Do While row.Read
                If Not pnldesc.Text = "" Then pnldesc.Text += vbLf
                pnldesc.Text &= row(3)
            Loop
            row.Close()
            ' Emergency mode is skipped for msdb; master has already been turned away above.
            If Not repair_dbname.ToUpper = "msdb".ToUpper And Not repair_dbname.ToUpper = "master".ToUpper Then
                repair_db = "Alter Database " + SqlName(repair_dbname) + " set emergency "
                row = con.GetRow(repair_db)
                Do While row.Read
                    If Not pnldesc.Text = "" Then pnldesc.Text += vbLf
                    pnldesc.Text &= row(3)
                Loop
                row.Close()
            End If

            If Not repair_dbname.ToUpper = "Master".ToUpper Then
                repair_db = "Alter database " + SqlName(repair_dbname) + " set single_user with rollback immediate "
                row = con.GetRow(repair_db)
                Do While row.Read
                    If Not pnldesc.Text = "" Then pnldesc.Text += vbLf
                    pnldesc.Text &= row(3)
                Loop
                row.Close()
            End If

            ' CHECKDB with repair_allow_data_loss needs the database in single-user mode, which is
            ' why the single_user step comes first. Rollback immediate disconnects other sessions
            ' instead of waiting for them.
            repair_db = "dbcc checkdb('" + SqlText(repair_dbname) + "',repair_allow_Data_loss) with tableresults"
            Try
                row = con.GetRow(repair_db)
                Do While row.Read
                    If Not pnldesc.Text = "" Then pnldesc.Text += vbLf
                    pnldesc.Text &= row(3)
                Loop
            Finally
                ' If GetRow throws, row still refers to the previous reader, which is already
                ' closed; the IsClosed test keeps it from being closed twice.
                If row IsNot Nothing AndAlso Not row.IsClosed Then row.Close()

                ' Running in Finally puts the database back to multi-user mode even when the
                ' repair fails, so it is not left locked to one session.
                repair_db = "alter database " + SqlName(repair_dbname) + " set multi_user"
                row = con.GetRow(repair_db)
                Do While row.Read
                    If Not pnldesc.Text = "" Then pnldesc.Text += vbLf
                    pnldesc.Text &= row(3)
                Loop
                row.Close()
            End Try

            Dim title As String = "Repair Database"
            MsgBox("Repair Database Completed", MsgBoxStyle.Information, title)
        Catch ex As Exception
            MsgBox(ex.Message)
            pnldesc.Text = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Runs a reindex procedure in the main database for the ticked database, then DBCC
    ''' SHRINKDATABASE, and shows any returned messages in the description panel.
    ''' </summary>
    Private Sub shrink_database()
        Try
            pnlrestore.Visible = False
            pnldesc.Visible = True
            pnldesc.Text = ""
            Dim shrink_dbname As String = ""
            For row_index As Integer = 0 To dgvdb.Rows.Count - 1
                If dgvdb.Item(dgv_select, row_index).Value = Me.Enabled Then
                    shrink_dbname = dgvdb.Item(dgv_name, row_index).Value
                End If
            Next
            If shrink_dbname = "" Then Exit Sub
            Dim shrink_qry As String
            ' The stored procedure takes the database name as a string literal argument, so the
            ' name goes through SqlText.
            shrink_qry = "Exec Mibevan..sp_reindex '" + SqlText(shrink_dbname) + "'"
            Dim row As SqlDataReader = con.GetRow(shrink_qry)
            Do While row.Read
                If Not pnldesc.Text = "" Then pnldesc.Text += vbLf
                pnldesc.Text &= row(3)
            Loop
            row.Close()

            If shrink_dbname = "" Then Exit Sub
            ' DBCC SHRINKDATABASE takes the name as an identifier here, so it is bracketed; a name
            ' such as a]b becomes [a]]b].
            shrink_qry = "dbcc shrinkdatabase(" + SqlName(shrink_dbname) + ")"
            row = con.GetRow(shrink_qry)
            Do While row.Read
                If Not pnldesc.Text = "" Then pnldesc.Text += vbLf
                pnldesc.Text &= row(3)
            Loop
            row.Close()

            Dim title As String = "Shrink Database"
            MsgBox("Shrink Database Completed", MsgBoxStyle.Information, title)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub butrepdb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butrepdb.Click
        repair_database()
    End Sub
    Private Sub get_dbname()
        Dim checkdbname As String = ""
        For row_index As Integer = 0 To dgvdb.Rows.Count - 1
            If dgvdb.Item(dgv_select, row_index).Value = Me.Enabled Then
                checkdbname = dgvdb.Item(dgv_name, row_index).Value
            End If
        Next
    End Sub
    ''' <summary>
    ''' Closes the form and then releases its resources.
    ''' </summary>
    Private Sub butexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butexit.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub butshrink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butshrink.Click
        shrink_database()
    End Sub
    ''' <summary>
    ''' Sets up the restore panel for a full plus differential restore (mode 2) and shows it, but
    ''' only after a database has been ticked.
    ''' </summary>
    Private Sub butrest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butrest.Click
        lbldgcon.Visible = False
        dgcon.Visible = False
        lblrestart.Visible = False
        txtdiff.Visible = True
        lblfullbak.Visible = True
        lbldbname.Visible = True
        lbldiffbak.Visible = True
        lblbakpath.Visible = False
        butdiff.Visible = True
        lblrestart.Visible = True
        grp1.Visible = False
        txtfull.Top = lblfullbak.Top + lblfullbak.Height + 5

        butopen.Top = txtfull.Top

        butrestore.Text = "Restore DataBase"
        butopen.Visible = True
        ButAth.Visible = False
        butrestore.Top = txtdiff.Top + txtdiff.Height + 30
        Db_RestOrBack = 2
        ' Unlike the check, repair and shrink actions, this loop stops at the first ticked row.
        For i As Integer = 0 To dgvdb.Rows.Count - 1
            If dgvdb.Item(dgv_select, i).Value = True Then
                lbldbname.Text = dgvdb.Item(dgv_name, i).Value
                Exit For
            End If
        Next
        ' The label keeps its designer text "Database Name" when no row is ticked, and that text
        ' is used as the "nothing selected" test.
        If lbldbname.Text = "Database Name" Then
            MsgBox("Please Select Database", MsgBoxStyle.Information)
            Exit Sub
        Else
            pnldesc.Visible = False
            pnlrestore.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Fills txtfull from a dialog that depends on the panel's state. With the differential box
    ''' visible (restore mode) it asks for a .bak file; in migrate mode, export asks for a folder
    ''' and import asks for a .bak file. The dialog result is not checked, so a cancel writes
    ''' whatever the dialog currently holds.
    ''' </summary>
    Private Sub butopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butopen.Click
        Try
            If txtdiff.Visible = True Then
                OpenFileDialog1.Filter = "Backup Format|*.bak"
                OpenFileDialog1.ShowDialog()
                txtfull.Text = OpenFileDialog1.FileName
            Else
                If Radioexport.Checked = True Then
                    FolderBrowserDialog1.ShowDialog()
                    txtfull.Text = FolderBrowserDialog1.SelectedPath
                ElseIf Radioimport.Checked = True Then
                    OpenFileDialog1.Filter = "Backup Format|*.bak"
                    OpenFileDialog1.ShowDialog()
                    txtfull.Text = OpenFileDialog1.FileName
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Enter in the full-backup box moves focus on to the differential box.
    ''' </summary>
    Private Sub txtfull_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtfull.KeyDown
        If e.KeyCode = Keys.Enter Then
            txtdiff.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Fills the differential box with the chosen .bak file; like butopen_Click, it does not check
    ''' whether the dialog was cancelled.
    ''' </summary>
    Private Sub butdiff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butdiff.Click
        Try
            OpenFileDialog1.Filter = "Backup Format|*.bak"
            OpenFileDialog1.ShowDialog()
            txtdiff.Text = OpenFileDialog1.FileName
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Carries out the mode set by the last mode button: 1 attaches files, 2 restores backups, 3
    ''' exports or imports data. Any exception hides the progress bar and is shown in a message box.
    ''' </summary>
    Private Sub butrestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butrestore.Click
        Try
            If Db_RestOrBack = 1 Then
                ' sp_attach_db gets the database name followed by the data-file and log-file
                ' paths, each as a quoted literal.
                Dim attanch_qry As String = "Sp_Attach_Db '" + SqlText(AtthDatabase) + "','" + SqlText(txtfull.Text) + "','" + SqlText(txtdiff.Text) + "'"
                con.Execute(attanch_qry)
                MsgBox("Database Attached Successfully", MsgBoxStyle.Information)
                txtdiff.Text = ""
                txtfull.Text = ""
                pnlrestore.Visible = False

            ElseIf Db_RestOrBack = 2 Then
                If txtdiff.Visible = True Then

                    ' Looks for sessions using the selected database that report a non-empty host
                    ' name. Any such session blocks the restore, and the hosts are then listed
                    ' with a link to restart the service.
                    Dim mach_name As String = "select  hostname "
                    mach_name += "from master..sysprocesses where dbid > 0 and DB_NAME(dbid) = '" + SqlText(lbldbname.Text) + "'"
                    mach_name += " and hostname <> ''"

                    con.Execute(mach_name)
                    con.Remove_DataTable("Used_Machine", False)
                    con.Fill_DataSet(mach_name, "Used_Machine", False)

                    Dim dv_machine As New DataView
                    dv_machine = New DataView(con.Con_DataSet.Tables("Used_Machine"), "", "", DataViewRowState.CurrentRows)
                    With Me.dgcon
                        .Rows.Clear()
                        .ColumnCount = 1
                        ' When sessions exist, the grid is filled with one host name per row and
                        ' no restore is tried.
                        If dv_machine.Count > 0 Then

                            MsgBox("Cannot Restore Database Because Currently used this Database", MsgBoxStyle.Exclamation, "Restore Database")
                            ProgressBar1.Visible = False
                            lbldgcon.Visible = True
                            dgcon.Visible = True
                            lblrestart.Visible = True
                            .RowCount = dv_machine.Count
                            With dgcon
                                .ReadOnly = True
                                .DefaultCellStyle.SelectionBackColor = Color.AliceBlue
                                .DefaultCellStyle.SelectionForeColor = Color.Black
                                .DefaultCellStyle.BackColor = Color.AliceBlue
                                .DefaultCellStyle.ForeColor = Color.Black
                                For index As Integer = 0 To dv_machine.Count - 1
                                    .Item(0, index).Value = dv_machine.Item(index)("Hostname")
                                Next
                            End With
                        Else
                            ' Both backup paths are required; the full backup alone is not
                            ' restored.
                            If txtfull.Text = "" Then
                                MsgBox("Please Select the Valid Backup", MsgBoxStyle.Exclamation, "Select Full Backup")
                            ElseIf txtdiff.Text = "" Then
                                MsgBox("Please Select the Valid Backup", MsgBoxStyle.Exclamation, "Select Full Backup")
                            Else
                                Dim db_rest_qry As String
                                dgcon.Visible = False
                                lbldgcon.Visible = False
                                ProgressBar1.Visible = True
                                ProgressBar1.Minimum = 0
                                ProgressBar1.Value = 10
                                ' The full backup is restored with NORECOVERY so the database
                                ' stays in the restoring state and can accept the differential.
                                ' The differential is then applied with RECOVERY, which brings the
                                ' database online, so the two steps must run in this order.
                                db_rest_qry = "restore database mibevan from disk='" + SqlText(txtfull.Text) + "' with norecovery"
                                con.Execute(db_rest_qry)

                                ProgressBar1.Value = 50
                                db_rest_qry = "restore database mibevan from disk='" + SqlText(txtdiff.Text) + "' with recovery"
                                con.Execute(db_rest_qry)
                                ProgressBar1.Value = 100
                                MsgBox("Restore Database Completed", MsgBoxStyle.Information, "Restore")
                                ProgressBar1.Visible = False
                                lbldgcon.Visible = False
                                dgcon.Visible = False
                                lblrestart.Visible = False
                            End If

                        End If
                    End With


                End If

            ElseIf Db_RestOrBack = 3 Then

                ' In export mode txtfull holds a folder, and in import mode it holds a backup
                ' file; both paths require it to be non-empty.
                If Radioexport.Checked = True Then
                    If txtfull.Text = "" Then
                        MsgBox("Please Select The Path", MsgBoxStyle.Exclamation, "Export_data")
                    Else
                        live_tables()
                    End If
                ElseIf Radioimport.Checked Then
                    If txtfull.Text = "" Then
                        MsgBox("Please Select The Path", MsgBoxStyle.Exclamation, "Export_data")
                    Else
                        ' Restore_database rethrows on failure, so fetch_tables only runs after
                        ' the copy database has been restored.
                        Restore_database()
                        fetch_tables()
                    End If
                End If
            End If
        Catch ex As Exception
            ProgressBar1.Visible = False
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Clicking the restart link stops and starts the SQL service and then reconnects.
    ''' </summary>
    Private Sub lblrestart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblrestart.Click
        StopAndStart_SQL()

    End Sub
    ''' <summary>
    ''' Restarts a named SQL Server instance service by writing a one-line batch file, first with
    ''' NET STOP and then with NET START, and running each one to completion. Each run is elevated
    ''' on Windows major version 6 and later. The connection is rebuilt afterwards, because the
    ''' service restart ends the old one.
    ''' </summary>
    Friend Sub StopAndStart_SQL()
        app_path = Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location)
        Dim pathstring As String = ""
        Dim sf As New ProcessStartInfo
        Dim process As New Process()

        ' The batch file is kept in a Misc folder beside the executable, which is created on first
        ' use.
        If Not Directory.Exists(app_path + "\Misc") Then
            Directory.CreateDirectory(app_path + "\Misc")
        End If
        pathstring = app_path + "\Misc\SqlRest.bat"
        Dim cs As StreamWriter = File.CreateText(pathstring)
        cs.WriteLine("NET STOP MSSQL$ELLERA")
        cs.Close()
        cs.Dispose()
        ' The path is wrapped in double quotes so an install folder with spaces still runs as one
        ' file name.
        sf.FileName = """" + pathstring + """"

        If Environment.OSVersion.Version.Major >= 6 Then
            sf.Verb = "runas"
        End If
        sf.WindowStyle = ProcessWindowStyle.Minimized
        process.StartInfo = sf
        process.Start()
        process.WaitForExit()


        ' The same file is overwritten with the start command. WaitForExit on the stop run makes
        ' sure the stop has finished before the start begins.
        Dim pathstring1 As String = app_path + "\Misc\SqlRest.bat"
        Dim cs1 As StreamWriter = File.CreateText(pathstring1)
        cs1.WriteLine("NET START MSSQL$ELLERA")
        cs1.Close()
        cs1.Dispose()

        sf.FileName = """" + pathstring1 + """"
        sf.UseShellExecute = True
        If Environment.OSVersion.Version.Major >= 6 Then
            sf.Verb = "runas"
        End If
        sf.WindowStyle = ProcessWindowStyle.Minimized
        process.StartInfo = sf
        process.Start()
        process.WaitForExit()

        connection()
    End Sub
    ''' <summary>
    ''' Asks the server for the percent complete of any running BACKUP DATABASE or RESTORE DATABASE
    ''' request and stores the value GetValue returns into perc; percent_complete is the first
    ''' column selected.
    ''' </summary>
    Private Sub rest_timer_Tick()
        Dim timer_str As String = "SELECT  percent_complete, dateadd(second,estimated_completion_time/1000, getdate()) as estimated_completion_time "
        timer_str += "FROM sys.dm_exec_requests r CROSS APPLY sys.dm_exec_sql_text(r.sql_handle) a "
        timer_str += "WHERE r.command in ('BACKUP DATABASE','RESTORE DATABASE')"
        perc = con.GetValue(timer_str)
    End Sub


    ''' <summary>
    ''' Sets up the restore panel for migration (mode 3). The backup labels are replaced by the path
    ''' label and the export/import radio group, and export is preselected.
    ''' </summary>
    Private Sub butmigrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butmigrate.Click

        butrestore.Text = "Export Data"
        butopen.Visible = True
        ButAth.Visible = False
        pnldesc.Visible = False
        pnlrestore.Visible = True
        lblfullbak.Visible = False
        lbldiffbak.Visible = False
        txtdiff.Visible = False
        lblrestart.Visible = False
        lblbakpath.Visible = True
        grp1.Visible = True
        lbldbname.Visible = False
        butdiff.Visible = False
        butrestore.Top = txtfull.Top + txtfull.Height + 20
        Radioexport.Checked = True
        lblbakpath.Top = lblbakpath.Parent.ClientSize.Height * 0.085 + 20
        ' txtfull is moved 30 pixels lower than in the other modes to leave room for the radio
        ' group at the top of the panel, and the browse button, action button and progress bar
        ' follow it.
        txtfull.Top = lblfullbak.Top + lblfullbak.Height + 4 + 30
        butopen.Top = txtfull.Top - 2
        butrestore.Top = txtfull.Top + txtfull.Height + 20
        txtfull.Height = 25

        ProgressBar1.Top = butrestore.Top + butrestore.Height + 20
        ProgressBar1.Width = butrestore.Width
        Db_RestOrBack = 3
    End Sub

    ''' <summary>
    ''' Handles both radio buttons and sets the action button's caption from the sender's name.
    ''' </summary>
    Private Sub Radioimport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Radioexport.Click, Radioimport.Click
        Try
            With sender
                If .name = Radioexport.Name Then
                    butrestore.Text = "Export Data"
                Else
                    butrestore.Text = "Import Data"
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            WriteLog("Error : " + Date.Now & "" + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every row of one table in the main database with the rows of the same table in the
    ''' copy database, inside a transaction. The delete and insert both happen or neither does; a
    ''' failure is shown, rolled back and logged, and the caller moves on to the next table.
    ''' </summary>
    Private Sub get_columns(ByVal Tableid As String, ByVal tablename As String)

        Try
            Dim ds_insert As New DataSet
            Dim insert_str As String = ""
            Dim column As String = ""
            ' Identity columns are left out because their values are generated on insert, and
            ' columns named TIMESTAMP are left out as well. The table is matched by object id.
            Dim columns_qry As String = "SELECT name from mibevan.sys.columns where object_id='" + SqlText(Tableid) + "' and is_identity=0 and name not in ('TIMESTAMP')"
            con.Remove_DataTable("Table_columns", False)
            con.Fill_DataSet(columns_qry, "Table_columns", False)
            Dim dv_tab_col As New DataView
            dv_tab_col = New DataView(con.Con_DataSet.Tables("Table_columns"), "", "", DataViewRowState.CurrentRows)
            insert_str = ""
            For index As Integer = 0 To dv_tab_col.Count - 1
                ' Builds a bracketed, comma-separated column list and then strips the leading
                ' comma. For example, columns A and B give ",[A],[B]" and then "[A],[B]". With no
                ' columns left, the statement below is invalid and the transaction rolls back.
                insert_str = insert_str & "," & SqlName(dv_tab_col.Item(index)(0).ToString())
            Next
            If insert_str.StartsWith(",") Then
                insert_str = insert_str.Remove(0, 1)
            End If
            column = insert_str
            ' The same column list is used in the same order for both the INSERT target and the
            ' SELECT, so values line up column by column.
            insert_str = "Insert into Mibevan.." + SqlName(tablename) + " (" + insert_str + ") " + vbCrLf + "select " + column + " from Mibevan_live.." + SqlName(tablename)
            Try
                con.Open()
                con.BeginTransaction()
                Dim delete_qry As String = "Delete from Mibevan.." + SqlName(tablename) + ""
                con.Execute(delete_qry)
                con.Execute(insert_str)
                con.CommitTransaction()
            Catch ex As Exception
                MsgBox(ex.Message)
                con.RollBack()
                WriteLog("Error : " + Date.Now & "" + tablename + "" + ex.Message)
            End Try
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            WriteLog("Error : " + Date.Now & "" + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Walks every user table of the main database except one excluded table and copies its data
    ''' from the copy database through get_columns, moving the progress bar one step per table.
    ''' </summary>
    Private Sub fetch_tables()
        Try

            Dim table_qry As String = "select name,id from Mibevan..sysobjects where xtype='U' and name not in ('mast_reindex')"
            con.Remove_DataTable("Fetch_tables", False)
            con.Fill_DataSet(table_qry, "Fetch_tables", False)
            Dim dv_table As New DataView
            dv_table = New DataView(con.Con_DataSet.Tables("Fetch_tables"), "", "", DataViewRowState.CurrentRows)
            ProgressBar1.Visible = True
            ' Maximum equals the table count and Value is the zero-based index, so the bar reaches
            ' count-1 during the loop; an empty list leaves the loop unrun.
            ProgressBar1.Maximum = dv_table.Count
            Dim tablename As String
            Dim tableid As String

            For index As Integer = 0 To dv_table.Count - 1
                ProgressBar1.Value = index
                tableid = dv_table.Item(index)(1)
                tablename = dv_table.Item(index)(0)
                get_columns(tableid, tablename)
            Next
            MsgBox("Migrated Successfully", MsgBoxStyle.Information)
            ProgressBar1.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            WriteLog("Error : " + Date.Now & "" + ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Exports data by dropping and recreating the copy database and copying each user table of the
    ''' main database into it with SELECT INTO, except three excluded tables. It then backs up the
    ''' copy into the chosen folder.
    ''' </summary>
    Private Sub live_tables()
        Dim tablename As String = ""
        Dim isertstr As String
        Try
            ' The drop is guarded by an existence check, so the first export runs without error
            ' when there is no copy database yet.
            Dim dropdb As String = " if exists (Select * FROM master..sysdatabases (nolock) WHERE name ='Mibevan_live')  Drop database Mibevan_live"

            con.Execute(dropdb)
            ' Deletes the data file at this fixed path if it is still there after the drop, before
            ' the database is created again.
            If System.IO.File.Exists("C:\Program Files\Microsoft SQL Server\MSSQL.1\MSSQL\Data\Mibevan_Live.Mdf") Then
                System.IO.File.Delete("C:\Program Files\Microsoft SQL Server\MSSQL.1\MSSQL\Data\Mibevan_Live.Mdf")
            End If
            dropdb = "Create database Mibevan_live"
            con.Execute(dropdb)
            Dim table_qry As String = "select name from mibevan..sysobjects where xtype='U' and Name not in ('tmprep_off08_prodpur','tmprep_corp4_inc','Mast_Offer_Schedule_Type')"
            con.Remove_DataTable("Live_tables", False)
            con.Fill_DataSet(table_qry, "Live_tables", False)
            Dim dv_table As New DataView
            dv_table = New DataView(con.Con_DataSet.Tables("Live_tables"), "", "", DataViewRowState.CurrentRows)
            ProgressBar1.Visible = True
            ProgressBar1.Maximum = dv_table.Count
            For index As Integer = 0 To dv_table.Count - 1
                ProgressBar1.Value = index
                Try
                    tablename = dv_table.Item(index)(0)
                    ' SELECT INTO creates each table in the copy database from the source table's
                    ' columns, so the tables do not have to exist beforehand. A failure on one
                    ' table is rolled back and logged, and the loop goes on.
                    isertstr = "Select * into Mibevan_live.." + SqlName(tablename) + " from Mibevan.." + SqlName(tablename)
                    con.Open()
                    con.BeginTransaction()
                    con.Execute(isertstr)
                    con.CommitTransaction()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    con.RollBack()
                    WriteLog("Error : " + Date.Now & "" + ex.Message)
                End Try
            Next
            ' The backup file is named by appending a fixed .bak name to the chosen folder; for
            ' example, folder D:\Exp gives a file directly inside D:\Exp.
            table_qry = "Backup database Mibevan_live to disk='" + SqlText(txtfull.Text) + "\Mibevan_live.bak'"
            con.Execute(table_qry)
            MsgBox("Data Exported Successfully", MsgBoxStyle.Information, "Export_Data")
            ProgressBar1.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message)
            WriteLog("Error : " + Date.Now & " " + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Drops and recreates the copy database, then restores the chosen backup over it. WITH REPLACE
    ''' lets the restore overwrite the database that was just created.
    ''' </summary>
    Private Sub Restore_database()
        Try
            Dim dropdb As String = " if exists (Select * FROM master..sysdatabases (nolock) WHERE name ='Mibevan_live')  Drop database Mibevan_live"
            con.Execute(dropdb)
            dropdb = "Create database Mibevan_live"
            con.Execute(dropdb)
            dropdb = "restore database Mibevan_live from disk='" + SqlText(txtfull.Text) + "' with replace"
            con.Execute(dropdb)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            WriteLog("Error : " + Date.Now & "" + ex.Message)
            ' Rethrows after logging so butrestore_Click skips the table import and shows the
            ' error.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Text value quoted for a SQL string literal
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        ' Nothing becomes an empty string; for example, it's becomes it''s.
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Name quoted as a SQL identifier
    ''' </summary>
    Private Function SqlName(ByVal value As String) As String
        ' Nothing becomes []; a closing bracket is doubled, so a]b becomes [a]]b].
        If value Is Nothing Then value = ""
        Return "[" + value.Replace("]", "]]") + "]"
    End Function

    ''' <summary>
    ''' Open file with var
    ''' </summary>
    Sub OpenFile()
        ' Opens Error.log beside the executable, appending when it exists and creating it when it
        ' does not, and wraps it in a writer for WriteLog.
        app_path = Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location)
        Dim txtpath As String = app_path + "\Error.log"
        If File.Exists(txtpath) Then
            fileStream = New FileStream(txtpath, FileMode.Append, FileAccess.Write)
        Else
            fileStream = New FileStream(txtpath, FileMode.Create, FileAccess.Write)
        End If
        streamWriter = New StreamWriter(fileStream)
    End Sub

    ''' <summary>
    ''' Write Log for exception
    ''' </summary>
    ''' <param name="strComments"></param>
    Sub WriteLog(ByVal strComments As String)
        ' Opens, writes one line and closes on every call, so nothing stays buffered between
        ' entries and the file is not held open between errors.
        OpenFile()
        streamWriter.WriteLine(strComments)
        CloseFile()   'Close the file
    End Sub

    ''' <summary>
    ''' Close file
    ''' </summary>
    Sub CloseFile()
        streamWriter.Close()
        fileStream.Close()
    End Sub

    ''' <summary>
    ''' Sets up the restore panel for attaching (mode 1). The labels ask for data and log files, and
    ''' ButAth replaces the usual browse button. The log path is not picked by hand:
    ''' txtfull_TextChanged fills it in from the data file, which is why the differential browse
    ''' button is hidden.
    ''' </summary>
    Private Sub ButAttach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAttach.Click
        lbldgcon.Visible = False
        dgcon.Visible = False
        lblrestart.Visible = False
        txtdiff.Visible = True
        lblfullbak.Visible = True
        lbldbname.Visible = True
        lbldiffbak.Visible = True
        lblbakpath.Visible = False
        butdiff.Visible = True
        lblrestart.Visible = True
        grp1.Visible = False
        lblfullbak.Text = "Select Mdf File"
        lbldiffbak.Text = "Ldf File"
        txtfull.Top = lblfullbak.Top + lblfullbak.Height + 5

        butopen.Top = txtfull.Top

        butrestore.Text = "Attach DataBase"
        butrestore.Top = txtdiff.Top + txtdiff.Height + 30
        butopen.Visible = False
        butdiff.Visible = False
        ButAth.Visible = True
        Db_RestOrBack = 1
        For i As Integer = 0 To dgvdb.Rows.Count - 1
            If dgvdb.Item(dgv_select, i).Value = True Then
                lbldbname.Text = dgvdb.Item(dgv_name, i).Value
                Exit For
            End If
        Next
        pnldesc.Visible = False
        pnlrestore.Visible = True
    End Sub
    ''' <summary>
    ''' Picks a data file and keeps its folder and a trimmed base name for txtfull_TextChanged.
    ''' Setting txtfull.Text here triggers that handler, which fills in the log path.
    ''' </summary>
    Private Sub ButAth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAth.Click
        Try
            If txtfull.Visible = True Then
                OpenFileDialog1.Filter = "Database Format|*.Mdf"
                OpenFileDialog1.ShowDialog()
                filePath = Path.GetDirectoryName(OpenFileDialog1.FileName)
                filename = Path.GetFileNameWithoutExtension(OpenFileDialog1.FileName)
                ' Removes the last four characters of the name without extension. For example,
                ' Salesdata.mdf gives Salesdata and then Sales, which becomes the attached
                ' database name, and the log file looked for is Sales_Log.Ldf. Names shorter than
                ' four characters throw and are reported.
                filename = filename.Remove(filename.Count - 4)
                txtfull.Text = OpenFileDialog1.FileName

            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Once a data file has been chosen, uses the trimmed name as the attach name and fills the log
    ''' box when a file named &lt;name&gt;_Log.Ldf exists in the same folder. If it does not exist,
    ''' the log box is left unchanged.
    ''' </summary>
    Private Sub txtfull_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtfull.TextChanged
        Try
            If Not filePath = "" Then
                AtthDatabase = filename
                filename = filePath + "\" + filename + "_Log.Ldf"

                If File.Exists(filename) Then
                    txtdiff.Text = filename
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
