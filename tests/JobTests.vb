<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The jobs of the program, each tried through Form1 and Form2 as the program joins them.</summary>
Public Class JobTests

    <Fact>
    Public Sub Start_ShowsTheTrayIconTheSavedChoicesAndTheFirstRunMessageOnce()
        ' Prepare rather than Start, because the program's own startup runs below through
        ' My.Application.Run; FirstRun=TRUE makes the test expect the first-run message box.
        Dim form As Form1 = Prepare("[Settings]" & vbLf & "FirstRun=TRUE" & vbLf & "Autostart=TRUE" & vbLf & "Notifications=TRUE" & vbLf)
        Dim message As String = Nothing
        ' Registered before Run, since Run does not return until Quit; the timer catches the
        ' message box from inside its modal loop.
        Answer(Sub(box)
                   message = MessageText(box)
                   box.DialogResult = DialogResult.OK
               End Sub)
        ' Started as the program starts; once the window is in the tray, or after ten seconds, Quit.
        Dim inTray As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(10)
        ' Polls every 200 ms, and clicks Quit either when the window is in the tray or at the
        ' ten-second deadline, so Run always ends and a failure shows as inTray being False.
        Dim watch As New Timer With {.Interval = 200}
        AddHandler watch.Tick, Sub()
                                   inTray = form.WindowState = FormWindowState.Minimized AndAlso Not OnScreen(form)
                                   If Not inTray AndAlso Date.Now < deadline Then Return
                                   watch.Dispose()
                                   form.QuitToolStripMenuItem.PerformClick()
                               End Sub
        ' Polling waits until the form has first been shown, so no check runs before the program's
        ' own start has finished showing it.
        AddHandler form.Shown, Sub() watch.Start()
        VideoPaper.My.MyProject.Application.Run(New String() {})
        Assert.True(inTray)
        Assert.Equal("Boom!", message)
        ' FirstRun is expected to be written back as FALSE, so the message comes only on the first
        ' start.
        Assert.Equal("FALSE", form.INI.WertLesen("Settings", "FirstRun", "", 1024))
        Assert.True(form.AutoStartCheck.Checked)
        Assert.True(form.Notifications.Checked)
        Assert.Equal("VideoPaper", form.NotifyIcon1.BalloonTipTitle)
        Assert.Equal("VideoPaper", form.NotifyIcon1.Text)
        Assert.True(form.NotifyIcon1.Visible)
        Assert.False(form.ShowInTaskbar)
    End Sub

    <Fact>
    Public Sub Start_RestoresEachPanelMutedAndLoopingInsideWorkerW()
        Dim form As Form1 = Start(TwoPanels)
        Dim a As Form2 = Panel("A")
        ' Bounds are (Left, Top, Width, Height): Panel_A's Left=10, Top=20, Width=320 and
        ' Height=200 give (10, 20, 320, 200).
        Assert.Equal(New Rectangle(10, 20, 320, 200), a.Bounds)
        Assert.Equal(New Rectangle(500, 240, 400, 300), Panel("B").Bounds)
        Assert.Equal(FormBorderStyle.None, a.FormBorderStyle)
        Assert.Equal("/videos/a.mp4", a.MP.URL)
        Assert.Equal(0, a.MP.settings.volume)
        Assert.True(a.MP.settings.getMode("loop"))
        ' With -children, xwininfo lists each child window's name in quotes, so "A" being found
        ' means panel A sits inside the WorkerW window.
        Assert.Contains("""A""", XWindow(form.WorkerHandle, "-children "))
        Assert.Contains("""B""", XWindow(form.WorkerHandle, "-children "))
        Assert.Equal({"A", "B"}, form.ComboBox1.Items.Cast(Of String))
        Assert.Equal("A", form.ComboBox1.Text)
        ' The boxes go width, height, top, left, so TextBox4 holds Top and TextBox3 holds Left.
        Assert.Equal({"320", "200", "20", "10"}, {form.TextBox1.Text, form.TextBox2.Text, form.TextBox4.Text, form.TextBox3.Text})
    End Sub

    <Fact>
    Public Sub TrayMenu_SettingsShowsTheWindowAndQuitSetsTheWallpaperBack()
        Dim form As Form1 = Start(Plain)
        form.SettingsToolStripMenuItem.PerformClick()
        Assert.True(PumpUntil(Function() form.WindowState = FormWindowState.Normal AndAlso OnScreen(form)))
        Assert.Equal(FormBorderStyle.FixedSingle, form.FormBorderStyle)
        Assert.True(form.ShowInTaskbar)
        Assert.True(form.Visible)
        Dim wallpaper As Object = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\Desktop").GetValue("WallPaper")
        ' Quit ends the message loop, and the program's exit comes once the loop has run out.
        Dim ended As Boolean
        Dim output As String = NativeOutput(Sub()
                                                form.QuitToolStripMenuItem.PerformClick()
                                                ' Runs inside NativeOutput so that the print made as
                                                ' the program exits lands in the captured file;
                                                ' False here means the five-second guard ended the
                                                ' loop.
                                                ended = RunUntilExit()
                                            End Sub)
        Assert.True(ended)
        Assert.Contains("SPI_SETDESKWALLPAPER " & CStr(wallpaper), output)
    End Sub

    <Fact>
    Public Sub CreatePanel_AddsTheNamedPanelInsideWorkerW_AndAnEmptyNameIsCancelled()
        Dim form As Form1 = Start(Plain)
        Answer(Sub(box)
                   ' The name dialog is expected to hold exactly one TextBox.
                   box.Controls.OfType(Of TextBox).Single().Text = "C"
                   box.DialogResult = DialogResult.OK
               End Sub)
        form.Button2.PerformClick()
        Assert.Equal(FormBorderStyle.None, Panel("C").FormBorderStyle)
        Assert.Equal("C", form.ComboBox1.Text)
        Assert.Contains("""C""", XWindow(form.WorkerHandle, "-children "))

        Dim message As String = Nothing
        Answer(Sub(box)
                   ' The inner Answer is registered before the name dialog is cancelled, so its
                   ' timer is already running when the "Cancelled" message box opens.
                   Answer(Sub(cancelled)
                              message = MessageText(cancelled)
                              cancelled.DialogResult = DialogResult.OK
                          End Sub)
                   box.DialogResult = DialogResult.Cancel
               End Sub)
        form.Button2.PerformClick()
        Assert.Equal("Cancelled", message)
        ' The cancelled attempt adds nothing, so only C is listed.
        Assert.Equal({"C"}, form.ComboBox1.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub RemovePanel_ClosesTheSelectedPanelAndSelectsTheFirst()
        Dim form As Form1 = Start(TwoPanels)
        Dim b As Form2 = Panel("B")
        ' Index 1 is B, the panel Button3 is expected to remove.
        form.ComboBox1.SelectedIndex = 1
        form.Button3.PerformClick()
        ' Messages are pumped until B is disposed, failing after five seconds.
        Assert.True(PumpUntil(Function() b.IsDisposed))
        Assert.Equal({"A"}, form.ComboBox1.Items.Cast(Of String))
        Assert.Equal(0, form.ComboBox1.SelectedIndex)
    End Sub

    <Fact>
    Public Sub PickPanel_FillsTheBoxesWithItsSizeAndPlace()
        Dim form As Form1 = Start(TwoPanels)
        form.ComboBox1.SelectedIndex = 1
        ' Panel_B's Width 400, Height 300, Top 240 and Left 500, in the box order width, height,
        ' top, left.
        Assert.Equal({"400", "300", "240", "500"}, {form.TextBox1.Text, form.TextBox2.Text, form.TextBox4.Text, form.TextBox3.Text})
    End Sub

    <Fact>
    Public Sub SetSizeAndPosition_TakesTheBoxes_AndABoxThatIsNoNumberLeavesItsProperty()
        Dim form As Form1 = Start(TwoPanels)
        form.TextBox1.Text = "300"
        form.TextBox2.Text = "150"
        form.TextBox4.Text = "40"
        ' "left" is no number, so Left keeps 10 while the other three boxes apply: (10, 40, 300,
        ' 150).
        form.TextBox3.Text = "left"
        form.Button8.PerformClick()
        Assert.Equal(New Rectangle(10, 40, 300, 150), Panel("A").Bounds)
    End Sub

    <Fact>
    Public Sub SetVideo_GivesTheChosenFileToTheSelectedPanel()
        Dim form As Form1 = Start(TwoPanels)
        Dim video As String = Path.GetTempFileName()
        ' Registered before the click, which does not return until the modal file dialog has
        ' closed.
        Answer(Sub(dialog)
                   ' The editable (DropDown) combo box of the file dialog takes the path, and
                   ' AcceptButton confirms it.
                   dialog.Controls.OfType(Of ComboBox).First(Function(box) box.DropDownStyle = ComboBoxStyle.DropDown).Text = video
                   dialog.AcceptButton.PerformClick()
               End Sub)
        form.ComboBox1.SelectedIndex = 1
        form.Button1.PerformClick()
        Assert.Equal(video, Panel("B").MP.URL)
        ' Only the selected panel is changed.
        Assert.Equal("/videos/a.mp4", Panel("A").MP.URL)
    End Sub

    <Fact>
    Public Sub Autostart_WritesAndRemovesTheRunValue()
        Dim form As Form1 = Start(Plain)
        Dim run As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        form.AutoStartCheck.Checked = True
        ' The Run value is expected to hold the entry assembly's path.
        Assert.Equal(Reflection.Assembly.GetEntryAssembly().Location, run.GetValue("VideoPaper"))
        Assert.Equal("TRUE", form.INI.WertLesen("Settings", "Autostart", "", 1024))
        form.AutoStartCheck.Checked = False
        Assert.Null(run.GetValue("VideoPaper"))
        Assert.Equal("FALSE", form.INI.WertLesen("Settings", "Autostart", "", 1024))
    End Sub

    <Fact>
    Public Sub Notifications_ChoiceIsSavedOnCloseAndReadAtTheNextStart()
        Dim form As Form1 = Start(Plain)
        Assert.Equal("", form.NotifyIcon1.BalloonTipText)
        form.Notifications.Checked = True
        form.Close()
        ' The saved file's text is copied into a fresh start with its own temporary file.
        Dim again As Form1 = Start(File.ReadAllText(form.INI.Pfad))
        Assert.True(again.Notifications.Checked)
        Assert.Equal("VideoPaper", again.NotifyIcon1.BalloonTipTitle)
    End Sub

    <Fact>
    Public Sub Close_RebuildsSettingsFromWhatIsOpenAndKeepsRunning()
        ' FirstRun=FALSE avoids the first-run message, and the Substring leaves only the two panel
        ' sections of TwoPanels.
        Dim form As Form1 = Start("[Settings]" & vbLf & "FirstRun=FALSE" & vbLf & TwoPanels.Substring(Plain.Length))
        Panel("A").Left = 55
        Panel("B").Close()
        Pump(300)
        form.AutoStartCheck.Checked = True
        form.Close()
        ' Closing is expected to hide the window rather than dispose it.
        Assert.False(form.IsDisposed)
        ' Panel_B is gone because it was closed, Left is the moved 55, FirstRun is dropped, and
        ' the keys come in the rebuilt order Top, Left, Width, Height, Video rather than the order
        ' they were read in.
        Assert.Equal({"[Settings]", "Autostart=TRUE", "Notifications=FALSE", "[Panel_A]", "Top=20", "Left=55", "Width=320", "Height=200", "Video=/videos/a.mp4"},
                     File.ReadAllLines(form.INI.Pfad))
        Assert.True(PumpUntil(Function() form.WindowState = FormWindowState.Minimized AndAlso Not OnScreen(form)))
    End Sub

    <Fact>
    Public Sub FollowTheDesktop_RebuildsThePanelsInsideANewWorkerW()
        Dim form As Form1 = Start(TwoPanels)
        Dim oldA As Form2 = Panel("A")
        Dim oldHandle As Integer = form.WorkerHandle
        WithNewWorkerW(Sub()
                           ' All three must hold together: a new handle, the old panel disposed,
                           ' and exactly two panels made again.
                           Assert.True(PumpUntil(Function() form.WorkerHandle <> oldHandle AndAlso oldA.IsDisposed AndAlso Application.OpenForms.OfType(Of Form2).Count() = 2))
                           ' Each rebuilt panel is expected to hold the new WorkerW handle in its
                           ' Tag.
                           Assert.Equal(form.WorkerHandle, Panel("A").Tag)
                           Assert.Equal(New Rectangle(500, 240, 400, 300), Panel("B").Bounds)
                           Assert.Contains("""B""", XWindow(form.WorkerHandle, "-children "))
                           Assert.Equal({"A", "B"}, form.ComboBox1.Items.Cast(Of String))
                       End Sub)
    End Sub

    <Fact>
    Public Sub GetWindows_KeepsTheLastWorkerWListed()
        Dim form As Form1 = Start(Plain)
        Dim windows As New ArrayList
        ' Each entry is read as "class, handle", as the split below shows.
        getWindowList(windows)
        Dim before As Integer = windows.Cast(Of String).Count(Function(w) w.StartsWith("WorkerW, "))
        WithNewWorkerW(Sub()
                           ' The helper's result sits inside the AndAlso, so the list is refilled
                           ' on every poll until one more WorkerW appears.
                           Assert.True(PumpUntil(Function() getWindowList(windows) AndAlso windows.Cast(Of String).Count(Function(w) w.StartsWith("WorkerW, ")) = before + 1))
                           Dim last As String = windows.Cast(Of String).Last(Function(w) w.StartsWith("WorkerW, "))
                           ' The program is expected to follow the WorkerW that comes last in the
                           ' list.
                           Assert.True(PumpUntil(Function() form.WorkerHandle = CInt(last.Split(","c)(1))))
                       End Sub)
    End Sub

    <Fact>
    Public Sub LoopPlayback_RewindsInTheLastSecondOnly()
        Start(TwoPanels)
        Dim a As Form2 = Panel("A")
        ' With a 30-second length, position 12 is far from the end, so pumping must leave it at
        ' 12.
        a.MP.currentMedia.duration = 30
        a.MP.Ctlcontrols.currentPosition = 12
        Pump(300)
        Assert.Equal(12, a.MP.Ctlcontrols.currentPosition)
        ' 30 minus 29.6 is 0.4 seconds, inside the last second, so a rewind to 0 is expected.
        a.MP.Ctlcontrols.currentPosition = 29.6
        Assert.True(PumpUntil(Function() a.MP.Ctlcontrols.currentPosition = 0))
    End Sub

End Class
