''' <summary>
''' Launches an external program: the constructor stores the executable path, the argument string
''' and a window-mode number, and RunApp builds a ProcessStartInfo from them and starts it.
''' </summary>
Public Class CallProcess
    Dim mfile As String = ""
    Dim mMode As Integer = 0
    Dim mArg As String = ""

    Sub New(ByVal ProcessFile As String, ByVal argumentStr As String, Optional ByVal WindowMode As Integer = 0)
        'WindowMode -> 0:Normal, 1: minimized, 2: hidden, 3: maximize
        mfile = ProcessFile
        mMode = WindowMode
        mArg = argumentStr
    End Sub

    ''' <summary>
    ''' Returns 1 when more than one process carries this application's product name, meaning
    ''' another copy runs besides the current one, else 0.
    ''' </summary>
    Private Function CheckApp() As Integer
        Dim RunProcess() As Process
        Dim rtVal As Integer = 0
        Dim processName As String = My.Application.Info.ProductName

        RunProcess = Process.GetProcessesByName(processName)
        If RunProcess.Length > 1 Then
            rtVal = 1
        End If
        Return rtVal
    End Function

    'Note: use this sub to start other program
    Public Function RunApp() As Integer
        ' Returns -2 when the executable is missing and 1 once Process.Start has been called;
        ' exceptions from Process.Start are not caught here.
        Dim rtVal As Integer = 0
        Dim mystartinfo As ProcessStartInfo

        If Not IO.File.Exists(mfile) Then
            rtVal = -2
        Else

            mystartinfo = New ProcessStartInfo(mfile, mArg)
            'WindowMode -> 0:Normal, 1: minimized, 2: hidden, 3: maximize
            If mMode = 1 Then
                mystartinfo.WindowStyle = ProcessWindowStyle.Minimized
            ElseIf mMode = 0 Then
                mystartinfo.WindowStyle = ProcessWindowStyle.Normal
            ElseIf mMode = 2 Then
                mystartinfo.WindowStyle = ProcessWindowStyle.Hidden
            ElseIf mMode = 3 Then
                mystartinfo.WindowStyle = ProcessWindowStyle.Maximized
            End If
            ' A mode outside 0 to 3 leaves WindowStyle at its default, Normal.
            Process.Start(mystartinfo)
            mystartinfo = Nothing
            rtVal = 1
        End If
        Return rtVal
    End Function

End Class
