' Runs a tray program that plays videos in borderless panels placed inside a window whose
' window-list entry contains "WorkerW", and keeps each panel's size, place and video in an INI
' file. On load it finds that window's handle, builds one panel per Panel_ section and hides
' itself to the tray. A timer looks up the handle again and rebuilds the panels when it changes.
' Panels are Form2 instances found again by their title, which must equal both the ComboBox entry
' and the section name, so every edit handler matches on that text. A user close rewrites the
' whole INI from the live panels and hides the form instead of closing it, while exit restores the
' wallpaper read at start.
Imports System.IO
Imports Microsoft.Win32

Public Class Form1

    ''' <summary>
    ''' The ANSI entry point takes the wallpaper path as lpvParam; it is called only from
    ''' OnApplicationExit, with the two constants below.
    ''' </summary>
    Private Declare Function SystemParametersInfo Lib "user32" Alias "SystemParametersInfoA" (ByVal uAction As Integer, ByVal uParam As Integer, lpvParam As String, ByVal fuWinIni As Integer) As Integer
    ''' <summary>
    ''' Reparents a panel under WorkerHandle so it is shown inside that window rather than as a
    ''' top-level window; the Integer handle widens to IntPtr at each call.
    ''' </summary>
    Public Declare Auto Function SetParent Lib "user32.dll" (ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr

    Public Shared Event ApplicationExit As EventHandler

    ''' <summary>
    ''' Settings.ini sits beside the executable; its Settings section holds the flags, and each
    ''' Panel_&lt;name&gt; section holds one panel's Top, Left, Width, Height and Video.
    ''' </summary>
    Public INI As New INIDatei(Application.StartupPath + "\Settings.ini")
    ''' <summary>
    ''' Set by getWindows from the second comma field of the last matching window-list entry; it
    ''' stays 0 if no entry was ever found, because that error is skipped.
    ''' </summary>
    Public WorkerHandle As Integer
    ''' <summary>
    ''' Wallpaper path read at start and written back on exit.
    ''' </summary>
    Private WallpaperLocation As String

    Private Const SETDESKWALLPAPER As Integer = &H14
    Private Const UPDATEINIFILE As Integer = &H1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' Mono raises Load again each time the window is made anew (ShowInTaskbar); the start runs once.
        Static Geladen As Boolean
        If Geladen Then Exit Sub
        Geladen = True

        With NotifyIcon1
            .Text = "VideoPaper"
            .Visible = True
        End With

        WallpaperLocation = GetCurrentWallpaper()

        getWindows()

        ' Tag keeps the handle the panels were built under; FixDisplay_Tick compares it with a
        ' fresh WorkerHandle to decide whether to rebuild them.
        Me.Tag = WorkerHandle

        ' Setting Checked here raises AutoStartCheck_CheckedChanged, which rewrites the Run value
        ' with the current executable path and writes TRUE back to the INI.
        If INI.WertLesen("Settings", "Autostart", "", 1024) = "TRUE" Then
            AutoStartCheck.Checked = True
        End If

        If INI.WertLesen("Settings", "Notifications", "", 1024) = "TRUE" Then
            Notifications.Checked = True
        End If

        Me.WindowState = FormWindowState.Minimized
        Me.FormBorderStyle = FormBorderStyle.SizableToolWindow
        Me.ShowInTaskbar = False

        Using reader As StreamReader = New StreamReader(INI.Pfad)
            While reader.EndOfStream = False
                Dim line As String = reader.ReadLine()
                ' Each "[Panel_" section header makes a panel. "[Panel_Left]" yields the name
                ' "Left", which becomes the form title used to find the panel later.
                If line.StartsWith("[Panel_") Then
                    Dim t As String = Replace(line, "[Panel_", "")
                    t = Replace(t, "]", "")
                    Dim newForm As Form2 = New Form2
                    newForm.Text = t

                    newForm.FormBorderStyle = FormBorderStyle.None
                    ' The INI strings convert implicitly to Integer; a missing or non-numeric
                    ' value raises an error that On Error Resume Next skips, leaving that
                    ' dimension at the new form's default.
                    newForm.Width = INI.WertLesen("Panel_" & t, "Width", "", 1024)
                    newForm.Height = INI.WertLesen("Panel_" & t, "Height", "", 1024)
                    newForm.Top = INI.WertLesen("Panel_" & t, "Top", "", 1024)
                    newForm.Left = INI.WertLesen("Panel_" & t, "Left", "", 1024)

                    newForm.MP.settings.volume = 0
                    newForm.MP.settings.setMode("loop", True)
                    newForm.MP.URL = INI.WertLesen("Panel_" & t, "Video", "", 1024)

                    ' Reparenting comes before Show so the panel first appears inside the worker
                    ' window; the Tag set below records which handle it was placed under.
                    SetParent(newForm.Handle, WorkerHandle)
                    newForm.Show()

                    newForm.Tag = WorkerHandle

                    ComboBox1.Items.Add(newForm.Text)
                    ' The first add moves the index from -1 to 0 and fills the text boxes with the
                    ' first panel's values through ComboBox1_SelectedIndexChanged; later adds keep
                    ' the index at 0.
                    ComboBox1.SelectedIndex = 0
                End If
            End While

        End Using

        ' Form1_Closing recreates the file without this key, so after the first run the message is
        ' not shown again.
        If INI.WertLesen("Settings", "FirstRun", "", 1024) = "TRUE" Then
            MsgBox("Boom!")
            INI.WertSchreiben("Settings", "FirstRun", "FALSE")
        End If


        If Notifications.Checked = True Then
            NotifyIcon1.BalloonTipTitle = "VideoPaper"
            NotifyIcon1.BalloonTipText = "Hey i'm running in your tray!" & vbNewLine & "Rightclick me for options."
            NotifyIcon1.ShowBalloonTip(3000)
        End If

    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' BeginInvoke queues MinimizeToTray behind the Shown handler, so it runs only after the
        ' window is up.
        Me.BeginInvoke(New MethodInvoker(AddressOf MinimizeToTray))
    End Sub

    ''' <summary>
    ''' Under Mono a tool window does not minimize, and a minimize asked before the window manager
    ''' has the window is lost; there the window, once up, is made anew as a plain one and minimized.
    ''' </summary>
    Private Sub MinimizeToTray()
        ' On .NET the settings made in Load already minimized the tool window, so nothing more is
        ' done here.
        If Type.GetType("Mono.Runtime") Is Nothing Then Return
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.WindowState = FormWindowState.Normal
        ' Turning ShowInTaskbar off recreates the window by itself; if it is already off,
        ' RecreateHandle forces the same rebuild. Either way the plain FixedSingle window is made
        ' anew before the minimize.
        If Me.ShowInTaskbar Then Me.ShowInTaskbar = False Else Me.RecreateHandle()
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub Form1_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        If Me.WindowState = FormWindowState.Minimized Then
            ' Once minimized the form leaves the taskbar, and only the tray icon remains.
            Me.ShowInTaskbar = False
        End If
    End Sub

    Private Sub QuitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuitToolStripMenuItem.Click

        Application.Exit()

    End Sub

    Private Sub SettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingsToolStripMenuItem.Click
        If Me.WindowState = FormWindowState.Minimized Then
            ' The border first: under Mono it reads back a state the window manager has not yet changed.
            Me.FormBorderStyle = FormBorderStyle.FixedSingle
            Me.WindowState = FormWindowState.Normal
            Me.ShowInTaskbar = True
        End If
    End Sub


    Private Function getWindows()
        On Error Resume Next
        Dim windowList As ArrayList

        ' Each entry is read as text with comma-separated fields, the second of which holds the
        ' handle.
        getWindowList(windowList, "")
        For Each i As String In windowList
            If i.Contains("WorkerW") Then
                ListBox1.Items.Add(i)
            End If
        Next

        ' ListBox1 still holds the single entry kept by the previous call, and new matches are
        ' appended after it. This loop runs Count-1 times, removing index 0, so only the last
        ' entry stays: with three entries, i runs 0 to 1, two removals are made and the third
        ' survives. With no new match, the old entry and handle are kept.
        For i As Integer = 0 To ListBox1.Items.Count - 2
            ListBox1.Items.RemoveAt(0)
        Next

        Dim splitteWins As String() = Split(ListBox1.Items(0).ToString, ",")
        ' The text field converts to Integer; if the list is empty, Items(0) errors and
        ' WorkerHandle keeps its previous value.
        WorkerHandle = splitteWins(1)

    End Function

    Private Function startVideo()

        On Error Resume Next

        ' Uses the default Form2 instance, sized to cover the primary screen from its top-left
        ' corner, and plays the Video key of the Settings section; its title becomes the handle
        ' number.
        Form2.FormBorderStyle = FormBorderStyle.None
        Form2.Width = Screen.PrimaryScreen.Bounds.Width
        Form2.Height = Screen.PrimaryScreen.Bounds.Height


        TextBox1.Text = 640
        TextBox2.Text = 360
        Form2.Top = 0
        Form2.Left = 0
        Form2.MP.settings.volume = 0
        Form2.MP.settings.setMode("loop", True)
        Form2.MP.URL = INI.WertLesen("Settings", "Video", "", 1024)

        SetParent(Form2.Handle, WorkerHandle)
        Form2.Show()
        Form2.Text = WorkerHandle


    End Function

    Private Sub AutoStartCheck_CheckedChanged(sender As Object, e As EventArgs) Handles AutoStartCheck.CheckedChanged
        If AutoStartCheck.Checked Then
            ' The Run value is named VideoPaper and points at the entry assembly's file.
            AddCurrentKey("VideoPaper", System.Reflection.Assembly.GetEntryAssembly().Location)
            INI.WertSchreiben("Settings", "Autostart", "TRUE")
        Else
            RemoveCurrentKey("VideoPaper")
            INI.WertSchreiben("Settings", "Autostart", "FALSE")
        End If
    End Sub

    Private Sub AddCurrentKey(ByVal name As String, ByVal path As String)
        Dim regKey As RegistryKey
        ' The key is opened for writing; Run values under the current user are started at logon.
        regKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
        regKey.SetValue(name, path)
        regKey.Close()
    End Sub

    Private Sub RemoveCurrentKey(ByVal name As String)
        Dim regKey As RegistryKey
        regKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
        ' False means a missing value raises no error.
        regKey.DeleteValue(name, False)
        regKey.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If OFD.ShowDialog() = DialogResult.OK Then
            For Each singleForm As Form In Application.OpenForms
                If singleForm.Text = ComboBox1.Text Then
                    ' Only the panel whose title equals the selected ComboBox text gets the new
                    ' file; the path is stored only when the next user close writes Video.
                    CType(singleForm, Form2).MP.URL = OFD.FileName
                End If
            Next
        End If

    End Sub

    Private Function GetCurrentWallpaper() As String
        On Error Resume Next
        Dim currentUser As RegistryKey

        currentUser = Registry.CurrentUser.OpenSubKey("Control Panel\Desktop", False)
        ' If the key or value is missing, the error is skipped and the function returns Nothing.
        Dim desktopWallpaper As String = currentUser.GetValue("WallPaper").ToString()

        currentUser.Close()

        Return desktopWallpaper

    End Function

    Private Sub OnApplicationExit(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next

        ' UPDATEINIFILE stores the restored wallpaper in the user profile rather than only for
        ' this session.
        SystemParametersInfo(SETDESKWALLPAPER, 0, WallpaperLocation, UPDATEINIFILE)
        ' Taken from the tray now: under Mono its finalizer, run after the display is gone, ends the
        ' program with an error.
        NotifyIcon1.Dispose()

        Exit Sub
    End Sub


    Private Sub SessionEnding(sender As Object, e As SessionEndingEventArgs)


        For Each singleForm As Form In Application.OpenForms
            If TypeOf singleForm Is Form2 Then
                Dim MyForm As Form2 = TryCast(singleForm, Form2)
            End If
        Next

    End Sub


    Private Sub SessionSwitch(sender As Object, e As SessionSwitchEventArgs)


        For Each singleForm As Form In Application.OpenForms

            If TypeOf singleForm Is Form2 Then
                Dim MyForm As Form2 = TryCast(singleForm, Form2)
            End If
        Next
    End Sub

    Private Sub Form1_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.FormClosing
        On Error Resume Next
        ' FormClosing always passes FormClosingEventArgs, so the cast gives access to CloseReason.
        Dim closingEvent As FormClosingEventArgs = DirectCast(e, FormClosingEventArgs)

        ' On Windows shutdown nothing is saved and the close is not cancelled; neither is the close
        ' that Application.Exit (Quit) asks for.
        If closingEvent.CloseReason = CloseReason.ApplicationExitCall Then Return
        If closingEvent.CloseReason = CloseReason.WindowsShutDown Then
            Application.Exit()
            Return
        End If

        ' Deleting and recreating the file empties it, so only what follows is stored: the two
        ' flags and one section per open panel. Panels closed with Button3 and the FirstRun key
        ' drop out.
        File.Delete(INI.Pfad)

        Dim new_stream As FileStream = File.Create(INI.Pfad)
        new_stream.Close()

        If AutoStartCheck.Checked = True Then
            INI.WertSchreiben("Settings", "Autostart", "TRUE")
        Else
            INI.WertSchreiben("Settings", "Autostart", "FALSE")
        End If

        If Notifications.Checked = True Then
            INI.WertSchreiben("Settings", "Notifications", "TRUE")
        Else
            INI.WertSchreiben("Settings", "Notifications", "FALSE")
        End If


        ' Forms that are not Form2, such as this one, are skipped.
        For Each singleForm As Form In Application.OpenForms
            If TypeOf singleForm IsNot Form2 Then
                Continue For
            Else
                INI.WertSchreiben("Panel_" & singleForm.Text, "Top", singleForm.Top)
                INI.WertSchreiben("Panel_" & singleForm.Text, "Left", singleForm.Left)
                INI.WertSchreiben("Panel_" & singleForm.Text, "Width", singleForm.Width)
                INI.WertSchreiben("Panel_" & singleForm.Text, "Height", singleForm.Height)
                Dim myPanel As Form2
                ' Every open Form2 is a panel, whatever its name.
                myPanel = singleForm
                ' The URL is saved as the Video value that Load and FixDisplay_Tick read back.
                INI.WertSchreiben("Panel_" & singleForm.Text, "Video", myPanel.MP.URL)

            End If
        Next

        ' Hides to the tray as Load does and queues MinimizeToTray for Mono; the cancel below
        ' keeps the program and its panels running.
        Me.WindowState = FormWindowState.Minimized
        Me.FormBorderStyle = FormBorderStyle.SizableToolWindow
        Me.BeginInvoke(New MethodInvoker(AddressOf MinimizeToTray))

        e.Cancel = True
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs)
        Form2.Width = TextBox1.Text
        Form2.Height = TextBox2.Text
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        On Error Resume Next
        For Each singleForm As Form In Application.OpenForms
            If singleForm.Text = ComboBox1.Text Then
                ' Each Text converts to Integer; a non-numeric box errors, and On Error Resume
                ' Next skips only that assignment, so the others still apply.
                singleForm.Left = TextBox3.Text
                singleForm.Top = TextBox4.Text

                singleForm.Width = TextBox1.Text
                singleForm.Height = TextBox2.Text
            End If
        Next
    End Sub

    Private Sub FixDisplay_Tick(sender As Object, e As EventArgs) Handles FixDisplay.Tick
        On Error Resume Next
        getWindows()
        ' A different handle means the worker window was found anew; the panels are built again
        ' under it from the INI as saved at the last user close.
        If Me.Tag <> WorkerHandle Then
            Me.Tag = WorkerHandle
            Application.DoEvents()

            ' The ComboBox is emptied and then refilled with the panel names read back.
            ComboBox1.Items.Clear()
            Using reader As StreamReader = New StreamReader(INI.Pfad)
                While reader.EndOfStream = False
                    Dim line As String = reader.ReadLine()
                    If line.StartsWith("[Panel_") Then
                        Dim t As String = Replace(line, "[Panel_", "")
                        t = Replace(t, "]", "")
                        Dim newForm As Form2 = New Form2
                        newForm.Text = t

                        newForm.FormBorderStyle = FormBorderStyle.None
                        newForm.Width = INI.WertLesen("Panel_" & t, "Width", "", 1024)
                        newForm.Height = INI.WertLesen("Panel_" & t, "Height", "", 1024)
                        newForm.Top = INI.WertLesen("Panel_" & t, "Top", "", 1024)
                        newForm.Left = INI.WertLesen("Panel_" & t, "Left", "", 1024)

                        newForm.MP.settings.volume = 0
                        newForm.MP.settings.setMode("loop", True)
                        newForm.MP.URL = INI.WertLesen("Panel_" & t, "Video", "", 1024)

                        SetParent(newForm.Handle, WorkerHandle)
                        newForm.Show()

                        newForm.Tag = WorkerHandle

                        ComboBox1.Items.Add(newForm.Text)
                        ComboBox1.SelectedIndex = 0
                    End If
                End While
            End Using

        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' InputBox returns an empty string on Cancel or on empty input, which ends without a
        ' panel.
        Dim PanelName As String = InputBox("Please name the new videopanel", "Create Videopanel", "Panel")
        If PanelName <> "" Then
            ' The new panel gets no size, place or video from the INI; it keeps Form2's defaults
            ' until they are set with Button8 and Button1.
            Dim newForm As Form2 = New Form2

            newForm.Text = PanelName
            newForm.FormBorderStyle = FormBorderStyle.None
            newForm.MP.settings.volume = 0

            newForm.MP.settings.setMode("loop", True)
            SetParent(newForm.Handle, WorkerHandle)
            newForm.Tag = WorkerHandle
            newForm.Show()
            ComboBox1.Items.Add(newForm.Text)
            ' FindString selects the first item that begins with the name, not only an exact
            ' match.
            ComboBox1.SelectedIndex = ComboBox1.FindString(newForm.Text)
        Else
            MsgBox("Cancelled")
            Exit Sub
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        On Error Resume Next
        For Each singleForm As Form In Application.OpenForms
            If singleForm.Text = ComboBox1.Text Then
                ' A closed panel is no longer among the forms the next user close saves.
                singleForm.Close()
                ' Removes the selected entry, which is the one just matched, then selects the
                ' first remaining one.
                ComboBox1.Items.RemoveAt(ComboBox1.SelectedIndex)
                ComboBox1.SelectedIndex = 0
            End If
        Next

    End Sub

    Private Sub TextBox5_TextChanged(sender As Object, e As EventArgs) Handles TextBox5.TextChanged

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

        For Each singleForm As Form In Application.OpenForms
            If singleForm.Text = ComboBox1.Text Then
                ' Fills the size and place boxes from the panel with that title; Button8 writes
                ' these same values back.
                TextBox1.Text = singleForm.Width
                TextBox2.Text = singleForm.Height
                TextBox4.Text = singleForm.Top
                TextBox3.Text = singleForm.Left
            End If
        Next

    End Sub

    Public Sub New()
        On Error Resume Next

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        AddHandler Application.ApplicationExit, AddressOf OnApplicationExit
        ' SystemEvents are static events, so these handlers keep this form referenced for the life
        ' of the process.
        AddHandler SystemEvents.SessionEnding, AddressOf SessionEnding
        AddHandler SystemEvents.SessionSwitch, AddressOf SessionSwitch
    End Sub


End Class
