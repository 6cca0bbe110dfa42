' Stand-in for the Scripting runtime's FileSystemObject (a COM library that is not to be had here),
' with the members that SoftLic calls. The drives are this machine's. There are no drive letters
' here, so the root file system stands as the fixed drive "C"; its serial number, a number that
' stays the same for this machine, is taken from /etc/machine-id.

Public Enum DriveTypeConst
    UnknownType = 0
    Removable = 1
    Fixed = 2
    Remote = 3
    CDRom = 4
    RamDisk = 5
End Enum

Public Class FileSystemObject
    Public ReadOnly Property Drives() As IEnumerable(Of Drive)
        Get
            Return DriveInfo.GetDrives().Select(Function(d) New Drive(d)).ToList()
        End Get
    End Property
End Class

Public Class Drive
    Private ReadOnly mInfo As DriveInfo

    Friend Sub New(ByVal info As DriveInfo)
        mInfo = info
    End Sub

    Private ReadOnly Property IsRoot() As Boolean
        Get
            Return mInfo.Name = "/"
        End Get
    End Property

    Public ReadOnly Property DriveLetter() As String
        Get
            Return If(IsRoot, "C", "")
        End Get
    End Property

    Public ReadOnly Property DriveType() As DriveTypeConst
        Get
            If IsRoot Then Return DriveTypeConst.Fixed
            Select Case mInfo.DriveType
                Case IO.DriveType.Fixed : Return DriveTypeConst.Fixed
                Case IO.DriveType.Removable : Return DriveTypeConst.Removable
                Case IO.DriveType.Network : Return DriveTypeConst.Remote
                Case IO.DriveType.CDRom : Return DriveTypeConst.CDRom
                Case IO.DriveType.Ram : Return DriveTypeConst.RamDisk
            End Select
            Return DriveTypeConst.UnknownType
        End Get
    End Property

    Public ReadOnly Property IsReady() As Boolean
        Get
            Return mInfo.IsReady
        End Get
    End Property

    Public ReadOnly Property SerialNumber() As Integer
        Get
            Return Convert.ToInt32(File.ReadAllText("/etc/machine-id").Substring(0, 7), 16)
        End Get
    End Property
End Class
