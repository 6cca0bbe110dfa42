' Launches an external file as a new process with a chosen window style. The constructor stores
' the path and a numeric mode, and RunApp reads both to build the start request. RunApp returns -2
' when the file is missing, 1 once the process has been started, and -1 on any runtime error.
Imports System.IO

Public Class CallProcess
    Dim mfile As String
    Dim mMode As Integer

    Sub New(ByVal ProcessFile As String, Optional ByVal WindowMode As Integer = 0)
        mfile = ""
        mMode = 0
        mfile = ProcessFile
        mMode = WindowMode
    End Sub

    ''' <summary>
    ''' Returns 1 when more than one running process has the product name, which includes the
    ''' current process; otherwise returns 0.
    ''' </summary>
    Private Function CheckApp() As Integer
        'Purpose: to check whether there is more than 1 instance of the program
        Dim success As Integer = 0
        Dim RunningProcess() As System.Diagnostics.Process

        RunningProcess = System.Diagnostics.Process.GetProcessesByName(My.Application.Info.ProductName)
        If RunningProcess.Length > 1 Then
            success = 1
        End If
        Return success
    End Function

    ''' <summary>
    ''' Run the external process
    ''' </summary>
    ''' <returns>1 if successful</returns>
    ''' <remarks>Return -1 if exception occured</remarks>
    Function RunApp() As Integer
        On Error GoTo Err_Handle
        Dim myProcessStartInfo As ProcessStartInfo

        If Not File.Exists(mfile) Then
            Return -2
        End If

        'Run the command file in background
        myProcessStartInfo = New ProcessStartInfo(mfile)

        ' Modes map as 0 Normal, 1 Minimized, 2 Hidden and 3 Maximized; any other value keeps the
        ' default style.
        If (mMode = 1) Then
            myProcessStartInfo.WindowStyle = ProcessWindowStyle.Minimized
        ElseIf (mMode = 0) Then
            myProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
        ElseIf (mMode = 2) Then
            myProcessStartInfo.WindowStyle = ProcessWindowStyle.Hidden
        ElseIf (mMode = 3) Then
            myProcessStartInfo.WindowStyle = ProcessWindowStyle.Maximized
        End If

        Process.Start(myProcessStartInfo)

        myProcessStartInfo = Nothing
        Return 1
Err_Handle:
        Return -1
    End Function
End Class
