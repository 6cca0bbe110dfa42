''' <summary>
''' Runs Exporter.exe as a separate process in a fresh temporary folder holding src, then checks
''' what it prints and the History log it writes. One test calls Export_Engine.ExportCSV directly
''' instead. The runs pass source, destination, a third argument and a delay; in the direct call the
''' third is the file to leave out. The constructor's link must exist before any run so that Logged
''' can read the log.
''' </summary>
Public Class ExporterTests
    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "exporter-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Work, "src"))
        ' As in the README's folder for PLCLogger: the tests run under MONO_IOMAP, which reads the
        ' Exporter's log C:\log1.xml as C:/log1.xml.
        Directory.CreateDirectory(Path.Combine(Work, "C:"))
        Process.Start(New ProcessStartInfo("ln", "-s '../C:\log1.xml' C:/log1.xml") With {.WorkingDirectory = Work, .UseShellExecute = False}).WaitForExit()
    End Sub

    Private Function Source(ByVal name As String, Optional ByVal accessed As Date = Nothing) As String
        Dim file As String = Path.Combine(Work, "src", name)
        ' Each file holds its own name, so a moved file can be told apart from one it replaced.
        IO.File.WriteAllText(file, name)
        ' An omitted date is Nothing, so the access time stays as the write set it.
        If accessed <> Nothing Then IO.File.SetLastAccessTime(file, accessed)
        Return file
    End Function

    ''' <summary>Runs Exporter.exe in the working folder as the README does, and returns what it printed.</summary>
    Private Function Export(ByVal ParamArray args() As String) As String
        Dim start As New ProcessStartInfo(Path.Combine(App.Folder, "Exporter.exe"), String.Join(" ", args)) With {
            .WorkingDirectory = Work, .UseShellExecute = False, .RedirectStandardOutput = True}
        ' Without MONO_IOMAP the backslash in the log's path stays part of the file name, which
        ' the constructor's link expects.
        start.EnvironmentVariables.Remove("MONO_IOMAP")
        Using run As Process = Process.Start(start)
            ' Output is read to the end before waiting, so a full pipe cannot stop the process
            ' from exiting.
            Dim output As String = run.StandardOutput.ReadToEnd()
            run.WaitForExit()
            Return output
        End Using
    End Function

    Private Function Logged() As List(Of String)
        Dim log As XDocument = XDocument.Load(Path.Combine(Work, "C:/log1.xml"))
        Assert.Equal("History", log.Root.Name.LocalName)
        Return log.Root.Elements("date_time").Select(Function(e) e.Element("LogDetail").Value).ToList()
    End Function

    <Fact>
    Public Sub MovesTheTopLevelFilesIntoANewDestinationAndLogsEachMoveAndDelete()
        Source("a.csv")
        ' The source folder's name inside a file name stays as it is.
        Source("b_src.csv")
        Directory.CreateDirectory(Path.Combine(Work, "src", "sub"))
        Directory.CreateDirectory(Path.Combine(Work, "dst"))
        IO.File.WriteAllText(Path.Combine(Work, "dst", "a.csv"), "old")

        ' The quoted pair passes an empty third argument; the delay is 0.
        Dim output As String = Export("src", "dst", """""", "0")

        Assert.Contains("Start exporting the files...", output)
        Assert.Contains("Done.", output)
        Assert.Equal("a.csv", IO.File.ReadAllText(Path.Combine(Work, "dst", "a.csv")))
        Assert.True(IO.File.Exists(Path.Combine(Work, "dst", "b_src.csv")))
        Assert.Empty(Directory.GetFiles(Path.Combine(Work, "src")))
        Assert.True(Directory.Exists(Path.Combine(Work, "src", "sub")))
        ' By file, in the order logged: a.csv's delete comes before its move.
        Assert.Equal({"Delete file: dst/a.csv", "Move file: dst/a.csv", "Move file: dst/b_src.csv"}, Logged().OrderBy(Function(l) l.Split(" "c).Last()))
    End Sub

    <Fact>
    Public Sub WarnsOfMissingArgumentsAMissingSourceAndAFailedExport()
        Assert.Contains("Warning: Please enter argument data !", Export("src", "dst", "x"))
        ' The whole list is compared: a run with too few arguments logs this one entry and nothing
        ' else.
        Assert.Equal({"No arguments found"}, Logged())
        Assert.Contains("Warning: The file source folder not found !", Export("nosuch", "dst", "x", "0"))
        Source("a.csv")
        ' A delay that is not a number makes the move fail, and that failure is the last entry
        ' logged.
        Assert.Contains("Warning: Failed to move files !", Export("src", "dst", "x", "soon"))
        Assert.Equal("Error occured while exporting file.", Logged().Last())
    End Sub

    <Fact>
    Public Sub RefusesToRunBesideAnotherRunningExporter()
        ' Any process under the product's name counts as another instance.
        Dim other As String = Path.Combine(Work, "Exporter")
        IO.File.Copy("/bin/sleep", other)
        Using running As Process = Process.Start(other, "30")
            Try
                ' Gives the copy time to start, so that the Exporter sees it.
                Thread.Sleep(300)
                Assert.Contains("Warning: Duplicate program instance found !", Export("src", "dst", "x", "0"))
                Assert.Equal({"Duplicate program"}, Logged())
            Finally
                ' Otherwise the copy would sleep on for up to 30 seconds.
                running.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SkipsTheExceptFileAndWithADelayRecentlyAccessedFiles()
        Dim recent As String = Source("recent.csv", Date.Now.AddSeconds(-10))
        Dim old As String = Source("old.csv", Date.Now.AddMinutes(-2))
        Dim current As String = Source("current.csv", Date.Now.AddMinutes(-2))
        Dim dest As String = Path.Combine(Work, "dst")
        Dim engine As New Export_Engine

        ' With a 60 second delay, recent.csv (read 10 seconds ago) stays, and current.csv is left
        ' out although it is named in upper case; only old.csv moves.
        Assert.Equal(1, engine.ExportCSV(Path.Combine(Work, "src"), dest, "60", current.ToUpper()))
        Assert.Equal({"old.csv"}, Directory.GetFiles(dest).Select(Function(f) Path.GetFileName(f)))

        ' With no delay recent.csv moves as well; only current.csv is left in src.
        Assert.Equal(1, engine.ExportCSV(Path.Combine(Work, "src"), dest, "0", current))
        Assert.Equal({current}, Directory.GetFiles(Path.Combine(Work, "src")))
    End Sub
End Class
