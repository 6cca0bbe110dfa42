' Appends OPC tag readings to an existing CSV file and manages CSV files on disk. The caller sets
' ClientHandles, ItemValue, Qualities, TimeStamps, NumItems and CSVFile, then calls Start_Logging,
' which passes those values to Data_Saving. Data_Saving formats one row per item and hands each
' row to InsertRecord, which opens the file, appends and closes it. Logging never creates the
' file; Create_CSVfile can make it, with an optional header row. Results come back as integer
' codes, and logging failures are also reported through the Error_code event.
Option Explicit On


Imports System.IO


Public Class CSV_Engine
    ''' <summary>
    ''' Shared by Create_CSVfile and InsertRecord; each opens and closes it within one call, so no
    ''' stream stays open between calls.
    ''' </summary>
    Dim mfile As FileStream
    Dim mClientHnd As Array
    Dim mItemValue As Array
    Dim mQualities As Array
    ''' <summary>
    ''' Data_Saving reads indices 1 through this count of each array and skips index 0, so every
    ''' array needs an upper bound of at least this value.
    ''' </summary>
    Dim mNumItem As Integer = 0
    Dim mTimeStamps As Array
    Dim mCSVFolder As String = ""
    Dim mCSVHeader As String = ""
    Dim mCreateCSV As Boolean = False
    ''' <summary>
    ''' Path of the target file; this string instance is also the lock object in Data_Saving and
    ''' InsertRecord, so reassigning CSVFile changes what gets locked.
    ''' </summary>
    Dim mCSVFile As String = ""

    ''' <summary>
    ''' Raised by Start_Logging with code 12 and the file path when the file is missing, or code 10
    ''' and an empty note when any row fails to save.
    ''' </summary>
    Event Error_code(ByVal codeID As Integer, ByVal mNote As String)


    Public WriteOnly Property ClientHandles() As Array
        Set(ByVal value As Array)
            mClientHnd = value
        End Set
    End Property

    Public WriteOnly Property ItemValue() As Array
        Set(ByVal value As Array)
            mItemValue = value
        End Set
    End Property

    Public WriteOnly Property Qualities() As Array
        Set(ByVal value As Array)
            mQualities = value
        End Set
    End Property

    Public WriteOnly Property TimeStamps() As Array
        Set(ByVal value As Array)
            mTimeStamps = value
        End Set
    End Property

    Public WriteOnly Property NumItems() As Integer
        Set(ByVal value As Integer)
            mNumItem = value
        End Set
    End Property

    Public Property CSVFile() As String
        Get
            CSVFile = mCSVFile
        End Get
        Set(ByVal value As String)
            mCSVFile = value
        End Set
    End Property

    ''' <summary>
    ''' CSVFile and the five array and count setters must be set before this is called.
    ''' </summary>
    Public Sub Start_Logging()

        If Not File.Exists(mCSVFile) Then
            RaiseEvent Error_code(12, mCSVFile)
        Else
            If Data_Saving(mNumItem, mClientHnd, mItemValue, mQualities, mTimeStamps) <> 1 Then
                RaiseEvent Error_code(10, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns 1 when every row is appended and 0 when the file is missing or a row fails; with
    ''' NumItems 0 no row is written and it still returns 1. Rows written before a failure stay in
    ''' the file.
    ''' </summary>
    Public Function Data_Saving(ByVal NumItems As Integer, ByVal ClientHandles As Array, ByVal ItemValues As Array, ByVal Qualities As Array, ByVal TimeStamps As Array) As Integer
        Dim rtVal As Integer = 0
        Dim SaveError As Boolean = False

        If Not File.Exists(mCSVFile) Then
            Return rtVal
        End If
        ' InsertRecord locks the same string again; Monitor locks are re-entrant on one thread, so
        ' the nesting doesn't block, while other threads wait until the whole batch is written.
        SyncLock mCSVFile
            For i As Integer = 1 To NumItems
                Dim clHand As Integer = CInt(ClientHandles(i))

                ' Row layout is quoted tag name looked up by client handle, value, quality, quoted
                ' timestamp; for example tag Tank1 with value 42, quality 192 and timestamp 10:00
                ' gives "Tank1",42,192,"10:00".
                Dim rStr As String = """" & Mod_OPC_Client.OPCTagValue(clHand).Name & """," & ItemValues(i) & "," & Qualities(i) & ",""" & TimeStamps(i) & """"
                If InsertRecord(mCSVFile, rStr) <> 1 Then
                    SaveError = True
                    Exit For
                End If
            Next
            If Not SaveError Then
                rtVal = 1
            End If
        End SyncLock

        Return rtVal
    End Function

    ''' <summary>
    ''' Returns 0 when either folder is blank or the source is missing, else 1 after moving every
    ''' top-level file; there is no error handler, so an IO exception reaches the caller and files
    ''' already moved stay moved.
    ''' </summary>
    Public Function ExportCSV(ByVal SourceFolder As String, ByVal DestFolder As String) As Integer
        Dim rtVal As Integer = 0

        Dim existFiles As String
        Dim tmpName As String


        'Check if folders exist?
        If SourceFolder = "" Or DestFolder = "" Then
            GoTo endDP
        ElseIf Not Directory.Exists(SourceFolder) Then
            GoTo endDP
        Else

            If Not Directory.Exists(DestFolder) Then
                Directory.CreateDirectory(DestFolder)
            End If
            'Move all files from Source to Destination
            For Each existFiles In Directory.GetFiles(SourceFolder)
                ' The leading source path is swapped. For example, "C:\log\a.csv" with source
                ' "C:\log" and destination "D:\bk" becomes "D:\bk\a.csv".
                tmpName = DestFolder & existFiles.Substring(SourceFolder.Length)

                ' File.Move throws when the target exists, so an older file of the same name is
                ' removed first and is thereby overwritten.
                If File.Exists(tmpName) Then
                    File.Delete(tmpName)
                End If
                ' Move the files.
                File.Move(existFiles, tmpName)
            Next
            rtVal = 1
        End If
endDP:  Return rtVal
    End Function

    ''' <summary>
    ''' Returns 0 for a blank name, 1 when the file is created, 2 when it already exists (left
    ''' untouched), and -1 on any error.
    ''' </summary>
    Public Function Create_CSVfile(ByVal filename As String, Optional ByVal Headertag As String = "") As Integer
        On Error GoTo err_hand

        Create_CSVfile = 0

        If filename = "" Then GoTo exit_createfile
        If Not File.Exists(filename) Then
            mfile = File.Open(filename, FileMode.CreateNew)
            mfile.Close()

            ' The header becomes the first line; InsertRecord's result isn't checked, so a failed
            ' header write still returns 1.
            If Headertag <> "" Then InsertRecord(filename, Headertag)
            Create_CSVfile = 1
        Else
            Create_CSVfile = 2
        End If
exit_createfile:
        Exit Function

err_hand:
        Create_CSVfile = -1
    End Function

    ''' <summary>
    ''' Returns 0 for a blank file name or record, -2 when the file is missing, 1 after appending,
    ''' and -1 on error after closing the stream.
    ''' </summary>
    Public Function InsertRecord(ByVal filename As String, ByVal cmdRec As String) As Integer
        On Error GoTo err_hand

        InsertRecord = 0

        If filename = "" Or cmdRec = "" Then GoTo exitRec
        If Not File.Exists(filename) Then
            InsertRecord = -2
            GoTo exitRec
        End If

        Dim objRec As String = cmdRec + vbCrLf
        Dim ByteSeg() As Byte
        Dim dataLength As Integer


        ' ASCII gives one byte per character, so "a,1" plus CRLF is 5 bytes; non-ASCII characters
        ' are written as '?'.
        ByteSeg = System.Text.Encoding.ASCII.GetBytes(objRec)
        dataLength = ByteSeg.GetLength(0)

        SyncLock mCSVFile
            ' Append mode positions at the end of the file; closing right after the write leaves
            ' no handle open between records.
            mfile = File.Open(filename, FileMode.Append)

            mfile.Write(ByteSeg, 0, dataLength)
            mfile.Close()

            InsertRecord = 1
        End SyncLock

exitRec:
        Exit Function
err_hand:
        If Not mfile Is Nothing Then mfile.Close()
        InsertRecord = -1
    End Function

    ''' <summary>
    ''' Returns -2 for a blank name, 0 when the file doesn't exist, 1 when it is deleted, and -1 on
    ''' error.
    ''' </summary>
    Public Function Delete_CSV(ByVal filename As String) As Integer
        On Error GoTo err_hand

        Delete_CSV = 0
        If filename = "" Then
            Delete_CSV = -2
            GoTo exitdel
        End If

        If File.Exists(filename) Then
            File.Delete(filename)
            Delete_CSV = 1
        End If

exitdel:
        Exit Function

err_hand:
        Delete_CSV = -1
    End Function

    ''' <summary>
    ''' Returns 0 for a blank path, 1 when copied, -3 when the source is missing, and -1 on error;
    ''' File.Copy without overwrite throws if DestFile exists, which lands in the -1 case.
    ''' </summary>
    Public Function Copy_CSV(ByVal Sourcefile As String, ByVal DestFile As String) As Integer
        On Error GoTo err_hand

        Copy_CSV = 0
        If Sourcefile = "" Or DestFile = "" Then GoTo exitcopyfile
        If File.Exists(Sourcefile) Then
            File.Copy(Sourcefile, DestFile)
            Copy_CSV = 1
        Else
            Copy_CSV = -3
        End If
exitcopyfile:
        Exit Function
err_hand:
        Copy_CSV = -1
    End Function

End Class
