Public Class OPCClientTests
    Private WithEvents OPC As New OPCClient.Engine
    Private ReadOnly Errors As New List(Of Integer)
    Private ReadOnly Events As New List(Of String)
    Private ReadOnly Changes As New BlockingCollection(Of String)
    Private AddErrors As Array

    Public Sub New()
        ' A new instance runs for each test, so both files are rewritten and OPC_SIM_DIR is set
        ' again before every test, even after one points it at a missing folder.
        App.SimServer("Sim.Server.1", "Line1.Motor.Speed=1200", "Line1.Tank.Level=57.5", "Plant.Temp=21")
        App.SimServer("Other.Server", "A.B=1")
    End Sub

    Private Sub OPC_Error(ByVal ErrorCode As Integer) Handles OPC.OPC_Error
        Errors.Add(ErrorCode)
    End Sub

    Private Sub OPC_Connected(ByVal name As String, ByVal node As String) Handles OPC.OPC_Connected
        Events.Add("connected " & name & " " & node & " " & OPC.InUse)
    End Sub

    Private Sub OPC_Disconnected(ByVal name As String, ByVal node As String) Handles OPC.OPC_Disconnected
        Events.Add("disconnected " & name)
    End Sub

    Private Sub OPC_Item_Add_Error(ByRef OPCItemError As Array) Handles OPC.OPC_Item_Add_Error
        AddErrors = OPCItemError
    End Sub

    Private Sub OPC_Item_DataChanged(ByVal TransactionID As Integer, ByVal NumItems As Integer, ByRef ClientHandles As Array, ByRef ItemValues As Array, ByRef Qualities As Array, ByRef TimeStamps As Array) Handles OPC.OPC_Item_DataChanged
        For i As Integer = 1 To NumItems
            ' Each entry reads handle=value quality seconds, the last being the stamp's age
            ' rounded to whole seconds, for example 1=1200 192 0.
            Changes.Add(ClientHandles(i) & "=" & ItemValues(i) & " " & Qualities(i) & " " & (Date.Now - CDate(TimeStamps(i))).TotalSeconds.ToString("0"))
        Next
    End Sub

    Private Function NextChange() As String
        Dim change As String = Nothing
        Assert.True(Changes.TryTake(change, 5000), "no data change")
        Return change
    End Function

    <Fact>
    Public Sub ListsTheInstalledServersFromOneAndReportsAFailedListing()
        Dim servers As Array = Nothing
        OPC.GetOPCServer_Installed(servers)
        Assert.Equal(1, servers.GetLowerBound(0))
        Assert.Equal(2, servers.Length)
        ' The names come sorted, ignoring case, and indexed from 1, so Other.Server comes before
        ' Sim.Server.1.
        Assert.Equal({"Other.Server", "Sim.Server.1"}, {servers(1), servers(2)})

        Environment.SetEnvironmentVariable("OPC_SIM_DIR", Path.Combine(App.SimFolder, "missing"))
        servers = Nothing
        OPC.GetOPCServer_Installed(servers)
        Assert.Null(servers)
        Assert.Equal({1000}, Errors)
    End Sub

    <Fact>
    Public Sub ConnectsAndDisconnectsButNotWithoutANameOrToAnUnknownServer()
        ' No server name is set yet, so Connect is expected to fail without raising an error.
        Assert.False(OPC.Connect())
        Assert.Empty(Errors)
        OPC.OPCServer_name = "No.Such.Server"
        Assert.False(OPC.Connect())
        Assert.Equal({1003}, Errors)
        Assert.False(OPC.InUse)

        OPC.OPCServer_name = "Sim.Server.1"
        OPC.OPC_Node = "localhost"
        Assert.True(OPC.Connect())
        Assert.True(OPC.InUse)
        Assert.True(OPC.Disconnect())
        Assert.False(OPC.InUse)
        Assert.Equal({"connected Sim.Server.1 localhost True", "disconnected Sim.Server.1"}, Events)
    End Sub

    <Fact>
    Public Sub AddsAGroupWithDefaultsForABadRateAndDeadbandAndRemovesIt()
        OPC.OPCServer_name = "Sim.Server.1"
        OPC.Connect()
        Assert.False(OPC.AddGroup("", 500, 0, True))
        ' A rate of 70000 ms and a deadband of -5 are expected to come back as 1000 and 0.
        Assert.True(OPC.AddGroup("Group1", 70000, -5, False, "first"))
        Dim name As String = "", rate, deadband As Integer, active As Boolean = True, remark As String = ""
        OPC.GetGroupDetails(1, name, rate, deadband, active, remark)
        Assert.Equal({"Group1", "1000", "0", "False", "first"}, {name, CStr(rate), CStr(deadband), CStr(active), remark})

        Assert.False(OPC.RemoveGroup(""))
        Assert.True(OPC.RemoveGroup("Group1"))
        Assert.False(OPC.RemoveGroup("Group1"))
        Assert.Equal({1006}, Errors)
    End Sub

    <Fact>
    Public Sub RegisteredItemsReportEachChangeWithOneBasedArraysAndUnknownItemsAreReported()
        OPC.OPCServer_name = "Sim.Server.1"
        OPC.Connect()
        OPC.AddGroup("Group1", 100, 0, True)
        OPC.Add_OPC_Item("Line1.Motor.Speed")
        OPC.Add_OPC_Item("")
        OPC.Add_OPC_Item("No.Such.Item")
        OPC.Add_OPC_Item("Plant.Temp")
        Assert.Equal(0, OPC.Register_OPC_Items())
        ' The empty name is expected to get no entry, so the three entries are Line1.Motor.Speed,
        ' No.Such.Item and Plant.Temp, and only the second one fails.
        Assert.Equal({0, 0, 0}, {AddErrors.GetLowerBound(0) - 1, CInt(AddErrors(1)), CInt(AddErrors(3))})
        Assert.NotEqual(0, CInt(AddErrors(2)))

        ' Nothing has been sent yet, so the first poll reports every registered item in the order
        ' they were added: handles 1 and 3.
        Assert.Equal({"1=1200 192 0", "3=21 192 0"}, {NextChange(), NextChange()})
        ' Only Plant.Temp changes, so only handle 3 is reported.
        App.SimServer("Sim.Server.1", "Line1.Motor.Speed=1200", "Line1.Tank.Level=57.5", "Plant.Temp=22")
        Assert.Equal("3=22 192 0", NextChange())
        OPC.Disconnect()
    End Sub
End Class
