''' <summary>
''' Checks INIDatei against a real file at a temporary path: whatever is missing reads as the
''' default, and writes read back and land in the file line by line. xUnit makes a new instance for
''' each test, so each test gets its own path from GetTempFileName.
''' </summary>
Public Class INIDateiTests

    Private ReadOnly Pfad As String = Path.GetTempFileName()

    <Fact>
    Public Sub MissingFileSectionOrKeyGivesTheDefault()
        File.Delete(Pfad)
        Dim ini As New INIDatei(Pfad)
        Assert.Equal("none", ini.WertLesen("Settings", "Autostart", "none", 1024))
        File.WriteAllText(Pfad, "[Settings]" & vbLf & "Autostart=TRUE" & vbLf)
        Assert.Equal("none", ini.WertLesen("Panel_A", "Autostart", "none", 1024))
        Assert.Equal("none", ini.WertLesen("Settings", "FirstRun", "none", 1024))
        ' Section and key are found here despite differing case.
        Assert.Equal("TRUE", ini.WertLesen("settings", "AUTOSTART", "none", 1024))
    End Sub

    <Fact>
    Public Sub AWrittenValueReadsBackAndASecondWriteReplacesIt()
        File.WriteAllText(Pfad, "")
        Dim ini As New INIDatei(Pfad)
        ini.WertSchreiben("Panel_A", "Top", "10")
        ' The value holds "=", and it survives because only the first "=" splits key from value.
        ini.WertSchreiben("Panel_A", "Video", "/videos/a=b.mp4")
        ini.WertSchreiben("Settings", "Autostart", "TRUE")
        ini.WertSchreiben("Panel_A", "Top", "20")
        Assert.Equal("20", ini.WertLesen("Panel_A", "Top", "", 1024))
        Assert.Equal("/videos/a=b.mp4", ini.WertLesen("Panel_A", "Video", "", 1024))
        Assert.Equal("TRUE", ini.WertLesen("Settings", "Autostart", "", 1024))
        Assert.Equal({"[Panel_A]", "Top=20", "Video=/videos/a=b.mp4", "[Settings]", "Autostart=TRUE"}, File.ReadAllLines(Pfad))
    End Sub

End Class
