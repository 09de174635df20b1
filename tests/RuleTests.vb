Imports QuameVik.Logging
Imports QuameVik.Settings
Imports QuameVik.Strings

Public Class RuleTests
    ''' <summary>
    ''' Split at LF, this text gives five pieces: the header, two records, and two empty pieces, one
    ''' from the blank line and one from the final LF.
    ''' </summary>
    Private Const VendorCsv As String =
        "ApplicationID;Version;VersionDate;VersionStatus;Filename;DownloadURL" & vbLf &
        "CyroZaSetup;1.8.2.0;09.03.2016;released;CyroZa Setup 1.8.2.0.exe;https://downloads.example/Install Center/CyroZa Setup 1.8.2.0.exe" & vbLf &
        vbLf &
        "NetTime;3.14;01.02.2015;released;NetTimeSetup-314.exe;https://downloads.example/Install Center/NetTimeSetup-314.exe" & vbLf

    <Fact>
    Public Sub VendorCsvBecomesRowsOfOnlineVersions()
        Dim reader As New CSVStringReader With {.HeaderIsFirstLine = True, .Delimiter = ";"c, .RecordTerminator = vbLf}
        ' The two empty pieces fail the Trim filter and the header names the columns, leaving 2
        ' rows.
        Dim table = reader.fromString(VendorCsv)
        Assert.Equal(2, table.Rows.Count)
        Dim version As New OnlineVersion(table.Rows(0))
        Assert.Equal("CyroZaSetup", version.ApplicationID)
        Assert.Equal("1.8.2.0", version.Version)
        ' The dotted VersionDate field is expected to be read day first.
        Assert.Equal(New Date(2016, 3, 9), version.VersionDate)
        Assert.Equal("CyroZa Setup 1.8.2.0.exe", version.Filename)
        Assert.Equal("https://downloads.example/Install Center/CyroZa Setup 1.8.2.0.exe", version.URL)
    End Sub

    <Fact>
    Public Sub VersionsCompareAsNumbersOrByDateWhereOneHasAnX()
        ' Parts compare as numbers, so 10 beats 9, where a text comparison would rank "1.10"
        ' lower.
        Assert.True(New InstallableVersion("1.10") > New InstallableVersion("1.9"))
        Assert.True(New InstallableVersion("17") > New InstallableVersion("16"))
        ' The first part already decides, so the missing second part of "17" does not matter.
        Assert.True(New InstallableVersion("17") > New InstallableVersion("16.5"))
        Assert.True(New InstallableVersion("16.5") < New InstallableVersion("17"))
        Dim older As New InstallableVersion("16.X", New Date(2016, 1, 1))
        Dim newer As New InstallableVersion("16.5", New Date(2017, 1, 1))
        ' With an X in one version the numbers are not compared; the dates order the two.
        Assert.True(older < newer)
        ' Any version ranks above Nothing.
        Assert.Equal(1, older.CompareVersionTo(Nothing))
        ' An empty or blank version ranks below any version, and two such versions are equal.
        Assert.Equal(-1, InstallableVersion.CompareVersion("", "1.0"))
        Assert.Equal(1, InstallableVersion.CompareVersion("1.0", " "))
        Assert.Equal(0, InstallableVersion.CompareVersion("", " "))
        Dim none As InstallableVersion = Nothing
        ' The operators accept Nothing on either side, so no NullReferenceException is thrown.
        Assert.False(none <> none)
        Assert.True(none <> older)
        Assert.Equal(0, InstallableVersion.CompareVersion("beta", "beta"))
    End Sub

    <Fact>
    Public Sub CommandLineSwitchesAreReadInEveryForm()
        ' Windows passes the command line as typed; Mono quotes each argument that holds a space.
        Dim parser As New CommandLineParser("""C:\Program Files\QuameVik.exe"" /DEBUG -URL=""https://downloads.example/Install Center/a.exe"" ""-File=/opt/Install Center/QuameVik.exe"" -AutoUpdateOnStartupCmdLineExitCode=""0")
        ' The switch was given as "/DEBUG", so this checks that keys match regardless of case.
        Assert.True(parser.Items.ContainsKey("debug"))
        Assert.Equal("", parser.Item("Debug"))
        Assert.Equal("https://downloads.example/Install Center/a.exe", parser.Item("url"))
        Assert.Equal("/opt/Install Center/QuameVik.exe", parser.Item("File"))
        ' The open quote runs to the end of the line and is then removed, leaving "0".
        Assert.Equal(0, CInt(parser.Item("AutoUpdateOnStartupCmdLineExitCode")))
        ' The quoted program path starts with neither "/" nor "-" once its quotes are removed, so
        ' only the four switches are kept.
        Assert.Equal(4, parser.Items.Count)
    End Sub

    <Fact>
    Public Sub ThresholdSetInCodeWritesTheLogFileWithoutASwitch()
        Logging.Logging.LoggingThreshold = Logging.Logging.LoggingLevel.Debug
        Try
            ' The test host has no entry assembly, so the log file takes the fallback name.
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Logging.Logging.LogFileName))
            Logging.Logging.SetUpDefaultListeners()
            Dim message = "no object follows " & Guid.NewGuid().ToString()
            Logging.Logging.GetLogger("Test").Info(message, Nothing)
            ' Even with no object, the entry is expected to have a tab before the message and an
            ' empty line after it.
            Assert.Contains(vbTab & message & vbCrLf & vbCrLf, IO.File.ReadAllText(Logging.Logging.LogFileName))
        Finally
            ' Reset in Finally so that the lowered threshold does not make other tests write log
            ' entries.
            Logging.Logging.LoggingThreshold = Logging.Logging.LoggingLevel.None
        End Try
    End Sub

    <Fact>
    Public Sub LogFileRollsOverOncePastItsSize()
        Dim file = IO.Path.GetTempFileName()
        Dim listener As New RollingFileTraceListener(file)
        ' Each "x" is one byte, so the file now holds exactly 5,242,880 bytes, MaxFileSize itself.
        listener.Write(New String("x"c, CInt(RollingFileTraceListener.MaxFileSize)))
        listener.WriteLine("still in the first file")
        ' The roll needs a length above MaxFileSize: 5,242,880 > 5,242,880 is false, so the
        ' previous line was appended.
        Assert.False(IO.File.Exists(file & ".1"))
        ' The file is now past the limit, so this write first moves it to ".1" and then starts the
        ' new file.
        listener.WriteLine("first line of the next file")
        Assert.Equal("first line of the next file" & Environment.NewLine, IO.File.ReadAllText(file))
        Assert.EndsWith("still in the first file" & Environment.NewLine, IO.File.ReadAllText(file & ".1"))
        IO.File.Delete(file)
        IO.File.Delete(file & ".1")
    End Sub
End Class
