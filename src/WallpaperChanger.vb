Imports System.IO
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.IO.Path

''' <summary>
''' Runs as a hidden tray application that rotates the Windows desktop wallpaper through the image
''' files of one folder, driven by a timer, a tray double-click and tray menu items. Startup checks
''' for an update, restores the saved folder, interval, enable, shuffle and style choices, and scans
''' the folder. The lists arrWallpapers (not yet shown) and arrViewed (already shown) are shared by
''' the tick and double-click handlers, and names move from the first to the second until a refill.
''' Each wallpaper change goes through SystemParametersInfo with a path built as FolderLocation
''' &amp; "\" &amp; file name. Handlers that rebuild the lists or change the interval stop sysTimer
''' first and restart it from the saved enable setting.
''' </summary>
Public Class WallpaperChanger

    '********************************************************************************************************
    '*-----------------------------------Initialise Varaibles/Methods---------------------------------------*
    '********************************************************************************************************

    Private Declare Auto Function SystemParametersInfo Lib "user32.dll" (ByVal uAction As Integer, _
    ByVal uParam As Integer, _
    ByVal pvParam As String, _
    ByVal fWinIni As Integer) As Integer

    'Load Names of Values and Booleans to be changed in INI file and update change instantly
    'see http://msdn.microsoft.com/en-us/library/windows/desktop/ms724947(v=vs.85).aspx
    'for more info
    Private uActionSetWallpaper As Integer = 20
    ''' <summary>
    ''' ORed with SendINIChange when passed to SystemParametersInfo: 1 Or 2 gives 3, so each
    ''' wallpaper change is both written to the user profile and broadcast to running programs.
    ''' </summary>
    Private UpdateINI As Integer = 1
    Private SendINIChange As Integer = 2

    'Initialise variables 
    Private arrWallpapers As New List(Of String)
    ''' <summary>
    ''' Names already set as wallpaper in this round; poured back into arrWallpapers once that list
    ''' runs dry, so rotation restarts without rescanning the folder.
    ''' </summary>
    Private arrViewed As New List(Of String)
    Private Randomiser As Random
    Private ChangeInterval As Integer
    Private FolderLocation As String
    Private strFileLocation As String = Application.StartupPath
    Private IsEnabled As Boolean = True
    Private IsShuffled As Boolean = False
    Private lstFavourites As New List(Of String)
    Private WallpaperStyle As String = String.Empty
    Private CurrentWallpaper As String = String.Empty

    ''' <summary>
    ''' Draws a one-pixel dark grey (64,64,64) border; Width - 1 and Height - 1 are used because
    ''' DrawRectangle covers one pixel more than the given size, so this keeps the right and bottom
    ''' edges inside the form.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim bRect As New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
        Using rectPen As New Pen(Color.FromArgb(&H40, &H40, &H40), 1)
            e.Graphics.DrawRectangle(rectPen, bRect)
        End Using
    End Sub

    ''' <summary>
    ''' The tray icon is disposed before exiting so it leaves the notification area at once.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        sysTray.Dispose()
        Application.Exit()
    End Sub
    Private Sub AutoUpdate()
        Try
            Using VersionDownload As New Net.WebClient
                'Download The File Containing The Current Version
                VersionDownload.DownloadFile("http://updates.example/downloads/Wallpaper%20Changer.txt", AppDomain.CurrentDomain.BaseDirectory() & "Wallpaper Changer.txt")

                'Compare Versions
                Dim CurrentVersion As Version = New Version(FileVersionInfo.GetVersionInfo(AppDomain.CurrentDomain.BaseDirectory() & "Wallpaper Changer.exe").FileVersion)
                ' The Version constructor throws if the downloaded text is not a dotted number,
                ' which lands in the Catch below.
                Dim UpdateVersion As Version = New Version(File.ReadAllText(AppDomain.CurrentDomain.BaseDirectory() & "Wallpaper Changer.txt"))
                If CurrentVersion < UpdateVersion Then
                    'Download The Auto Update Program
                    VersionDownload.DownloadFile("http://updates.example/downloads/Auto%20Update.exe", AppDomain.CurrentDomain.BaseDirectory() & "Auto Update.exe")
                    Using AutoUpdateProcess As New Process
                        'Run Auto Update
                        AutoUpdateProcess.StartInfo.FileName = AppDomain.CurrentDomain.BaseDirectory() & "Auto Update.exe"
                        ' Builds two double-quoted arguments, the program name and the package
                        ' address, so the spaces inside them stay within single arguments.
                        AutoUpdateProcess.StartInfo.Arguments = """" & "Wallpaper Changer" & """ """ & "http://updates.example/downloads/Wallpaper%20Changer.zip" & """"
                        AutoUpdateProcess.Start()
                        'Close
                        Application.Exit()
                    End Using
                End If
            End Using
        Catch AutoUpdateException As Exception
            MessageBox.Show(AutoUpdateException.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '********************************************************************************************************
    '*----------------------------------------------- Start ----------------------------------------------- *
    '********************************************************************************************************

    Private Sub WallpaperChanger_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Hide()   'Main Form Is Not Required, Or Used. Hide It Immediately.

        ' Runs before any settings are read, so when a newer version is found the updater is
        ' launched before the tray state is set up.
        AutoUpdate()

        sysTray.BalloonTipTitle = "Wallpaper Changer"   'Initialise Values Required For A Notification Balloon
        sysTray.BalloonTipText = "Online"
        sysTray.Text = "Wallpaper Changer"
        tsmiSetChangeInterval.Text = "Change Interval: " & (sysTimer.Interval / 1000)   'Initialise The Change Interval
        FolderLocation = My.Settings.WallpaperLocation   'Initialise Last Folder Location
        IsEnabled = My.Settings.EnableDisableToggle   'Initialise The Checked State Of The Enable/Disable Toggle
        tsmiEnableDisable.CheckState = My.Settings.EnableDisableCheckState
        IsShuffled = My.Settings.ShuffleToggleChecked   'Initialise The Checked State Of The Shuffle Toggle
        tsmiShuffle.Checked = My.Settings.ShuffleToggleChecked
        tsmiShuffle.CheckState = My.Settings.ShuffleToggleCheckState
        WallpaperStyle = My.Settings.WallpaperStyle   'Initialise The Last Set Wallpaper Style

        'Set WallpapersFolder End
        'MsgBox() is displayed when no wallpapers are found End
        If Directory.Exists(FolderLocation) = False Then ChooseFolder()  'Initialise The Last Wallpaper Folder Location, If Doesn't Exist Retrieve One
        ' Scans only the top level of the folder. A file counts as an image when its name ends
        ' with one of five extensions, compared case-insensitively (so "Beach.JPG" qualifies).
        ' Only FileInfo.Name is kept, and the full path is rebuilt from FolderLocation whenever a
        ' wallpaper is set.
        For Each sFile As String In Directory.GetFiles(FolderLocation)
            Dim fiFile As New FileInfo(sFile)
            If sFile.EndsWith(".jpg", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".jpeg", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".png", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".gif", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".bmp", StringComparison.CurrentCultureIgnoreCase) = True Then
                arrWallpapers.Add(fiFile.Name)  'Add Only Images To The Array
            End If
        Next
        ' Keeps asking for another folder and rescanning until at least one image is found, so the
        ' rest of startup can rely on a non-empty list.
        If (arrWallpapers.Count <= 0) Then
            MsgBox("No wallpapers have been found in the selected folder, please choose another folder to continue.", MsgBoxStyle.OkOnly, "Error")
            Do Until arrWallpapers.Count > 0
                'ReGet Images If Not Found
                arrWallpapers.Clear()
                ChooseFolder()
                For Each sFile As String In Directory.GetFiles(FolderLocation)
                    Dim fiFile As New FileInfo(sFile)
                    If sFile.EndsWith(".jpg", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".jpeg", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".png", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".gif", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".bmp", StringComparison.CurrentCultureIgnoreCase) = True Then
                        arrWallpapers.Add(fiFile.Name)  'Add Only Images To The Array
                    End If
                Next
                If arrWallpapers.Count = 0 Then MsgBox("No wallpapers have been found in the selected folder, please choose another folder to continue.", MsgBoxStyle.OkOnly, "Error")
            Loop
        End If
        'Set WallpapersFolder Stop

        'Save Settings Start
        My.Settings.WallpaperLocation = FolderLocation
        ' Saving here, after the folder is known to hold images, lets the next start reuse that
        ' folder without prompting.
        My.Settings.EnableDisableToggle = IsEnabled
        My.Settings.EnableDisableCheckState = tsmiEnableDisable.CheckState
        My.Settings.ShuffleToggleChecked = IsShuffled
        My.Settings.ShuffleToggleCheckState = tsmiShuffle.CheckState
        My.Settings.WallpaperStyle = WallpaperStyle
        My.Settings.Save()
        'Save Settings Stop

        'Initialise Wallpapers & History Values Start
        arrWallpapers.Sort(New NaturalStringComparer)
        ' tscbWallpapers holds the complete sorted list and is not shrunk as wallpapers are shown;
        ' its item count also serves as the cap on history length.
        tscbWallpapers.Items.Clear()
        tscbWallpapers.Items.AddRange(arrWallpapers.ToArray)
        ' The saved interval is in milliseconds and is shown in seconds, e.g. 5000 / 1000 shows
        ' "5".
        sysTimer.Interval = My.Settings.sysTimerInterval
        ' The timer follows the saved enable toggle, so a disabled state persists across restarts.
        sysTimer.Enabled = My.Settings.EnableDisableToggle
        tsmiSetChangeInterval.Text = "Change Interval: " & (sysTimer.Interval / 1000)
        tsmiChangeStyle.Text = "Change Style: " & WallpaperStyle
        tsmiWallpapers.Text = "Wallpapers: " & tscbWallpapers.Items.Count.ToString
        tsmiHistory.Text = "History: " & tscbHistory.Items.Count.ToString
        'Initialise Wallpapers & History Values Stop

    End Sub

    '********************************************************************************************************
    '*------------------------------------------ Main Functions ------------------------------------------- *
    '********************************************************************************************************

    Private Sub sysTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles sysTimer.Tick
        ' Shows one wallpaper per tick. In shuffle mode a random index in 0 to Count - 1 is picked
        ' (Count 5 gives 0 to 4); otherwise index 0, which follows the sorted order. The chosen
        ' name moves from arrWallpapers to arrViewed, becomes CurrentWallpaper and is pushed to
        ' the top of history.
        If IsEnabled = True Then
            ' When every name has been shown, arrViewed is copied back; in sequential mode it was
            ' filled in sorted order, so the next round repeats that order.
            If arrWallpapers.Count = 0 Then 'Reset the Wallpapers Array When Empty, So As To Not Enter A Loop
                arrWallpapers.AddRange(arrViewed.ToArray)
                arrViewed.Clear()
            End If
            Dim WallPosition As Integer
            If IsShuffled = True Then
                Randomiser = New Random
                WallPosition = Randomiser.Next(0, arrWallpapers.Count)
            Else
                WallPosition = 0
            End If
            ' If the lists are both empty the index lookup throws, and the empty Catch leaves all
            ' lists unchanged for this tick.
            Try
                SystemParametersInfo(uActionSetWallpaper, 0, FolderLocation & "\" & arrWallpapers(WallPosition), UpdateINI Or SendINIChange)
                arrViewed.Add(arrWallpapers(WallPosition))
                CurrentWallpaper = arrWallpapers(WallPosition)
                tscbHistory.Items.Insert(0, arrWallpapers(WallPosition))
                ' Caps history at the number of wallpapers: with 3 images, the fourth entry makes
                ' the count 4, so the oldest (last) entry is dropped.
                If tscbHistory.Items.Count > tscbWallpapers.Items.Count Then
                    tscbHistory.Items.RemoveAt(tscbHistory.Items.Count - 1)
                End If
                tsmiHistory.Text = "History: " & tscbHistory.Items.Count.ToString
                ' Removal comes last, after every use of WallPosition, because it shifts the later
                ' items down by one.
                arrWallpapers.RemoveAt(WallPosition)
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Stops the timer so no tick runs against half-rebuilt lists. The lists, history and combo are
    ''' cleared because their names belong to the old folder, then the new folder is scanned with
    ''' the same retry-until-images loop as startup. The folder is saved and the timer restored from
    ''' the saved toggle.
    ''' </summary>
    Private Sub tsmiChooseFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiChooseFolder.Click
        sysTimer.Enabled = False
        'Set WallpapersFolder End
        'MsgBox() is displayed when no wallpapers are found End
        FolderLocation = ""
        ' The dialog is shown again until its SelectedPath is non-empty.
        Do Until Len(FolderLocation) > 0
            fbdChooseFolder.ShowDialog()
            FolderLocation = fbdChooseFolder.SelectedPath
        Loop

        arrWallpapers.Clear()
        arrViewed.Clear()
        tscbHistory.Items.Clear()
        tscbWallpapers.Items.Clear()
        For Each sFile As String In Directory.GetFiles(FolderLocation)
            Dim fiFile As New FileInfo(sFile)
            If sFile.EndsWith(".jpg", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".jpeg", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".png", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".gif", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".bmp", StringComparison.CurrentCultureIgnoreCase) = True Then
                arrWallpapers.Add(fiFile.Name)  'Add Only Images To The Array
            End If
        Next
        If (arrWallpapers.Count <= 0) Then
            MsgBox("No wallpapers have been found in the selected folder, please choose another folder to continue.", MsgBoxStyle.OkOnly, "Error")
            Do Until arrWallpapers.Count > 0
                'ReGet Images If Not Found
                arrWallpapers.Clear()
                ChooseFolder()
                For Each sFile As String In Directory.GetFiles(FolderLocation)
                    Dim fiFile As New FileInfo(sFile)
                    If sFile.EndsWith(".jpg", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".jpeg", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".png", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".gif", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".bmp", StringComparison.CurrentCultureIgnoreCase) = True Then
                        arrWallpapers.Add(fiFile.Name)  'Add Only Images To The Array
                    End If
                Next
                If arrWallpapers.Count = 0 Then MsgBox("No wallpapers have been found in the selected folder, please choose another folder to continue.", MsgBoxStyle.OkOnly, "Error")
            Loop
        End If
        'Set WallpapersFolder Stop
        My.Settings.WallpaperLocation = FolderLocation
        My.Settings.Save()
        'Save Settings Stop

        arrWallpapers.Sort(New NaturalStringComparer)
        tscbWallpapers.Items.AddRange(arrWallpapers.ToArray)
        tsmiWallpapers.Text = "Wallpapers: " & tscbWallpapers.Items.Count.ToString
        tsmiHistory.Text = "History: " & tscbHistory.Items.Count.ToString
        sysTimer.Enabled = My.Settings.EnableDisableToggle
    End Sub
    ''' <summary>
    ''' Shared prompt: repeats the folder dialog until it yields a non-empty path, then leaves it in
    ''' FolderLocation for the caller to scan.
    ''' </summary>
    Private Sub ChooseFolder()
        FolderLocation = ""
        Do Until Len(FolderLocation) > 0
            fbdChooseFolder.ShowDialog()
            FolderLocation = fbdChooseFolder.SelectedPath
        Loop
    End Sub
    ''' <summary>
    ''' Every interval handler follows the same steps: stop the timer, persist the new milliseconds,
    ''' apply and relabel, then re-enable only if rotation is switched on. Restarting the timer also
    ''' starts a fresh full interval. Here 500 shows as "0.5" because / is floating-point division.
    ''' </summary>
    Private Sub tsmiHalfSecond_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiHalfSecond.Click
        sysTimer.Enabled = False
        My.Settings.sysTimerInterval = 500
        My.Settings.Save()
        sysTimer.Interval = My.Settings.sysTimerInterval
        tsmiSetChangeInterval.Text = "Change Interval: " & (sysTimer.Interval / 1000)
        sysTimer.Enabled = My.Settings.EnableDisableToggle
    End Sub
    ''' <summary>
    ''' 1000 ms shows as "1" in the menu label.
    ''' </summary>
    Private Sub tsmi1Second_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmi1Second.Click
        sysTimer.Enabled = False
        My.Settings.sysTimerInterval = 1000
        My.Settings.Save()
        sysTimer.Interval = My.Settings.sysTimerInterval
        tsmiSetChangeInterval.Text = "Change Interval: " & (sysTimer.Interval / 1000)
        sysTimer.Enabled = My.Settings.EnableDisableToggle
    End Sub
    ''' <summary>
    ''' 3000 ms shows as "3".
    ''' </summary>
    Private Sub tsmi3Seconds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmi3Seconds.Click
        sysTimer.Enabled = False
        My.Settings.sysTimerInterval = 3000
        My.Settings.Save()
        sysTimer.Interval = My.Settings.sysTimerInterval
        tsmiSetChangeInterval.Text = "Change Interval: " & (sysTimer.Interval / 1000)
        sysTimer.Enabled = My.Settings.EnableDisableToggle
    End Sub
    ''' <summary>
    ''' 5000 ms shows as "5".
    ''' </summary>
    Private Sub tsmi5Seconds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmi5Seconds.Click
        sysTimer.Enabled = False
        My.Settings.sysTimerInterval = 5000
        My.Settings.Save()
        sysTimer.Interval = My.Settings.sysTimerInterval
        tsmiSetChangeInterval.Text = "Change Interval: " & (sysTimer.Interval / 1000)
        sysTimer.Enabled = My.Settings.EnableDisableToggle
    End Sub
    ''' <summary>
    ''' 10000 ms shows as "10".
    ''' </summary>
    Private Sub tsmi10Seconds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmi10Seconds.Click
        sysTimer.Enabled = False
        My.Settings.sysTimerInterval = 10000
        My.Settings.Save()
        sysTimer.Interval = My.Settings.sysTimerInterval
        tsmiSetChangeInterval.Text = "Change Interval: " & (sysTimer.Interval / 1000)
        sysTimer.Enabled = My.Settings.EnableDisableToggle
    End Sub
    ''' <summary>
    ''' 30000 ms shows as "30".
    ''' </summary>
    Private Sub tsmi30Seconds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmi30Seconds.Click
        sysTimer.Enabled = False
        My.Settings.sysTimerInterval = 30000
        My.Settings.Save()
        sysTimer.Interval = My.Settings.sysTimerInterval
        tsmiSetChangeInterval.Text = "Change Interval: " & (sysTimer.Interval / 1000)
        sysTimer.Enabled = My.Settings.EnableDisableToggle
    End Sub
    ''' <summary>
    ''' 60000 ms shows as "60".
    ''' </summary>
    Private Sub tsmi60Seconds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmi60Seconds.Click
        sysTimer.Enabled = False
        My.Settings.sysTimerInterval = 60000
        My.Settings.Save()
        sysTimer.Interval = My.Settings.sysTimerInterval
        tsmiSetChangeInterval.Text = "Change Interval: " & (sysTimer.Interval / 1000)
        sysTimer.Enabled = My.Settings.EnableDisableToggle
    End Sub
    ''' <summary>
    ''' Advances the wallpaper by hand with the same pick, record and history steps as a tick, but
    ''' without checking IsEnabled, so it works even when rotation is off. The timer is stopped
    ''' first and restarted afterwards, which gives a full interval before the next automatic
    ''' change.
    ''' </summary>
    Private Sub sysTray_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles sysTray.DoubleClick
        sysTimer.Enabled = False
        If arrWallpapers.Count = 0 Then 'Reset the Wallpapers Array When Empty, So As To Not Enter A Loop
            arrWallpapers.AddRange(arrViewed.ToArray)
            arrViewed.Clear()
        End If
        Dim WallPosition As Integer
        If IsShuffled = True Then
            Randomiser = New Random
            WallPosition = Randomiser.Next(0, arrWallpapers.Count)
        Else
            WallPosition = 0
        End If
        Try
            SystemParametersInfo(uActionSetWallpaper, 0, FolderLocation & "\" & arrWallpapers(WallPosition), UpdateINI Or SendINIChange)
            arrViewed.Add(arrWallpapers(WallPosition))
            CurrentWallpaper = arrWallpapers(WallPosition)
            tscbHistory.Items.Insert(0, arrWallpapers(WallPosition))
            If tscbHistory.Items.Count > tscbWallpapers.Items.Count Then
                tscbHistory.Items.RemoveAt(tscbHistory.Items.Count - 1)
            End If
            tsmiHistory.Text = "History: " & tscbHistory.Items.Count.ToString
            arrWallpapers.RemoveAt(WallPosition)
        Catch
        End Try
        sysTimer.Enabled = My.Settings.EnableDisableToggle
    End Sub
    ''' <summary>
    ''' Reads the item's Checked state as it stands when Click fires, then mirrors it into
    ''' IsEnabled, the timer and the saved settings.
    ''' </summary>
    Private Sub tsmiEnableDisable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiEnableDisable.Click
        If tsmiEnableDisable.Checked = True Then
            IsEnabled = True
            sysTimer.Enabled = True
        Else
            IsEnabled = False
            sysTimer.Enabled = False
        End If
        My.Settings.EnableDisableToggle = tsmiEnableDisable.Checked
        My.Settings.EnableDisableCheckState = tsmiEnableDisable.CheckState
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Opens the current wallpaper in Explorer. The trailing-backslash check stops a doubled
    ''' separator, so "C:\" gives "C:\a.jpg" and "D:\Pics" gives "D:\Pics\a.jpg". With no wallpaper
    ''' set yet, CurrentWallpaper is empty and the path is just the folder.
    ''' </summary>
    Private Sub tsmiOpenCurrentWallpaper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiOpenCurrentWallpaper.Click
        My.Settings.Save()
        If FolderLocation.EndsWith("\") Then
            Dim ProcessOpen As New Process
            ProcessOpen.StartInfo.FileName = "explorer.exe"
            ProcessOpen.StartInfo.Arguments = "/open, """ & FolderLocation & CurrentWallpaper & """"
            ProcessOpen.Start()
        Else
            Dim ProcessOpen As New Process
            ProcessOpen.StartInfo.FileName = "explorer.exe"
            ProcessOpen.StartInfo.Arguments = "/open, """ & FolderLocation & "\" & CurrentWallpaper & """"
            ProcessOpen.Start()
        End If

    End Sub
    ''' <summary>
    ''' Each style handler writes a WallpaperStyle value with TileWallpaper "0" under the user's
    ''' Control Panel\Desktop key, stores the style name for the menu and settings, and then sets
    ''' the current wallpaper again. The registry values only take effect when the wallpaper is next
    ''' set. "2" is paired with Stretch here.
    ''' </summary>
    Private Sub tsmiStretch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiStretch.Click
        Dim key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\Desktop", True)
        'Windows Vista+
        key.SetValue("WallpaperStyle", "2")
        key.SetValue("TileWallpaper", "0")
        key.Close()
        WallpaperStyle = "Stretch"
        My.Settings.WallpaperStyle = WallpaperStyle
        My.Settings.Save()
        tsmiChangeStyle.Text = "Change Style: " & WallpaperStyle
        Try
            SystemParametersInfo(uActionSetWallpaper, 0, FolderLocation & "\" & CurrentWallpaper, UpdateINI Or SendINIChange)
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Same steps as Stretch, with registry value "0" paired with Centre.
    ''' </summary>
    Private Sub tsmiCentre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiCentre.Click
        Dim key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\Desktop", True)
        'Windows Vista+
        key.SetValue("WallpaperStyle", "0")
        key.SetValue("TileWallpaper", "0")
        key.Close()
        WallpaperStyle = "Centre"
        My.Settings.WallpaperStyle = WallpaperStyle
        My.Settings.Save()
        tsmiChangeStyle.Text = "Change Style: " & WallpaperStyle
        Try
            SystemParametersInfo(uActionSetWallpaper, 0, FolderLocation & "\" & CurrentWallpaper, UpdateINI Or SendINIChange)
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Same steps as Stretch, with registry value "10" paired with Fill.
    ''' </summary>
    Private Sub tsmiFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFill.Click
        Dim key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\Desktop", True)
        'Windows Vista+
        key.SetValue("WallpaperStyle", "10")
        key.SetValue("TileWallpaper", "0")
        key.Close()
        WallpaperStyle = "Fill"
        My.Settings.WallpaperStyle = WallpaperStyle
        My.Settings.Save()
        tsmiChangeStyle.Text = "Change Style: " & WallpaperStyle
        Try
            SystemParametersInfo(uActionSetWallpaper, 0, FolderLocation & "\" & CurrentWallpaper, UpdateINI Or SendINIChange)
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Same steps as Stretch, with registry value "6" paired with Fit.
    ''' </summary>
    Private Sub tsmiFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFit.Click
        Dim key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\Desktop", True)
        'Windows Vista+
        key.SetValue("WallpaperStyle", "6")
        key.SetValue("TileWallpaper", "0")
        key.Close()
        WallpaperStyle = "Fit"
        My.Settings.WallpaperStyle = WallpaperStyle
        My.Settings.Save()
        tsmiChangeStyle.Text = "Change Style: " & WallpaperStyle
        Try
            SystemParametersInfo(uActionSetWallpaper, 0, FolderLocation & "\" & CurrentWallpaper, UpdateINI Or SendINIChange)
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Rescans the current folder, prompting for a new one only if it no longer exists. It resets
    ''' both lists and history, then runs the same retry, save, sort and restart sequence as
    ''' choosing a folder, picking up images added to or removed from the folder.
    ''' </summary>
    Private Sub tsmiRefreshFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiRefreshFolder.Click
        sysTimer.Enabled = False
        'Set WallpapersFolder End
        'MsgBox() is displayed when no wallpapers are found End
        If Directory.Exists(FolderLocation) = False Then ChooseFolder()
        arrWallpapers.Clear()
        arrViewed.Clear()
        tscbHistory.Items.Clear()
        tscbWallpapers.Items.Clear()
        For Each sFile As String In Directory.GetFiles(FolderLocation)
            Dim fiFile As New FileInfo(sFile)
            If sFile.EndsWith(".jpg", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".jpeg", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".png", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".gif", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".bmp", StringComparison.CurrentCultureIgnoreCase) = True Then
                arrWallpapers.Add(fiFile.Name)  'Add Only Images To The Array
            End If
        Next
        If (arrWallpapers.Count <= 0) Then
            MsgBox("No wallpapers have been found in the selected folder, please choose another folder to continue.", MsgBoxStyle.OkOnly, "Error")
            Do Until arrWallpapers.Count > 0
                'ReGet Images If Not Found
                arrWallpapers.Clear()
                ChooseFolder()
                For Each sFile As String In Directory.GetFiles(FolderLocation)
                    Dim fiFile As New FileInfo(sFile)
                    If sFile.EndsWith(".jpg", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".jpeg", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".png", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".gif", StringComparison.CurrentCultureIgnoreCase) = True Or sFile.EndsWith(".bmp", StringComparison.CurrentCultureIgnoreCase) = True Then
                        arrWallpapers.Add(fiFile.Name)  'Add Only Images To The Array
                    End If
                Next
                If arrWallpapers.Count = 0 Then MsgBox("No wallpapers have been found in the selected folder, please choose another folder to continue.", MsgBoxStyle.OkOnly, "Error")
            Loop
        End If
        'Set WallpapersFolder Stop
        My.Settings.WallpaperLocation = FolderLocation
        My.Settings.Save()
        'Save Settings Stop

        arrWallpapers.Sort(New NaturalStringComparer)
        tscbWallpapers.Items.AddRange(arrWallpapers.ToArray)
        tsmiWallpapers.Text = "Wallpapers: " & tscbWallpapers.Items.Count.ToString
        tsmiHistory.Text = "History: " & tscbHistory.Items.Count.ToString
        sysTimer.Enabled = My.Settings.EnableDisableToggle
    End Sub
    ''' <summary>
    ''' Choosing a wallpaper by hand turns rotation off and saves that, so the chosen picture stays
    ''' until rotation is re-enabled. The pick is added to history with the same cap, but
    ''' arrWallpapers and arrViewed are left untouched, so the rotation position is unchanged.
    ''' </summary>
    Private Sub tscbWallpapers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscbWallpapers.SelectedIndexChanged
        sysTimer.Enabled = False
        IsEnabled = False
        tsmiEnableDisable.Checked = False
        tsmiEnableDisable.CheckState = CheckState.Unchecked
        My.Settings.EnableDisableToggle = tsmiEnableDisable.Checked
        My.Settings.EnableDisableCheckState = tsmiEnableDisable.CheckState
        My.Settings.Save()
        Try
            SystemParametersInfo(uActionSetWallpaper, 0, FolderLocation & "\" & tscbWallpapers.SelectedItem.ToString, UpdateINI Or SendINIChange)
            CurrentWallpaper = tscbWallpapers.SelectedItem.ToString
            tscbHistory.Items.Insert(0, tscbWallpapers.SelectedItem.ToString)
            If tscbHistory.Items.Count > tscbWallpapers.Items.Count Then
                tscbHistory.Items.RemoveAt(tscbHistory.Items.Count - 1)
            End If
            tsmiHistory.Text = "History: " & tscbHistory.Items.Count.ToString
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Only the flag and settings change; the next tick or double-click reads IsShuffled to choose
    ''' random or sequential order.
    ''' </summary>
    Private Sub tsmiShuffle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiShuffle.Click
        If tsmiShuffle.Checked = True Then
            IsShuffled = True
        Else
            IsShuffled = False
        End If
        My.Settings.ShuffleToggleChecked = tsmiShuffle.Checked
        My.Settings.ShuffleToggleCheckState = tsmiShuffle.CheckState
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Re-applying a history entry also disables rotation and saves that, and the entry is pushed
    ''' to the top of history again, so it can appear twice within the capped list.
    ''' </summary>
    Private Sub tscbHistory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tscbHistory.SelectedIndexChanged
        sysTimer.Enabled = False
        IsEnabled = False
        tsmiEnableDisable.Checked = False
        tsmiEnableDisable.CheckState = CheckState.Unchecked
        My.Settings.EnableDisableToggle = tsmiEnableDisable.Checked
        My.Settings.EnableDisableCheckState = tsmiEnableDisable.CheckState
        My.Settings.Save()
        Try
            SystemParametersInfo(uActionSetWallpaper, 0, FolderLocation & "\" & tscbHistory.SelectedItem.ToString, UpdateINI Or SendINIChange)
            CurrentWallpaper = tscbHistory.SelectedItem.ToString
            tscbHistory.Items.Insert(0, tscbHistory.SelectedItem.ToString)
            If tscbHistory.Items.Count > tscbWallpapers.Items.Count Then
                tscbHistory.Items.RemoveAt(tscbHistory.Items.Count - 1)
            End If
            tsmiHistory.Text = "History: " & tscbHistory.Items.Count.ToString
        Catch

        End Try
    End Sub


End Class
