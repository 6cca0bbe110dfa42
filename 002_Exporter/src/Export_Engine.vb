' Moves every file at the top level of a source folder into a destination folder and records each
' step in an XML log at a fixed path. ExportCSV first makes sure the log exists, checks both
' folders and creates the destination if needed. For each file it skips the excluded name and any
' file accessed too recently, deletes a same-named target and then moves the file. It returns 0
' for an empty or missing source folder, 1 after the loop, and -1 on any runtime error, including
' a non-numeric delay.
Imports System.IO
Public Class Export_Engine

    ''' <summary>
    ''' Export the files.
    ''' </summary>
    ''' <param name="SourceFolder">The root source folder name as a string.</param>
    ''' <param name="DestFolder">The root destination folder name as a string.</param>
    ''' <returns>1 if successfully exported, 0 if failed.</returns>
    Function ExportCSV(ByVal SourceFolder As String, ByVal DestFolder As String, _
                       ByVal CopyDelay As String, Optional ByVal ExceptFile As String = "") As Integer
        On Error GoTo Err_handle
        Dim NewPath As String
        Dim Result As Integer
        Dim Delay As Integer
        Dim file_name As String
        Dim file_date As String

        Dim xmllog As New XMLLog_engine("C:\log1.xml")

        ' CopyDelay is in seconds; text that CInt cannot convert raises an error, which ends in
        ' the handler with -1.
        Delay = CInt(CopyDelay)
        Result = 0
        'Check log file
        If Not File.Exists("C:\log1.xml") Then
            xmllog.Create_LogFile("Test log")
        End If

        If SourceFolder = "" Or DestFolder = "" Then
            xmllog.Insert_LogHistory(Date.Now.ToString, "Source folder or destination folder parameter is empty.")
            Return Result
        End If

        If Not (Directory.Exists(SourceFolder)) Then
            xmllog.Insert_LogHistory(Date.Now.ToString, "Source folder not found.")
            Return Result
        End If

        ' A missing destination is only logged and then created, so it does not stop the export.
        If Not (Directory.Exists(DestFolder)) Then
            xmllog.Insert_LogHistory(Date.Now.ToString, "Destination folder not found.")
            Directory.CreateDirectory(DestFolder)
        End If

        Console.WriteLine("Exporter version 3.00")
        Console.WriteLine("")
        Console.WriteLine("Authors: J. Doe & Contoso Group")
        Console.WriteLine("Copyright (C) 2008 Fabrikam Ltd. All rights reserved.")
        Console.WriteLine("")
        Console.WriteLine("")
        Console.WriteLine("Start exporting the files...")
        For Each file_name In Directory.GetFiles(SourceFolder)
            ' GetFiles returns full paths, so ExceptFile must match a whole path, ignoring case,
            ' such as "C:\in\skip.csv".
            If (file_name.ToLower = ExceptFile.ToLower) And (ExceptFile <> "") Then
                Continue For
            End If
            'Check file date
            If Delay > 0 Then
                file_date = Get_FileInfo(file_name)
                If IsDate(file_date) Then
                    ' Files last accessed within Delay seconds are skipped: with Delay 60, a file
                    ' accessed 30 seconds ago gives 30 <= 60 and stays in place. A file whose date
                    ' does not parse also stays.
                    If DateDiff("s", file_date, Date.Now.ToString) <= Delay Then
                        Continue For
                    End If
                Else
                    Continue For
                End If

            End If

            ' The leading folder text is swapped, so "C:\in\a.csv" with "C:\in" and "D:\out" becomes
            ' "D:\out\a.csv".
            NewPath = DestFolder & file_name.Substring(SourceFolder.Length)

            ' File.Move fails when the target already exists, so any older copy is removed first.
            If File.Exists(NewPath) Then
                File.Delete(NewPath)
                xmllog.Insert_LogHistory(Date.Now.ToString, "Delete file: " & NewPath)
            End If

            File.Move(file_name, NewPath)
            xmllog.Insert_LogHistory(Date.Now.ToString, "Move file: " & NewPath)
        Next

        Result = 1
        xmllog = Nothing
        Return Result
' An error stops the loop, and files already moved stay in the destination.
Err_handle:
        xmllog.Insert_LogHistory(Date.Now.ToString, "Error occured while exporting file.")
        xmllog = Nothing
        Return -1
    End Function
    ''' <summary>
    ''' Delete the .csv file
    ''' </summary>
    ''' <param name="filename">The full name of the file to delete</param>
    Function Delete_CSV(ByVal filename As String) As Integer
        On Error GoTo Err_handle
        Dim Result As Integer

        Result = 0
        If filename = "" Then
            Return -2
        End If

        If File.Exists(filename) Then
            File.Delete(filename)
            Return 1
        End If
        Return Result
Err_handle:
        Return -1
    End Function

    Private Function Get_FileInfo(ByVal filename As String) As String
        Dim objFile As New System.IO.FileInfo(filename)
        Return objFile.LastAccessTime.ToString
    End Function
End Class
