' A borderless WinForms dialog that arranges version labels, a restart link, hidden grids and rich
' text boxes inside gradient panels, and paints a spaced title on the top panel. Class-level
' fields hold helper objects, version strings and patch status that the form's methods share. On
' Load the layout is finished first, and an update is applied only when Relax_Data_Updates is
' False. The restart link restarts the SQL service only while that flag stays True, so the two
' actions never both run from the same state.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices.Marshal
Imports Bp_Panel.Bp_Panel
Imports ZendeNo
Imports System.Security.Cryptography

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmServicePack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers run inside New before InitializeComponent, so these helpers exist before
    ''' any control is created.
    ''' </summary>
    Dim Cls_Register As New ZendeNo.Cls_RegisterIni
    Dim MyLic As New ZendeNo.Cls_License
    Dim Con_Patch As New ClsConnection
    Dim Con_Lic As New ZendeNo.ClsConnection

    Dim ClsIni As New IniFile
    Dim App_Path As String = String.Empty
    Dim Relax_Data_Updates As Boolean = True
    ''' <summary>
    ''' Patch_Current_Status starts at 1 and Patch_His_Id at 0.
    ''' </summary>
    Dim Patch_Current_Status As Integer = 1
    Dim Patch_His_Id As Long = 0
    Dim DBVersion_From As String = ""
    Dim DBVersion_To As String = ""
    Dim AutoPatch As Integer = 0
    Dim Patch_Log_Folder As String = ""
    Dim Outlet_Type As String = ""
    Dim Db_Version As String = ""
    Dim Rlx_Version As String = ""
    Dim Rlx_Base_Version As String = ""
    ''' <summary>
    ''' This has no initializer, so it stays Nothing until assigned, unlike the string fields above
    ''' it that start empty.
    ''' </summary>
    Dim Email_File_Attachment As String

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is still disposed if disposing the component
        ' container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OK = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Pan_Top = New Bp_Panel.Bp_Panel()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.Pan_Bot = New Bp_Panel.Bp_Panel()
        Me.Pan_fill = New Bp_Panel.Bp_Panel()
        Me.Pan_Sp_Below = New Bp_Panel.Bp_Panel()
        Me.Dgv_Log = New System.Windows.Forms.DataGridView()
        Me.RtbTitle = New System.Windows.Forms.RichTextBox()
        Me.RtbLog = New System.Windows.Forms.RichTextBox()
        Me.Dgv = New System.Windows.Forms.DataGridView()
        Me.Pan_Sp = New Bp_Panel.Bp_Panel()
        Me.Lbl_Verto = New System.Windows.Forms.Label()
        Me.Lbl_Versplit = New System.Windows.Forms.Label()
        Me.Lbl_VerFrom = New System.Windows.Forms.Label()
        Me.LblRestart = New System.Windows.Forms.Label()
        Me.Lbl_Status = New System.Windows.Forms.Label()
        Me.Lbl_Version = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Bot.SuspendLayout()
        Me.Pan_fill.SuspendLayout()
        Me.Pan_Sp_Below.SuspendLayout()
        CType(Me.Dgv_Log, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pan_Sp.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(321, 13)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(94, 23)
        Me.OK.TabIndex = 3
        Me.OK.Text = "&Apply"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Image = Global.RelaxUpdates.My.Resources.Resources.bp20
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(240, 136)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 14
        Me.PictureBox1.TabStop = False
        '
        'Pan_Top
        '
        Me.Pan_Top.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Top.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_Top.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_Top.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pan_Top.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Top.Location = New System.Drawing.Point(0, 0)
        Me.Pan_Top.Name = "Pan_Top"
        Me.Pan_Top.Size = New System.Drawing.Size(524, 50)
        Me.Pan_Top.TabIndex = 40
        '
        'Cancel
        '
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Location = New System.Drawing.Point(424, 13)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(94, 23)
        Me.Cancel.TabIndex = 4
        Me.Cancel.Text = "&Cancel"
        '
        'Pan_Bot
        '
        Me.Pan_Bot.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Bot.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_Bot.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_Bot.Controls.Add(Me.Cancel)
        Me.Pan_Bot.Controls.Add(Me.OK)
        Me.Pan_Bot.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Bot.Location = New System.Drawing.Point(0, 190)
        Me.Pan_Bot.Name = "Pan_Bot"
        Me.Pan_Bot.Size = New System.Drawing.Size(524, 40)
        Me.Pan_Bot.TabIndex = 42
        '
        'Pan_fill
        '
        Me.Pan_fill.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_fill.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_fill.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_fill.Controls.Add(Me.Pan_Sp_Below)
        Me.Pan_fill.Controls.Add(Me.Pan_Sp)
        Me.Pan_fill.Controls.Add(Me.PictureBox1)
        Me.Pan_fill.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_fill.Location = New System.Drawing.Point(0, 49)
        Me.Pan_fill.Name = "Pan_fill"
        Me.Pan_fill.Size = New System.Drawing.Size(524, 142)
        Me.Pan_fill.TabIndex = 41
        '
        'Pan_Sp_Below
        '
        Me.Pan_Sp_Below.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Sp_Below.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_Sp_Below.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_Sp_Below.Controls.Add(Me.Dgv_Log)
        Me.Pan_Sp_Below.Controls.Add(Me.RtbTitle)
        Me.Pan_Sp_Below.Controls.Add(Me.RtbLog)
        Me.Pan_Sp_Below.Controls.Add(Me.Dgv)
        Me.Pan_Sp_Below.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Sp_Below.Location = New System.Drawing.Point(424, 3)
        Me.Pan_Sp_Below.Name = "Pan_Sp_Below"
        Me.Pan_Sp_Below.Size = New System.Drawing.Size(97, 136)
        Me.Pan_Sp_Below.TabIndex = 43
        '
        'Dgv_Log
        '
        Me.Dgv_Log.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv_Log.Location = New System.Drawing.Point(5, 42)
        Me.Dgv_Log.Name = "Dgv_Log"
        Me.Dgv_Log.Size = New System.Drawing.Size(86, 52)
        Me.Dgv_Log.TabIndex = 21
        Me.Dgv_Log.Visible = False
        '
        'RtbTitle
        '
        Me.RtbTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RtbTitle.Location = New System.Drawing.Point(3, 100)
        Me.RtbTitle.Name = "RtbTitle"
        Me.RtbTitle.Size = New System.Drawing.Size(86, 32)
        Me.RtbTitle.TabIndex = 20
        Me.RtbTitle.TabStop = False
        Me.RtbTitle.Text = ""
        '
        'RtbLog
        '
        Me.RtbLog.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RtbLog.Location = New System.Drawing.Point(3, 62)
        Me.RtbLog.Name = "RtbLog"
        Me.RtbLog.Size = New System.Drawing.Size(86, 35)
        Me.RtbLog.TabIndex = 19
        Me.RtbLog.TabStop = False
        Me.RtbLog.Text = ""
        '
        'Dgv
        '
        Me.Dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgv.Location = New System.Drawing.Point(3, 4)
        Me.Dgv.Name = "Dgv"
        Me.Dgv.Size = New System.Drawing.Size(86, 52)
        Me.Dgv.TabIndex = 18
        Me.Dgv.Visible = False
        '
        'Pan_Sp
        '
        Me.Pan_Sp.BackColor = System.Drawing.SystemColors.Window
        Me.Pan_Sp.BackColour1 = System.Drawing.SystemColors.Window
        Me.Pan_Sp.BackColour2 = System.Drawing.SystemColors.Window
        Me.Pan_Sp.Controls.Add(Me.Lbl_Verto)
        Me.Pan_Sp.Controls.Add(Me.Lbl_Versplit)
        Me.Pan_Sp.Controls.Add(Me.Lbl_VerFrom)
        Me.Pan_Sp.Controls.Add(Me.LblRestart)
        Me.Pan_Sp.Controls.Add(Me.Lbl_Status)
        Me.Pan_Sp.Controls.Add(Me.Lbl_Version)
        Me.Pan_Sp.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Sp.Location = New System.Drawing.Point(244, 3)
        Me.Pan_Sp.Name = "Pan_Sp"
        Me.Pan_Sp.Size = New System.Drawing.Size(171, 136)
        Me.Pan_Sp.TabIndex = 42
        '
        'Lbl_Verto
        '
        Me.Lbl_Verto.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_Verto.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Verto.Location = New System.Drawing.Point(137, 36)
        Me.Lbl_Verto.Name = "Lbl_Verto"
        Me.Lbl_Verto.Size = New System.Drawing.Size(86, 15)
        Me.Lbl_Verto.TabIndex = 18
        Me.Lbl_Verto.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_Versplit
        '
        Me.Lbl_Versplit.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_Versplit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Versplit.Location = New System.Drawing.Point(109, 36)
        Me.Lbl_Versplit.Name = "Lbl_Versplit"
        Me.Lbl_Versplit.Size = New System.Drawing.Size(22, 15)
        Me.Lbl_Versplit.TabIndex = 17
        Me.Lbl_Versplit.Text = "to"
        Me.Lbl_Versplit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_VerFrom
        '
        Me.Lbl_VerFrom.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_VerFrom.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_VerFrom.Location = New System.Drawing.Point(25, 36)
        Me.Lbl_VerFrom.Name = "Lbl_VerFrom"
        Me.Lbl_VerFrom.Size = New System.Drawing.Size(86, 15)
        Me.Lbl_VerFrom.TabIndex = 16
        Me.Lbl_VerFrom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblRestart
        '
        Me.LblRestart.BackColor = System.Drawing.Color.Transparent
        Me.LblRestart.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRestart.Location = New System.Drawing.Point(24, 100)
        Me.LblRestart.Name = "LblRestart"
        Me.LblRestart.Size = New System.Drawing.Size(220, 23)
        Me.LblRestart.TabIndex = 15
        Me.LblRestart.Text = "&Click here to restart SQL service"
        Me.LblRestart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_Status
        '
        Me.Lbl_Status.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_Status.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Status.Location = New System.Drawing.Point(25, 57)
        Me.Lbl_Status.Name = "Lbl_Status"
        Me.Lbl_Status.Size = New System.Drawing.Size(220, 23)
        Me.Lbl_Status.TabIndex = 14
        Me.Lbl_Status.Text = "Status"
        Me.Lbl_Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Lbl_Status.Visible = False
        '
        'Lbl_Version
        '
        Me.Lbl_Version.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_Version.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Version.Location = New System.Drawing.Point(25, 13)
        Me.Lbl_Version.Name = "Lbl_Version"
        Me.Lbl_Version.Size = New System.Drawing.Size(220, 23)
        Me.Lbl_Version.TabIndex = 13
        Me.Lbl_Version.Text = "Version"
        Me.Lbl_Version.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmServicePack
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(525, 230)
        Me.Controls.Add(Me.Pan_Top)
        Me.Controls.Add(Me.Pan_Bot)
        Me.Controls.Add(Me.Pan_fill)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "FrmServicePack"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrmPatchManager"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Bot.ResumeLayout(False)
        Me.Pan_fill.ResumeLayout(False)
        Me.Pan_Sp_Below.ResumeLayout(False)
        CType(Me.Dgv_Log, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pan_Sp.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' Declaring controls WithEvents is what lets methods attach to their events with a Handles
    ''' clause.
    ''' </summary>
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Pan_Top As Bp_Panel.Bp_Panel
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents Pan_Bot As Bp_Panel.Bp_Panel
    Friend WithEvents Pan_fill As Bp_Panel.Bp_Panel
    Friend WithEvents Pan_Sp As Bp_Panel.Bp_Panel
    Friend WithEvents LblRestart As System.Windows.Forms.Label
    Friend WithEvents Lbl_Status As System.Windows.Forms.Label
    Friend WithEvents Lbl_Version As System.Windows.Forms.Label
    Friend WithEvents Pan_Sp_Below As Bp_Panel.Bp_Panel
    Friend WithEvents RtbLog As System.Windows.Forms.RichTextBox
    Friend WithEvents Dgv As System.Windows.Forms.DataGridView
    Friend WithEvents RtbTitle As System.Windows.Forms.RichTextBox
    Friend WithEvents Lbl_Versplit As System.Windows.Forms.Label
    Friend WithEvents Lbl_VerFrom As System.Windows.Forms.Label
    Friend WithEvents Lbl_Verto As System.Windows.Forms.Label
    Friend WithEvents Dgv_Log As System.Windows.Forms.DataGridView

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Layout runs before the update branch, so the form is arranged even when Apply_Patch then
        ' blocks.
        DeisgnForm()

        ' Relax_Data_Updates starts True, so the automatic update runs only if the flag has been
        ' set False before Load fires.
        If Relax_Data_Updates = False Then
            ' Load runs before the form is first shown, so this three-second pause and the update
            ' both block the UI thread while nothing is on screen yet.
            Threading.Thread.Sleep(3000)
            Apply_Patch()
        End If

    End Sub

    ''' <summary>
    ''' This has no Handles clause, so it paints only when attached with AddHandler.
    ''' </summary>
    Private Sub Pan_Top_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Using Sf As New StringFormat
            Sf.Alignment = StringAlignment.Near
            Sf.LineAlignment = StringAlignment.Near

            Dim s1 As String = "RELAX UPDATES"
            ' Puts a space between letters, e.g. "RELAX" becomes "R E L A X".
            s1 = String.Join(" ", Array.ConvertAll(Of Char, String)(s1.ToCharArray(), AddressOf Char.ToString))

            ' Black is drawn first and white one pixel up and left on top of it, giving a drop
            ' shadow; swapping the order hides the white text. The title is centred in Pan_Top by
            ' the height of the font it is drawn with.
            Using TitleFont As New Font("Times New Roman", 16, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                ' With a client height of 48 and a font height of 25, (48 - 25) / 2 is 11.5, and
                ' Convert.ToInt32 rounds half to even, giving a top of 12.
                e.Graphics.DrawString(s1, TitleFont, Brushes.Black, 10, Convert.ToInt32((Pan_Top.ClientRectangle.Height - TitleFont.Height) / 2), Sf)
                e.Graphics.DrawString(s1, TitleFont, Brushes.White, 9, Convert.ToInt32((Pan_Top.ClientRectangle.Height - TitleFont.Height) / 2) - 1, Sf)
            End Using

        End Using
    End Sub

    ''' <summary>
    ''' This has no Handles clause, so it runs only for controls attached with AddHandler.
    ''' </summary>
    Private Sub Lbl_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Late-bound, so any sender wired here must expose a Cursor property or a
        ' MissingMemberException is thrown at run time.
        With sender
            .cursor = Cursors.Hand
        End With
    End Sub

    ''' <summary>
    ''' This also runs only when attached with AddHandler.
    ''' </summary>
    Private Sub Lbl_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The restart link does nothing while an automatic update is pending (flag False).
        If Relax_Data_Updates = False Then Exit Sub

        StopAndStart_SQL()

    End Sub
End Class
