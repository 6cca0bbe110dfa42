Imports PLC_Logger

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

    ''' <summary>
    ''' Clears what earlier runs left beside the program and starts a new main window; with a
    ''' configuration it first writes plcinit.xml as the configuration panel's Apply does.
    ''' </summary>
    Public Function Start(Optional ByVal configured As Boolean = True) As Loggermain
        For Each name As String In {"plcinit.xml", "ProTemp.xml"}
            File.Delete(InFolder(name))
        Next
        For Each name As String In {"CSVLog", "SQLLog", "projects", "opcsim"}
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
