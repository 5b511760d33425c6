''' <summary>
''' Starts the settings window as the program does and drives it as a user would: messages pumped,
''' dialogs answered, what the native stand-ins print read back.
''' </summary>
Module Desktop

    Private Declare Function dup Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function dup2 Lib "libc" (ByVal fd As Integer, ByVal fd2 As Integer) As Integer

    Public Const Plain As String = "[Settings]" & vbLf & "Autostart=FALSE" & vbLf & "Notifications=FALSE" & vbLf

    Public Const TwoPanels As String = Plain &
        "[Panel_A]" & vbLf & "Width=320" & vbLf & "Height=200" & vbLf & "Top=20" & vbLf & "Left=10" & vbLf & "Video=/videos/a.mp4" & vbLf &
        "[Panel_B]" & vbLf & "Width=400" & vbLf & "Height=300" & vbLf & "Top=240" & vbLf & "Left=500" & vbLf & "Video=/videos/b.mp4" & vbLf

    ''' <summary>
    ''' Closes what an earlier start left open, then gives Form1's default instance, the one the
    ''' program starts, a Settings.ini holding text.
    ''' </summary>
    Public Function Prepare(ByVal text As String) As Form1
        For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
            open.Dispose()
        Next
        VideoPaper.My.MyProject.Forms.Form1 = Nothing
        Dim ini As String = Path.GetTempFileName()
        File.WriteAllText(ini, text)
        Dim form As Form1 = VideoPaper.My.MyProject.Forms.Form1
        form.INI = New INIDatei(ini)
        Return form
    End Function

    Public Function Start(ByVal text As String) As Form1
        Dim form As Form1 = Prepare(text)
        form.Show()
        Pump(500)
        Return form
    End Function

    Public Function Panel(ByVal name As String) As Form2
        Return Application.OpenForms.OfType(Of Form2).Single(Function(p) p.Text = name)
    End Function

    Public Sub Pump(ByVal milliseconds As Integer)
        PumpUntil(Function() False, milliseconds)
    End Sub

    Public Function PumpUntil(ByVal done As Func(Of Boolean), Optional ByVal milliseconds As Integer = 5000) As Boolean
        Dim deadline As Date = Date.Now.AddMilliseconds(milliseconds)
        Do Until done()
            If Date.Now > deadline Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Hands the next modal dialog to answer, from a timer that ticks in the dialog's loop; one that
    ''' does not come within ten seconds is waited for no longer.
    ''' </summary>
    Public Sub Answer(ByVal answer As Action(Of Form))
        Dim timer As New Timer With {.Interval = 100}
        Dim deadline As Date = Date.Now.AddSeconds(10)
        AddHandler timer.Tick, Sub()
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
                                   If dialog Is Nothing AndAlso Date.Now < deadline Then Return
                                   timer.Dispose()
                                   If dialog IsNot Nothing Then answer(dialog)
                               End Sub
        timer.Start()
    End Sub

    Public Function MessageText(ByVal box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function

    ''' <summary>What xwininfo says of the X window: with "-children ", the names of those in it.</summary>
    Public Function XWindow(ByVal window As Long, Optional ByVal options As String = "") As String
        Using xwininfo As Process = Process.Start(New ProcessStartInfo("xwininfo", options & "-id " & window) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return xwininfo.StandardOutput.ReadToEnd()
        End Using
    End Function

    Public Function OnScreen(ByVal form As Form) As Boolean
        Return XWindow(form.Handle.ToInt64()).Contains("IsViewable")
    End Function

    ''' <summary>
    ''' Runs a message loop, as the program does, until something ends it; False when that takes
    ''' more than five seconds.
    ''' </summary>
    Public Function RunUntilExit() As Boolean
        Dim ended As Boolean = True
        Using guard As New Timer With {.Interval = 5000}
            AddHandler guard.Tick, Sub()
                                       ended = False
                                       Application.ExitThread()
                                   End Sub
            guard.Start()
            Application.Run(New ApplicationContext())
        End Using
        Return ended
    End Function

    ''' <summary>What native code prints on standard output while act runs.</summary>
    Public Function NativeOutput(ByVal act As Action) As String
        Dim captured As String = Path.GetTempFileName()
        Using redirected As New FileStream(captured, FileMode.Create)
            Dim saved As Integer = dup(1)
            dup2(CInt(redirected.SafeFileHandle.DangerousGetHandle()), 1)
            act()
            dup2(saved, 1)
        End Using
        Return File.ReadAllText(captured)
    End Function

    ''' <summary>Runs act while another desktop stand-in runs, as a restarted Explorer makes a new WorkerW.</summary>
    Public Sub WithNewWorkerW(ByVal act As Action)
        Using workerW As Process = Process.Start(Path.Combine(Path.GetDirectoryName(GetType(Desktop).Assembly.Location), "..", "..", "..", "..", "stubs", "bin", "workerw"))
            Try
                act()
            Finally
                workerW.Kill()
            End Try
        End Using
    End Sub

End Module
