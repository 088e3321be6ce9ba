''' <summary>
''' Writes and reads the INI settings file, both directly through WriteIniString and GetIniString
''' and through whole runs of Sub Main. Leaving by File &gt; Exit writes renlalor.ini with four
''' sections, and the next start reads values edited in between. Each test deletes its file first,
''' so earlier runs do not change the result.
''' </summary>
Public Class SettingsTests
    <Fact>
    Public Sub IniStringsAreWrittenAndReadBack()
        Dim ini = AppPath & "\strings.ini"
        File.Delete(Path.Combine(AppPath, "strings.ini"))
        Assert.True(WriteIniString("File", "Potential", """/data/pot.dat"" ; potential file", ini))
        Assert.True(WriteIniString("File", "Exp Data", """/data/exp.dat"" ; exp data file", ini))
        Assert.True(WriteIniString("Color", "0", """Black"" ; ColorName", ini))
        ' A second write to an existing key replaces its value. The read returns the value up to
        ' its "; comment", with the quotes kept.
        Assert.True(WriteIniString("File", "Potential", """/data/new.dat"" ; potential file", ini))
        Assert.Equal("""/data/new.dat""", GetIniString("File", "Potential", ini))
        Assert.Equal("""/data/exp.dat""", GetIniString("File", "Exp Data", ini))
        Assert.Equal("""Black""", GetIniString("Color", "0", ini))
        ' A missing key, a missing section and a missing file all read as an empty string.
        Assert.Equal("", GetIniString("File", "Parameters", ini))
        Assert.Equal("", GetIniString("Dimension", "0", ini))
        Assert.Equal("", GetIniString("File", "Potential", AppPath & "\missing.ini"))
    End Sub

    <Fact>
    Public Sub ExitWritesTheSettingsThatTheNextStartReads()
        Dim ini = Path.Combine(AppPath, "renlalor.ini")
        Dim nthdim = 0
        Dim parameters = ""
        File.Delete(ini)
        RunMain(Sub(f)
                End Sub)
        Dim sections = File.ReadAllLines(ini).Where(Function(l) l.StartsWith("[")).ToArray()
        Assert.Equal({"[Renlalor]", "[Dimension]", "[File]", "[Color]"}, sections)
        ' Edited by hand between two runs, as a user may.
        WriteIniString("Dimension", "NTHdim", "360 ; >= (THmax-THmin)/THdel", ini)
        WriteIniString("File", "Parameters", """/data/run.par"" ; parameter file", ini)
        RunMain(Sub(f)
                    ' The values are copied while the program runs, because the settings file is
                    ' deleted right after the run.
                    nthdim = RenlalorMain.NTHdim
                    parameters = FParaName
                End Sub)
        File.Delete(ini)
        Assert.Equal(360, nthdim)
        ' The start strips the quotes from the parameter file name.
        Assert.Equal("/data/run.par", parameters)
    End Sub
End Class
