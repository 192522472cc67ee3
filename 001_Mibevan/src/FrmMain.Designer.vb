<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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

    ''' <summary>
    ''' The MDI window: the menu panel (MnuHead, filled by CreateMenu from Mast_Menu), the tool
    ''' panel (ToolHead: quick access, colour, favourites, search, updates, exit), the hidden
    ''' download panel (DownHead) and the status bar with the MdiStatus_* labels of ModCommon.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PanelMenu = New System.Windows.Forms.Panel()
        Me.PanelTool = New System.Windows.Forms.Panel()
        Me.PanelDown = New System.Windows.Forms.Panel()
        Me.MnuHead = New System.Windows.Forms.MenuStrip()
        Me.ToolHead = New System.Windows.Forms.ToolStrip()
        Me.DownHead = New System.Windows.Forms.ToolStrip()
        Me.Mnu_QuickAccess = New System.Windows.Forms.ToolStripDropDownButton()
        Me.Mnu_Seperator = New System.Windows.Forms.ToolStripSeparator()
        Me.Mnu_Seperator_1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mnu_Seperator_2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Mnu_ExitApp = New System.Windows.Forms.ToolStripButton()
        Me.Mnu_Colour = New System.Windows.Forms.ToolStripSplitButton()
        Me.Mnu_Favourite = New System.Windows.Forms.ToolStripSplitButton()
        Me.Mnu_Search = New System.Windows.Forms.ToolStripButton()
        Me.Mnu_Updates = New System.Windows.Forms.ToolStripSplitButton()
        Me.Mnu_DownLblSize = New System.Windows.Forms.ToolStripLabel()
        Me.Mnu_DownLblSpeed = New System.Windows.Forms.ToolStripLabel()
        Me.Mnu_DownPBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.Mnu_DownBtn = New System.Windows.Forms.ToolStripButton()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.MdiStatus_Message = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MdiStatus_Ctr = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MdiStatus_UserName = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MdiStatus_ServerName = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MdiStatus_Version = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.PanelMenu.SuspendLayout()
        Me.PanelTool.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelMenu
        '
        Me.PanelMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelMenu.Height = 25
        Me.PanelMenu.Name = "PanelMenu"
        '
        'PanelTool
        '
        Me.PanelTool.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTool.Height = 40
        Me.PanelTool.Name = "PanelTool"
        '
        'PanelDown
        '
        Me.PanelDown.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelDown.Height = 27
        Me.PanelDown.Name = "PanelDown"
        Me.PanelDown.Visible = False
        '
        'ToolHead, DownHead (CreateMenu sets their parent panels)
        '
        Me.ToolHead.Name = "ToolHead"
        Me.ToolHead.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DownHead.Name = "DownHead"
        Me.DownHead.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MnuHead.Name = "MnuHead"
        Me.MnuHead.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'StatusBar
        '
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MdiStatus_Message, Me.MdiStatus_Ctr, Me.MdiStatus_UserName, Me.MdiStatus_ServerName, Me.MdiStatus_Version})
        Me.StatusBar.Name = "StatusBar"
        Me.MdiStatus_Message.Name = "MdiStatus_Message"
        Me.MdiStatus_Message.Spring = True
        Me.MdiStatus_Message.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MdiStatus_Ctr.Name = "MdiStatus_Ctr"
        Me.MdiStatus_UserName.Name = "MdiStatus_UserName"
        Me.MdiStatus_ServerName.Name = "MdiStatus_ServerName"
        Me.MdiStatus_Version.Name = "MdiStatus_Version"
        '
        'BackgroundWorker1 (downloads the updates, FrmMain.vb)
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 700)
        Me.Controls.Add(Me.PanelDown)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.PanelTool)
        Me.Controls.Add(Me.PanelMenu)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Name = "FrmMain"
        Me.Text = "Relax"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.PanelMenu.ResumeLayout(False)
        Me.PanelTool.ResumeLayout(False)
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents MdiStatus_Message As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MdiStatus_Ctr As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MdiStatus_UserName As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MdiStatus_ServerName As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MdiStatus_Version As System.Windows.Forms.ToolStripStatusLabel
End Class
