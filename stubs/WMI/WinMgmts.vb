' Stand-in for WMI (a Windows device query, not to be had here). It is compiled into PLCLogger,
' where SoftLic's GetObject("WinMgmts:") binds to the GetObject below before Visual Basic's own.
' It answers the one query that SoftLic makes, Win32_BaseBoard, with one board whose serial number
' stays the same for this machine (taken from /etc/machine-id).
Friend Module WMI
    Friend Function GetObject(ByVal PathName As String) As Object
        Return New WinMgmts
    End Function
End Module

Friend Class WinMgmts
    Public Function InstancesOf(ByVal ClassName As String) As Object
        If ClassName <> "Win32_BaseBoard" Then Throw New ArgumentException("Not served: " & ClassName)
        Return New BaseBoard() {New BaseBoard}
    End Function
End Class

Friend Class BaseBoard
    Public ReadOnly Property SerialNumber() As String
        Get
            Return IO.File.ReadAllText("/etc/machine-id").Substring(20, 12).ToUpperInvariant()
        End Get
    End Property
End Class
