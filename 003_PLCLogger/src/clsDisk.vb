' Reports free space on the drive that holds a configured folder and warns when it drops to a
' limit. GetFreeDiskSpace returns the figure as a string and raises DiskSpace. Check_Low_Space
' compares the default megabyte figure with DiskLowLimit and raises DiskSpace_Low.
Imports System.IO
Public Class clsDisk

    'LOCAL VARIABLES
    Dim mLowLimit As Long
    Dim mDiskName As String

    Event DiskSpace_Low(ByVal currDiskSpace As String)
    Event DiskSpace(ByVal currDiskSpace As String)

    ''' <summary>
    ''' Threshold in megabytes, compared against the default megabyte output of GetFreeDiskSpace.
    ''' </summary>
    Public Property DiskLowLimit() As Long
        Get
            DiskLowLimit = mLowLimit
        End Get
        Set(ByVal value As Long)
            mLowLimit = value
        End Set
    End Property

    Public Property DiskName() As String
        Get
            DiskName = mDiskName
        End Get
        Set(ByVal value As String)
            mDiskName = value
        End Set
    End Property

    'Note:rtByteType -> 0: Mb, 1:Btye
    Public Function GetFreeDiskSpace(Optional ByVal rtByteType As Integer = 0) As String
        '0: Mb
        '1: byte

        Dim Freecount As Double

        Dim FreeSpace As Long
        Dim result As Integer

        Dim freebyteStr As String
        ' Starts as "-1", and that value is returned unchanged when rtByteType is neither 0 nor 1.
        Dim rtStr As String = -1

        ' Returns "-1" and raises DiskSpace(-1) when the folder is missing. Returns "-3" when the
        ' free space of the disk that holds the folder can't be read.
        If Not Directory.Exists(mDiskName) Then
            RaiseEvent DiskSpace(-1)
        Else

            Try
                FreeSpace = New DriveInfo(Path.GetFullPath(DiskName)).TotalFreeSpace
                result = 1
            Catch
                result = 0
            End Try
            If result = 0 Then
                rtStr = -3
            Else
                ' Integer division truncates to whole megabytes; for example 1,610,612,736 bytes
                ' gives 1536.
                Freecount = (FreeSpace \ 1024) \ 1024

                freebyteStr = Format(Freecount, "######,#0")
                RaiseEvent DiskSpace(Freecount)

                If rtByteType = 0 Then
                    rtStr = freebyteStr
                ElseIf rtByteType = 1 Then
                    rtStr = FreeSpace
                End If
            End If
            Return rtStr
        End If

        Return rtStr

    End Function

    'Note:Return -> 0: no disk, 1: work normally
    Public Function Check_Low_Space() As Integer
        Dim rtVal As Integer = 0

        Dim currDiskSpace As String = GetFreeDiskSpace()
        ' Negative codes (-1, -3) skip the check and return 0; with a limit of 500 and 300 MB
        ' free, the low event fires and 1 is returned.
        If CLng(currDiskSpace) >= 0 Then
            If CLng(currDiskSpace) <= mLowLimit Then
                RaiseEvent DiskSpace_Low(currDiskSpace)
            End If
            rtVal = 1
        End If

        Return rtVal
    End Function
End Class
