' Console entry point that runs one export from command-line arguments. It makes sure the XML log
' exists and stops if another copy of the program is running. It requires the source folder,
' destination folder, excluded file and delay, in that order, and checks the source folder. It
' then hands everything to Export_Engine.ExportCSV and prints Done only when that call returns 1.
Imports System.IO

Module Mod_Exporter
    Private Const ARG_MAX = 3

    Sub Main(ByVal arg() As String)
        Dim Source As String, Dest As String, delay As String, ExceptFile As String
        Dim export As Export_Engine
        Dim xmllog As XMLLog_engine

        Source = ""
        Dest = ""
        ExceptFile = ""
        delay = "0"
        xmllog = New XMLLog_engine("C:\log1.xml")

        'Check log file
        If Not File.Exists("C:\log1.xml") Then
            xmllog.Create_LogFile("Test log")
        End If

        Dim AppCheck As Integer = CheckApp()
        If ((AppCheck = 1) Or (AppCheck = -1)) Then
            Console.WriteLine("Warning: Duplicate program instance found !")
            xmllog.Insert_LogHistory(Date.Now.ToString, "Duplicate program")
            Exit Sub
        End If

        ' ARG_MAX is the highest index read, so four arguments are needed; with three, UBound is 2
        ' and the program exits.
        If (UBound(arg) < ARG_MAX) Then
            Console.WriteLine("Warning: Please enter argument data !")
            xmllog.Insert_LogHistory(Date.Now.ToString, "No arguments found")
            Exit Sub
        End If

        Source = arg(0)
        Dest = arg(1)
        ExceptFile = arg(2)
        delay = arg(3)

        'start exporting
        If Not Directory.Exists(Source) Then
            Console.WriteLine("Warning: The file source folder not found !")
            Exit Sub
        End If

        export = New Export_Engine
        ' Both 0 and -1 from ExportCSV count as failure here.
        If (export.ExportCSV(Source, Dest, delay, ExceptFile) <> 1) Then
            Console.WriteLine("Warning: Failed to move files !")
            Exit Sub
        End If

        Console.WriteLine("")
        Console.WriteLine("Done.")
        export = Nothing
        xmllog = Nothing
    End Sub

    Private Function CheckApp() As Integer
        'Purpose: to check whether there is more than 1 instance of the program
        Dim success As Integer = 0
        Dim RunningProcess() As Process

        ' GetProcessesByName includes this process, so only a count above one means a second
        ' instance.
        RunningProcess = Process.GetProcessesByName(My.Application.Info.ProductName)
        If RunningProcess.Length > 1 Then
            success = 1
        End If
        Return success
    End Function

End Module
