Imports System.Reflection
Imports Microsoft.Win32
Imports Wallpaper_Changer
Imports Settings = Wallpaper_Changer.My.MySettings

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each job runs the program's form in an application domain of its own whose base
' directory ends in "/", as the program's does, with the stand-ins of stubs/ that
' tests/run starts. Assert's exceptions can't leave that domain: Check throws a plain one.
Public Class JobTests
    ''' <summary>
    ''' The form under test, made by Restart and read by every job and by the answerer timer. Each
    ''' job runs in a new application domain, so this and the other Shared fields start out empty in
    ''' each job and carry nothing from one job to the next.
    ''' </summary>
    Private Shared Form As WallpaperChanger
    ''' <summary>
    ''' The current job's temporary folder of images. Record's log file and the lines that
    ''' WallpapersSet expects are both built from it, so RestartJob has to set it again in its new
    ''' domain.
    ''' </summary>
    Private Shared Folder As String
    ''' <summary>
    ''' Folder paths that the answerer timer hands, in order, to each folder dialog it closes.
    ''' </summary>
    Private Shared Answers As Queue(Of String)
    ''' <summary>
    ''' Counts the message boxes the answerer has closed since AnswerDialogs last reset it.
    ''' </summary>
    Private Shared MessagesSeen As Integer

    ''' <summary>
    ''' Runs the jobs one after another, each in a fresh domain. The domain is unloaded even when
    ''' the job throws, and the job's exception then reaches the test. Only files and saved settings
    ''' outlive a domain, and ARestartKeepsTheChoices relies on that.
    ''' </summary>
    Private Shared Sub InProgramDomain(ByVal ParamArray jobs() As CrossAppDomainDelegate)
        For Each job As CrossAppDomainDelegate In jobs
            ' Trimming and then appending makes the base end in exactly one "/". For example,
            ' "/x/bin" and "/x/bin//" both become "/x/bin/".
            Dim setup As New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & "/"}
            Dim domain As AppDomain = AppDomain.CreateDomain("program", Nothing, setup)
            Try
                ' Every job is a Shared Sub, so DoCallBack has no instance to carry across and
                ' runs the code wholly inside the new domain.
                domain.DoCallBack(job)
            Finally
                AppDomain.Unload(domain)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Most callers pass the value they actually found as the message, so a failure shows what went
    ''' wrong.
    ''' </summary>
    Private Shared Sub Check(ByVal condition As Boolean, ByVal what As String)
        If Not condition Then Throw New Exception(what)
    End Sub

    ''' <summary>
    ''' Each named file holds only the text "image". The folder name is random, so no two jobs share
    ''' a folder.
    ''' </summary>
    Private Shared Function MakeFolder(ByVal ParamArray names() As String) As String
        Dim made As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(made)
        For Each name As String In names
            File.WriteAllText(Path.Combine(made, name), "image")
        Next
        Return made
    End Function

    ' Starts the form on a new folder, with the settings at their defaults, then changed by Prepare.
    Private Shared Sub Start(ByVal Prepare As Action(Of Settings), ByVal ParamArray names() As String)
        ' The defaults go in first and Prepare's changes are applied after them, so Prepare wins.
        ' Saving happens before Restart, so the form starts from the stored values.
        Folder = MakeFolder(names)
        With Settings.Default
            .WallpaperLocation = Folder
            .EnableDisableToggle = True
            .EnableDisableCheckState = CheckState.Checked
            .ShuffleToggleChecked = False
            .ShuffleToggleCheckState = CheckState.Unchecked
            .WallpaperStyle = ""
            .sysTimerInterval = 10000
        End With
        Prepare(Settings.Default)
        Settings.Default.Save()
        Restart()
    End Sub

    Private Shared Sub Restart()
        ' STUB_LOG is set before the form is made. Processes the program starts inherit the
        ' variable and append their lines to this job's record.log.
        Environment.SetEnvironmentVariable("STUB_LOG", Path.Combine(Folder, "record.log"))
        Form = New WallpaperChanger
        Form.Show()
        ' A single DoEvents runs the messages the form queued while showing, before the job checks
        ' anything.
        Application.DoEvents()
    End Sub

    Private Shared Function Record() As String()
        Dim log As String = Environment.GetEnvironmentVariable("STUB_LOG")
        If Not File.Exists(log) Then Return New String() {}
        Return File.ReadAllLines(log)
    End Function

    Private Shared Function WallpapersSet(ByVal ParamArray names() As String) As String()
        Return names.Select(Function(name) "wallpaper " & Folder & "/" & name).ToArray()
    End Function

    ''' <summary>
    ''' Pumps messages and sleeps 20 ms between tries, for up to 15 seconds. The condition is
    ''' evaluated once more at the end, so a change that lands just at the limit still counts.
    ''' DisableJob ignores the result and simply waits the full time.
    ''' </summary>
    Private Shared Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim limit As Date = Date.Now.AddSeconds(15)
        Do Until condition() OrElse Date.Now > limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    Private Shared Function Items(ByVal list As ToolStripComboBox) As String()
        Return list.Items.Cast(Of String).ToArray()
    End Function

    Private Shared Sub DoubleClickTray()
        ' Calls NotifyIcon's protected OnDoubleClick through reflection. This raises DoubleClick
        ' synchronously, as a real double-click would.
        GetType(NotifyIcon).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form.sysTray, {EventArgs.Empty})
    End Sub

    ' Answers the modal boxes that the next click opens: counts and closes each message,
    ' and gives each folder dialog the next of the folders.
    Private Shared Sub AnswerDialogs(ByVal ParamArray folders() As String)
        ' The answerer is a 200 ms form timer, so its Tick still runs while a modal dialog pumps
        ' messages. It is never stopped and lasts until the domain is unloaded.
        Answers = New Queue(Of String)(folders)
        MessagesSeen = 0
        Dim answerer As New Timer With {.Interval = 200}
        AddHandler answerer.Tick,
            Sub()
                ' OpenForms is copied with ToArray because Close removes forms from the collection
                ' during the loop.
                For Each open As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    If open Is Form Then Continue For
                    ' A form whose type is named MessageBoxForm counts as a message. Any other
                    ' extra form is treated as the folder dialog. When the queue is empty, it is
                    ' closed without a path.
                    If open.GetType().Name = "MessageBoxForm" Then
                        MessagesSeen += 1
                    ElseIf Answers.Count > 0 Then
                        Form.fbdChooseFolder.SelectedPath = Answers.Dequeue()
                    End If
                    open.Close()
                Next
            End Sub
        answerer.Start()
    End Sub

    <Fact>
    Public Sub StartListsTheImagesInNaturalOrderWithTheSavedSettings()
        InProgramDomain(AddressOf StartJob)
    End Sub
    Private Shared Sub StartJob()
        Start(Sub(s)
                  s.sysTimerInterval = 3000
                  s.WallpaperStyle = "Fill"
              End Sub, "a10.png", "a2.JPG", "a1.gif", "B3.bmp", "c.jpeg", "notes.txt")
        ' Expects the order a1, a2, a10 because digit runs compare by value, and B3 after them
        ' because case is ignored. notes.txt must not be listed at all.
        Check(Items(Form.tscbWallpapers).SequenceEqual({"a1.gif", "a2.JPG", "a10.png", "B3.bmp", "c.jpeg"}), "list: " & String.Join(",", Items(Form.tscbWallpapers)))
        Check(Form.tsmiWallpapers.Text = "Wallpapers: 5", Form.tsmiWallpapers.Text)
        Check(Form.tsmiHistory.Text = "History: 0", Form.tsmiHistory.Text)
        ' A saved interval of 3000 ms shows as 3.
        Check(Form.tsmiSetChangeInterval.Text = "Change Interval: 3", Form.tsmiSetChangeInterval.Text)
        Check(Form.tsmiChangeStyle.Text = "Change Style: Fill", Form.tsmiChangeStyle.Text)
    End Sub

    <Fact>
    Public Sub ANewerServedVersionStartsAutoUpdateAndExitsAndAFailedCheckCarriesOn()
        Dim served As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/updates/Wallpaper Changer.txt")
        Dim own As String = File.ReadAllText(served)
        File.WriteAllText(served, "99.0.0.0")
        Try
            InProgramDomain(AddressOf UpdateJob)
        Finally
            File.WriteAllText(served, own)
        End Try
        Dim proxy As String = Environment.GetEnvironmentVariable("http_proxy")
        ' Points the proxy at port 1 on loopback, where the comment says no server listens. The
        ' old value is restored afterwards.
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:1")   ' no server: the check fails
        Try
            InProgramDomain(AddressOf OfflineJob)
        Finally
            Environment.SetEnvironmentVariable("http_proxy", proxy)
        End Try
    End Sub
    Private Shared Sub UpdateJob()
        Try
            Start(Sub(s) s.EnableDisableToggle = False, "a.png")
        Catch closed As ObjectDisposedException   ' Mono's Show, once Load has called Application.Exit
        End Try
        Check(WaitFor(Function() Record().Contains("update Wallpaper Changer http://updates.example/downloads/Wallpaper%20Changer.zip")), "no update: " & String.Join(";", Record()))
        Check(Form.IsDisposed, "still open")
    End Sub
    Private Shared Sub OfflineJob()
        ' The answerer is armed before Start, so exactly one message, the failed check's, is
        ' closed and counted. The form must stay open, and no update line may appear in the log.
        AnswerDialogs()
        Start(Sub(s) s.EnableDisableToggle = False, "a.png")
        Check(MessagesSeen = 1 AndAlso Not Form.IsDisposed, MessagesSeen & " messages, disposed: " & Form.IsDisposed)
        DoubleClickTray()
        Check(Record().SequenceEqual(WallpapersSet("a.png")), String.Join(";", Record()))
    End Sub

    <Fact>
    Public Sub TheTimerSetsEachWallpaperInOrderThenStartsOver()
        InProgramDomain(AddressOf TimerJob)
    End Sub
    Private Shared Sub TimerJob()
        ' Files are created in the order b, a, c, yet are set as a, b, c. The history lists the
        ' newest first. After the fourth change wraps back to a.png, the history still holds 3
        ' entries, a first. Take(4) ignores any later lines.
        Start(Sub(s) s.sysTimerInterval = 500, "b.png", "a.png", "c.png")
        Check(WaitFor(Function() Record().Length >= 3), "three changes")
        Check(Items(Form.tscbHistory).SequenceEqual({"c.png", "b.png", "a.png"}), "history: " & String.Join(",", Items(Form.tscbHistory)))
        Check(WaitFor(Function() Record().Length >= 4), "a fourth change")
        Check(Record().Take(4).SequenceEqual(WallpapersSet("a.png", "b.png", "c.png", "a.png")), String.Join(";", Record()))
        Check(Items(Form.tscbHistory).SequenceEqual({"a.png", "c.png", "b.png"}), "history: " & String.Join(",", Items(Form.tscbHistory)))
        Check(Form.tsmiHistory.Text = "History: 3", Form.tsmiHistory.Text)
    End Sub

    <Fact>
    Public Sub DoubleClickingTheTrayIconSetsTheNextWallpaper()
        InProgramDomain(AddressOf ChangeNowJob)
    End Sub
    Private Shared Sub ChangeNowJob()
        ' The timer is off, so the log comes only from the two double-clicks: a.png, then b.png.
        Start(Sub(s) s.EnableDisableToggle = False, "a.png", "b.png")
        DoubleClickTray()
        DoubleClickTray()
        Check(Record().SequenceEqual(WallpapersSet("a.png", "b.png")), String.Join(";", Record()))
    End Sub

    <Fact>
    Public Sub DisablingStopsTheTimerAndIsSaved()
        InProgramDomain(AddressOf DisableJob)
    End Sub
    Private Shared Sub DisableJob()
        ' After disabling, this waits the full 15 seconds and expects no new line. Reload then
        ' reads what was saved, not what is in memory.
        Start(Sub(s) s.sysTimerInterval = 500, "a.png", "b.png", "c.png")
        Check(WaitFor(Function() Record().Length >= 1), "the timer runs")
        Form.tsmiEnableDisable.PerformClick()
        Dim count As Integer = Record().Length
        WaitFor(Function() Record().Length > count)
        Check(Record().Length = count, "changed while disabled")
        Settings.Default.Reload()
        Check(Not Settings.Default.EnableDisableToggle AndAlso Settings.Default.EnableDisableCheckState = CheckState.Unchecked, "not saved")
    End Sub

    <Fact>
    Public Sub ShuffleIsSavedAndShowsEachWallpaperOnceACycle()
        InProgramDomain(AddressOf ShuffleJob)
    End Sub
    Private Shared Sub ShuffleJob()
        ' Eighteen double-clicks are split into three blocks of six. Sorting each block must give
        ' all six names, so each image appears exactly once per cycle. At least one block must
        ' differ from plain order.
        Dim names() As String = {"1.png", "2.png", "3.png", "4.png", "5.png", "6.png"}
        Start(Sub(s) s.EnableDisableToggle = False, names)
        Form.tsmiShuffle.PerformClick()
        Settings.Default.Reload()
        Check(Settings.Default.ShuffleToggleChecked, "not saved")
        For cycle As Integer = 1 To 3
            For i As Integer = 1 To names.Length
                DoubleClickTray()
                Threading.Thread.Sleep(30)
            Next
        Next
        Dim cycles = Enumerable.Range(0, 3).Select(Function(c) Record().Skip(c * names.Length).Take(names.Length).ToArray()).ToArray()
        Check(cycles.All(Function(c) c.OrderBy(Function(line) line).SequenceEqual(WallpapersSet(names))), String.Join(";", Record()))
        Check(cycles.Any(Function(c) Not c.SequenceEqual(WallpapersSet(names))), "never shuffled")
    End Sub

    <Fact>
    Public Sub AnIntervalItemSetsTheTimerLabelAndSetting()
        InProgramDomain(AddressOf IntervalJob)
    End Sub
    Private Shared Sub IntervalJob()
        Start(Sub(s) s.EnableDisableToggle = False, "a.png")
        ' The 3-seconds item must set both the live timer and the saved interval to 3000.
        Form.tsmi3Seconds.PerformClick()
        Settings.Default.Reload()
        Check(Form.sysTimer.Interval = 3000 AndAlso Settings.Default.sysTimerInterval = 3000, "interval")
        Check(Form.tsmiSetChangeInterval.Text = "Change Interval: 3", Form.tsmiSetChangeInterval.Text)
    End Sub

    <Fact>
    Public Sub AStyleItemWritesTheDesktopKeyAndSetsTheWallpaperAgain()
        InProgramDomain(AddressOf StyleJob)
    End Sub
    Private Shared Sub StyleJob()
        Start(Sub(s) s.EnableDisableToggle = False, "a.png")
        DoubleClickTray()
        ' Maps each style item to its label and the WallpaperStyle value expected under the user's
        ' Control Panel\Desktop key. TileWallpaper is expected to be "0" every time. Each click
        ' must also set the current a.png once more.
        Dim styles As New Dictionary(Of ToolStripMenuItem, String()) From {
            {Form.tsmiStretch, {"Stretch", "2"}}, {Form.tsmiCentre, {"Centre", "0"}},
            {Form.tsmiFill, {"Fill", "10"}}, {Form.tsmiFit, {"Fit", "6"}}}
        For Each style In styles
            Dim count As Integer = Record().Length
            style.Key.PerformClick()
            Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Control Panel\Desktop")
            Check(key.GetValue("WallpaperStyle") = style.Value(1) AndAlso key.GetValue("TileWallpaper") = "0", style.Value(0) & ": key")
            Check(Form.tsmiChangeStyle.Text = "Change Style: " & style.Value(0), Form.tsmiChangeStyle.Text)
            Settings.Default.Reload()
            Check(Settings.Default.WallpaperStyle = style.Value(0), style.Value(0) & ": setting")
            Check(Record().Skip(count).SequenceEqual(WallpapersSet("a.png")), style.Value(0) & ": " & String.Join(";", Record()))
        Next
    End Sub

    <Fact>
    Public Sub OpenCurrentWallpaperOpensItsFile()
        InProgramDomain(AddressOf OpenJob)
    End Sub
    ''' <summary>
    ''' After two double-clicks the current image is b.png. The open line comes from another
    ''' process, so the job waits for it.
    ''' </summary>
    Private Shared Sub OpenJob()
        Start(Sub(s) s.EnableDisableToggle = False, "a.png", "b.png")
        DoubleClickTray()
        DoubleClickTray()
        Form.tsmiOpenCurrentWallpaper.PerformClick()
        Check(WaitFor(Function() Record().Contains("open " & Folder & "/b.png")), String.Join(";", Record()))
    End Sub

    <Fact>
    Public Sub PickingFromTheWallpapersListSetsItAndDisables()
        InProgramDomain(AddressOf WallpapersListJob)
    End Sub
    Private Shared Sub WallpapersListJob()
        ' A 60000 ms interval keeps the timer from firing during the checks. Index 2 is c.png in
        ' natural order. Picking it sets c.png, turns changing off, saves that, and leaves one
        ' history entry.
        Start(Sub(s) s.sysTimerInterval = 60000, "a.png", "b.png", "c.png")
        Form.tscbWallpapers.SelectedIndex = 2
        Check(Record().SequenceEqual(WallpapersSet("c.png")), String.Join(";", Record()))
        Check(Not Form.tsmiEnableDisable.Checked AndAlso Not Form.sysTimer.Enabled, "still enabled")
        Settings.Default.Reload()
        Check(Not Settings.Default.EnableDisableToggle, "not saved")
        Check(Items(Form.tscbHistory).SequenceEqual({"c.png"}) AndAlso Form.tsmiHistory.Text = "History: 1", "history")
    End Sub

    <Fact>
    Public Sub PickingFromTheHistorySetsItAgainAndDisables()
        InProgramDomain(AddressOf HistoryListJob)
    End Sub
    Private Shared Sub HistoryListJob()
        ' After a.png and then b.png, the history reads b, a, so index 1 is a.png. It is set again
        ' and moves to the head of the history.
        Start(Sub(s) s.sysTimerInterval = 60000, "a.png", "b.png", "c.png")
        DoubleClickTray()
        DoubleClickTray()
        Form.tscbHistory.SelectedIndex = 1
        Check(Record().SequenceEqual(WallpapersSet("a.png", "b.png", "a.png")), String.Join(";", Record()))
        Check(Not Form.tsmiEnableDisable.Checked AndAlso Not Form.sysTimer.Enabled, "still enabled")
        Check(Items(Form.tscbHistory)(0) = "a.png", "history: " & String.Join(",", Items(Form.tscbHistory)))
    End Sub

    <Fact>
    Public Sub RefreshFolderListsNewImagesAndClearsTheHistory()
        InProgramDomain(AddressOf RefreshJob)
    End Sub
    Private Shared Sub RefreshJob()
        ' b.png is written after start, between the two other names. Refresh must list it in
        ' natural order and empty the history.
        Start(Sub(s) s.EnableDisableToggle = False, "a.png", "c.png")
        DoubleClickTray()
        File.WriteAllText(Path.Combine(Folder, "b.png"), "image")
        Form.tsmiRefreshFolder.PerformClick()
        Check(Items(Form.tscbWallpapers).SequenceEqual({"a.png", "b.png", "c.png"}) AndAlso Form.tsmiWallpapers.Text = "Wallpapers: 3", "list")
        Check(Form.tscbHistory.Items.Count = 0 AndAlso Form.tsmiHistory.Text = "History: 0", "history")
    End Sub

    <Fact>
    Public Sub ChooseFolderAsksAgainUntilTheFolderHoldsImages()
        InProgramDomain(AddressOf ChooseFolderJob)
    End Sub
    Private Shared Sub ChooseFolderJob()
        ' The first answer holds only notes.txt, which should bring one message and another
        ' dialog. The second answer holds two images, and its path must be the saved location.
        Start(Sub(s) s.EnableDisableToggle = False, "a.png")
        Dim chosen As String = MakeFolder("x.png", "y.png")
        AnswerDialogs(MakeFolder("notes.txt"), chosen)
        Form.tsmiChooseFolder.PerformClick()
        Check(MessagesSeen = 1, MessagesSeen & " messages")
        Check(Items(Form.tscbWallpapers).SequenceEqual({"x.png", "y.png"}) AndAlso Form.tsmiWallpapers.Text = "Wallpapers: 2", "list")
        Settings.Default.Reload()
        Check(Settings.Default.WallpaperLocation = chosen, "not saved")
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        InProgramDomain(AddressOf ExitJob)
    End Sub
    Private Shared Sub ExitJob()
        Start(Sub(s) s.EnableDisableToggle = False, "a.png")
        Form.ExitToolStripMenuItem.PerformClick()
        ' Waits until no form at all remains open.
        Check(WaitFor(Function() Application.OpenForms.Count = 0), "still open")
    End Sub

    <Fact>
    Public Sub ARestartKeepsTheChoices()
        InProgramDomain(AddressOf ChooseJob, AddressOf RestartJob)
    End Sub
    ''' <summary>
    ''' ChooseJob and RestartJob run in separate domains. The choices reach RestartJob only through
    ''' the saved settings. RestartJob takes Folder from the saved location, so its log goes to the
    ''' same folder.
    ''' </summary>
    Private Shared Sub ChooseJob()
        Start(Sub(s) s.sysTimerInterval = 60000, "a.png", "b.png")
        Form.tsmi5Seconds.PerformClick()
        Form.tsmiShuffle.PerformClick()
        Form.tsmiEnableDisable.PerformClick()
        Form.tsmiFit.PerformClick()
    End Sub
    Private Shared Sub RestartJob()
        Folder = Settings.Default.WallpaperLocation
        Restart()
        Check(Form.tsmiWallpapers.Text = "Wallpapers: 2", "folder")
        Check(Form.sysTimer.Interval = 5000 AndAlso Form.tsmiSetChangeInterval.Text = "Change Interval: 5", "interval")
        Check(Form.tsmiShuffle.Checked, "shuffle")
        Check(Not Form.tsmiEnableDisable.Checked AndAlso Not Form.sysTimer.Enabled, "enabled")
        Check(Form.tsmiChangeStyle.Text = "Change Style: Fit", "style")
    End Sub

    <Fact>
    Public Sub NaturalOrderTakesDigitRunsByValueAndIgnoresCase()
        ' In these cases, a2 comes before a10 by value. a10 comes before B3 because a precedes b
        ' when case is ignored. x010 follows X9 because 10 exceeds 9. Photo7 equals photo7.
        Dim comparer As New NaturalStringComparer
        Assert.True(comparer.Compare("a2", "a10") < 0)
        Assert.True(comparer.Compare("a10", "B3") < 0)
        Assert.True(comparer.Compare("x010", "X9") > 0)
        Assert.Equal(0, comparer.Compare("Photo7", "photo7"))
    End Sub
End Class
