''' <summary>
''' Example caller of the OPCClient library: lists the OPC servers, connects to one, adds a group and
''' items, registers them, prints the data changes it receives for a while, and disconnects.
''' Usage: OPCClientExample SERVER SECONDS ITEM [ITEM ...]
''' </summary>
Module Program
    Private WithEvents OPC As New OPCClient.Engine
    Private Items() As String

    Function Main(ByVal args() As String) As Integer
        Dim servers As Array = Nothing
        OPC.GetOPCServer_Installed(servers)
        If servers IsNot Nothing Then
            For Each name As String In servers
                Console.WriteLine("OPC server: " & name)
            Next
        End If
        If args.Length < 3 Then
            Console.WriteLine("Usage: OPCClientExample SERVER SECONDS ITEM [ITEM ...]")
            Return 2
        End If

        OPC.OPCServer_name = args(0)
        OPC.OPC_Node = ""
        If Not OPC.Connect() Then Return 1
        OPC.AddGroup("Group1", 500, 0, True)
        Items = args.Skip(2).ToArray()
        For Each item As String In Items
            OPC.Add_OPC_Item(item)
        Next
        OPC.Register_OPC_Items()
        Threading.Thread.Sleep(CInt(args(1)) * 1000)
        OPC.RemoveGroup("Group1")
        OPC.Disconnect()
        Return 0
    End Function

    Private Sub OPC_Item_DataChanged(ByVal TransactionID As Integer, ByVal NumItems As Integer, ByRef ClientHandles As Array, ByRef ItemValues As Array, ByRef Qualities As Array, ByRef TimeStamps As Array) Handles OPC.OPC_Item_DataChanged
        ' The client handle of an item is its place in the order it was added, from 1.
        For i As Integer = 1 To NumItems
            Console.WriteLine("{0} = {1} (quality {2}, {3})", Items(CInt(ClientHandles(i)) - 1), ItemValues(i), Qualities(i), TimeStamps(i))
        Next
    End Sub

    Private Sub OPC_Connected(ByVal OPCServer_name As String, ByVal OPCNode As String) Handles OPC.OPC_Connected
        Console.WriteLine("Connected to " & OPCServer_name)
    End Sub

    Private Sub OPC_Disconnected(ByVal OPCServer_name As String, ByVal OPCNode As String) Handles OPC.OPC_Disconnected
        Console.WriteLine("Disconnected from " & OPCServer_name)
    End Sub

    Private Sub OPC_Item_Add_Error(ByRef OPCItemError As Array) Handles OPC.OPC_Item_Add_Error
        For i As Integer = 1 To OPCItemError.Length
            If CInt(OPCItemError(i)) <> 0 Then Console.WriteLine("Item not added: " & Items(i - 1))
        Next
    End Sub

    Private Sub OPC_Error(ByVal ErrorCode As Integer) Handles OPC.OPC_Error
        Console.WriteLine("OPC error " & ErrorCode)
    End Sub
End Module
