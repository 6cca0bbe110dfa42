''' <summary>
''' The program as it starts from the tests' folder, which holds PLCLogger.exe and Exporter.exe, and
''' a folder of simulated OPC servers for the OPC stand-in.
''' </summary>
Public Module App
    Public ReadOnly Folder As String = Application.StartupPath
    Public ReadOnly SimFolder As String = Path.Combine(Folder, "opcsim")

    Public Function InFolder(ByVal name As String) As String
        Return Path.Combine(Folder, name)
    End Function

    ''' <summary>Writes a simulated server, one Branch.Leaf=value a line, and points the stand-in at it.</summary>
    Public Sub SimServer(ByVal progID As String, ByVal ParamArray items() As String)
        Directory.CreateDirectory(SimFolder)
        File.WriteAllLines(Path.Combine(SimFolder, progID & ".txt"), items)
        Environment.SetEnvironmentVariable("OPC_SIM_DIR", SimFolder)
    End Sub

    ''' <summary>Rewrites the server's items at once, so that the stand-in never reads half a file.</summary>
    Public Sub SimValues(ByVal progID As String, ByVal ParamArray items() As String)
        Dim file As String = Path.Combine(SimFolder, progID & ".txt")
        IO.File.WriteAllLines(file & ".new", items)
        IO.File.Delete(file)
        IO.File.Move(file & ".new", file)
    End Sub

    ''' <summary>Ten items, Line1.T1 to Line1.T10, all of the given value.</summary>
    Public Function TenTags(ByVal value As Integer) As String()
        Return Enumerable.Range(1, 10).Select(Function(i) "Line1.T" & i & "=" & value).ToArray()
    End Function

    ''' <summary>Writes a project file for the server Sim.Server.1 as the tag browser's Apply does.</summary>
    Public Function Project(ByVal file As String, ByVal ParamArray tags() As String) As String
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.Delete(file)
        Dim xml As New XML_engine(file)
        xml.Create_XML()
        xml.Insert_OPCServer("Sim.Server.1", "", "True")
        xml.Insert_OPCGroup("Group1", "100", "True", "", "0")
        xml.Insert_OPCTag(tags)
        Return file
    End Function

    ''' <summary>Opens the project through File, Open, answering whether to start logging.</summary>
    Public Sub Open(ByVal main As Loggermain, ByVal file As String, ByVal startNow As Boolean)
        UI.AnswerFileDialog(main.diaOpen, file)
        UI.Answers.Enqueue(If(startNow, DialogResult.Yes, DialogResult.No))
        main.mnuLoad.PerformClick()
    End Sub

    ''' <summary>
    ''' The data rows of the CSV files, oldest file first. The files are read past Mono's file
    ''' sharing, which would refuse the read while the logger appends a record, and the record while
    ''' the file is read; a record not yet ended by its line break is left out.
    ''' </summary>
    Public Function CsvRows() As List(Of String())
        Return Directory.GetFiles(InFolder("CSVLog")).OrderBy(Function(f) f).Select(Function(f) DataRows(f)).ToList()
    End Function

    Private Function DataRows(ByVal file As String) As String()
        Using reader As New StreamReader(New Mono.Unix.UnixFileInfo(file).OpenRead())
            Dim lines() As String = reader.ReadToEnd().Split({vbCrLf}, StringSplitOptions.None)
            Return lines.Skip(1).Take(lines.Length - 2).ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Clears what earlier runs left beside the program and starts a new main window; with a
    ''' configuration it first writes plcinit.xml as the configuration panel's Apply does.
    ''' </summary>
    Public Function Start(Optional ByVal configured As Boolean = True) As Loggermain
        For Each name As String In {"plcinit.xml", "ProTemp.xml"}
            File.Delete(InFolder(name))
        Next
        For Each name As String In {"CSVLog", "SQLLog", "projects", "Projects", "opcsim"}
            If Directory.Exists(InFolder(name)) Then Directory.Delete(InFolder(name), True)
        Next
        If configured Then
            Directory.CreateDirectory(InFolder("CSVLog"))
            Directory.CreateDirectory(InFolder("SQLLog"))
            Dim config As New XML_engine(InFolder("plcinit.xml"))
            config.Create_XMLsetting()
            config.Insert_CSVLocation(InFolder("CSVLog"), InFolder("SQLLog"))
            config.Insert_MinLogSpace("10", False)
        End If
        PLC_Logger.My.MyProject.Forms.Loggermain = Nothing
        Dim main As Loggermain = PLC_Logger.My.MyProject.Forms.Loggermain
        main.Show()
        Return main
    End Function
End Module
