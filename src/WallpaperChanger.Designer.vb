<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WallpaperChanger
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WallpaperChanger))
        Me.sysTray = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.sysContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiEnableDisable = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiShuffle = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiSetChangeInterval = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiHalfSecond = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi1Second = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi3Seconds = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi5Seconds = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi10Seconds = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi30Seconds = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmi60Seconds = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiChangeStyle = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiStretch = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiCentre = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFill = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOpenCurrentWallpaper = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiWallpapers = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscbWallpapers = New System.Windows.Forms.ToolStripComboBox()
        Me.tsmiHistory = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscbHistory = New System.Windows.Forms.ToolStripComboBox()
        Me.tsmiRefreshFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiChooseFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.fbdChooseFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.sysTimer = New System.Windows.Forms.Timer(Me.components)
        Me.sysContext.SuspendLayout()
        Me.SuspendLayout()
        '
        'sysTray
        '
        Me.sysTray.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.sysTray.ContextMenuStrip = Me.sysContext
        Me.sysTray.Icon = CType(resources.GetObject("sysTray.Icon"), System.Drawing.Icon)
        Me.sysTray.Visible = True
        '
        'sysContext
        '
        Me.sysContext.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.sysContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiEnableDisable, Me.tsmiShuffle, Me.tsmiSetChangeInterval, Me.tsmiChangeStyle, Me.tsmiOpenCurrentWallpaper, Me.tsmiWallpapers, Me.tsmiHistory, Me.tsmiRefreshFolder, Me.tsmiChooseFolder, Me.ExitToolStripMenuItem})
        Me.sysContext.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.sysContext.Name = "sysContext"
        Me.sysContext.ShowCheckMargin = True
        Me.sysContext.ShowImageMargin = False
        Me.sysContext.ShowItemToolTips = False
        Me.sysContext.Size = New System.Drawing.Size(203, 224)
        '
        'tsmiEnableDisable
        '
        Me.tsmiEnableDisable.Checked = My.MySettings.Default.EnableDisableToggle
        Me.tsmiEnableDisable.CheckOnClick = True
        Me.tsmiEnableDisable.CheckState = My.MySettings.Default.EnableDisableCheckState
        Me.tsmiEnableDisable.Name = "tsmiEnableDisable"
        Me.tsmiEnableDisable.Size = New System.Drawing.Size(202, 22)
        Me.tsmiEnableDisable.Text = "Enable / Disable"
        '
        'tsmiShuffle
        '
        Me.tsmiShuffle.Checked = My.MySettings.Default.ShuffleToggleChecked
        Me.tsmiShuffle.CheckOnClick = True
        Me.tsmiShuffle.CheckState = My.MySettings.Default.ShuffleToggleCheckState
        Me.tsmiShuffle.Name = "tsmiShuffle"
        Me.tsmiShuffle.Size = New System.Drawing.Size(202, 22)
        Me.tsmiShuffle.Text = "Shuffle"
        '
        'tsmiSetChangeInterval
        '
        Me.tsmiSetChangeInterval.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiHalfSecond, Me.tsmi1Second, Me.tsmi3Seconds, Me.tsmi5Seconds, Me.tsmi10Seconds, Me.tsmi30Seconds, Me.tsmi60Seconds})
        Me.tsmiSetChangeInterval.Name = "tsmiSetChangeInterval"
        Me.tsmiSetChangeInterval.Size = New System.Drawing.Size(202, 22)
        Me.tsmiSetChangeInterval.Text = "Change Interval"
        '
        'tsmiHalfSecond
        '
        Me.tsmiHalfSecond.Name = "tsmiHalfSecond"
        Me.tsmiHalfSecond.Size = New System.Drawing.Size(89, 22)
        Me.tsmiHalfSecond.Text = "0.5"
        '
        'tsmi1Second
        '
        Me.tsmi1Second.Name = "tsmi1Second"
        Me.tsmi1Second.Size = New System.Drawing.Size(89, 22)
        Me.tsmi1Second.Text = "1"
        '
        'tsmi3Seconds
        '
        Me.tsmi3Seconds.Name = "tsmi3Seconds"
        Me.tsmi3Seconds.Size = New System.Drawing.Size(89, 22)
        Me.tsmi3Seconds.Text = "3"
        '
        'tsmi5Seconds
        '
        Me.tsmi5Seconds.Name = "tsmi5Seconds"
        Me.tsmi5Seconds.Size = New System.Drawing.Size(89, 22)
        Me.tsmi5Seconds.Text = "5"
        '
        'tsmi10Seconds
        '
        Me.tsmi10Seconds.Name = "tsmi10Seconds"
        Me.tsmi10Seconds.Size = New System.Drawing.Size(89, 22)
        Me.tsmi10Seconds.Text = "10"
        '
        'tsmi30Seconds
        '
        Me.tsmi30Seconds.Name = "tsmi30Seconds"
        Me.tsmi30Seconds.Size = New System.Drawing.Size(89, 22)
        Me.tsmi30Seconds.Text = "30"
        '
        'tsmi60Seconds
        '
        Me.tsmi60Seconds.Name = "tsmi60Seconds"
        Me.tsmi60Seconds.Size = New System.Drawing.Size(89, 22)
        Me.tsmi60Seconds.Text = "60"
        '
        'tsmiChangeStyle
        '
        Me.tsmiChangeStyle.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiStretch, Me.tsmiCentre, Me.tsmiFill, Me.tsmiFit})
        Me.tsmiChangeStyle.Name = "tsmiChangeStyle"
        Me.tsmiChangeStyle.Size = New System.Drawing.Size(202, 22)
        Me.tsmiChangeStyle.Text = "Change Style"
        '
        'tsmiStretch
        '
        Me.tsmiStretch.Name = "tsmiStretch"
        Me.tsmiStretch.Size = New System.Drawing.Size(111, 22)
        Me.tsmiStretch.Text = "Stretch"
        '
        'tsmiCentre
        '
        Me.tsmiCentre.Name = "tsmiCentre"
        Me.tsmiCentre.Size = New System.Drawing.Size(111, 22)
        Me.tsmiCentre.Text = "Centre"
        '
        'tsmiFill
        '
        Me.tsmiFill.Name = "tsmiFill"
        Me.tsmiFill.Size = New System.Drawing.Size(111, 22)
        Me.tsmiFill.Text = "Fill"
        '
        'tsmiFit
        '
        Me.tsmiFit.Name = "tsmiFit"
        Me.tsmiFit.Size = New System.Drawing.Size(111, 22)
        Me.tsmiFit.Text = "Fit"
        '
        'tsmiOpenCurrentWallpaper
        '
        Me.tsmiOpenCurrentWallpaper.Name = "tsmiOpenCurrentWallpaper"
        Me.tsmiOpenCurrentWallpaper.Size = New System.Drawing.Size(202, 22)
        Me.tsmiOpenCurrentWallpaper.Text = "Open Current Wallpaper"
        '
        'tsmiWallpapers
        '
        Me.tsmiWallpapers.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscbWallpapers})
        Me.tsmiWallpapers.Name = "tsmiWallpapers"
        Me.tsmiWallpapers.Size = New System.Drawing.Size(202, 22)
        Me.tsmiWallpapers.Text = "Wallpapers"
        '
        'tscbWallpapers
        '
        Me.tscbWallpapers.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscbWallpapers.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscbWallpapers.DropDownWidth = 200
        Me.tscbWallpapers.MaxDropDownItems = 10
        Me.tscbWallpapers.Name = "tscbWallpapers"
        Me.tscbWallpapers.Size = New System.Drawing.Size(200, 23)
        '
        'tsmiHistory
        '
        Me.tsmiHistory.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscbHistory})
        Me.tsmiHistory.Name = "tsmiHistory"
        Me.tsmiHistory.Size = New System.Drawing.Size(202, 22)
        Me.tsmiHistory.Text = "History"
        '
        'tscbHistory
        '
        Me.tscbHistory.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.tscbHistory.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tscbHistory.DropDownWidth = 200
        Me.tscbHistory.Name = "tscbHistory"
        Me.tscbHistory.Size = New System.Drawing.Size(200, 23)
        '
        'tsmiRefreshFolder
        '
        Me.tsmiRefreshFolder.Name = "tsmiRefreshFolder"
        Me.tsmiRefreshFolder.Size = New System.Drawing.Size(202, 22)
        Me.tsmiRefreshFolder.Text = "Refresh Folder"
        '
        'tsmiChooseFolder
        '
        Me.tsmiChooseFolder.Name = "tsmiChooseFolder"
        Me.tsmiChooseFolder.Size = New System.Drawing.Size(202, 22)
        Me.tsmiChooseFolder.Text = "Choose Folder"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'fbdChooseFolder
        '
        Me.fbdChooseFolder.Description = "Choose a folder that contains your wallpapers"
        Me.fbdChooseFolder.ShowNewFolderButton = False
        '
        'sysTimer
        '
        Me.sysTimer.Interval = My.MySettings.Default.sysTimerInterval
        '
        'WallpaperChanger
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.ContextMenuStrip = Me.sysContext
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WallpaperChanger"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Wallpaper Changer - RalraRix"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.sysContext.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents sysTray As System.Windows.Forms.NotifyIcon
    Friend WithEvents sysTimer As System.Windows.Forms.Timer
    Friend WithEvents sysContext As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiChooseFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fbdChooseFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents tsmiSetChangeInterval As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmi1Second As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmi3Seconds As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmi5Seconds As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmi10Seconds As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmi30Seconds As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmi60Seconds As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiHalfSecond As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiEnableDisable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOpenCurrentWallpaper As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiChangeStyle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiStretch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiCentre As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFill As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiRefreshFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiWallpapers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscbWallpapers As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsmiHistory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscbHistory As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsmiShuffle As System.Windows.Forms.ToolStripMenuItem

End Class
