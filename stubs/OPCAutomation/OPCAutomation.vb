' Stand-in for the OPC DA Automation wrapper (a COM library that is not to be had here). An OPC
' server drives other machines, so it is not rebuilt: this one serves items from text files. The
' folder named by the environment variable OPC_SIM_DIR holds one file per server, <ProgID>.txt,
' one item a line, Branch.Sub.Leaf=value, a number served as a number. Only the members that the
' project calls are here, and the arrays they hand out are indexed from 1, as OPC Automation's are.

Public Interface IOPCAutoServer
    Function GetOPCServers(Optional ByVal Node As Object = Nothing) As Object
End Interface

Public Class OPCServer
    Implements IOPCAutoServer

    Private Const OPC_E_UNKNOWNPATH As Integer = &HC004000A
    Private mFile As String = ""
    Private mName As String = ""
    Private mGroups As OPCGroups

    Private Shared Function Folder() As String
        Dim dir As String = Environment.GetEnvironmentVariable("OPC_SIM_DIR")
        If String.IsNullOrEmpty(dir) OrElse Not Directory.Exists(dir) Then
            Throw New COMException("No OPC server folder: set OPC_SIM_DIR.", OPC_E_UNKNOWNPATH)
        End If
        Return dir
    End Function

    Friend Shared Function OneBased(Of T)(ByVal values As IList(Of T)) As Array
        Dim result As Array = Array.CreateInstance(GetType(T), New Integer() {values.Count}, New Integer() {1})
        For i As Integer = 0 To values.Count - 1
            result.SetValue(values(i), i + 1)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Node is ignored: the list is always the text files in the OPC_SIM_DIR folder, where OPC
    ''' Automation asks the given node for the servers registered there.
    ''' </summary>
    Public Function GetOPCServers(Optional ByVal Node As Object = Nothing) As Object Implements IOPCAutoServer.GetOPCServers
        Dim names As List(Of String) = Directory.GetFiles(Folder(), "*.txt").Select(Function(f) Path.GetFileNameWithoutExtension(f)).ToList()
        names.Sort(StringComparer.OrdinalIgnoreCase)
        Return OneBased(names)
    End Function

    ''' <summary>
    ''' Node is ignored here too, so every connection is to this machine's files, where OPC
    ''' Automation connects to the server on the named node.
    ''' </summary>
    Public Sub Connect(ByVal ProgID As String, Optional ByVal Node As Object = Nothing)
        Dim file As String = Path.Combine(Folder(), ProgID & ".txt")
        If Not IO.File.Exists(file) Then Throw New COMException("OPC server not found: " & ProgID, OPC_E_UNKNOWNPATH)
        mFile = file
        mName = ProgID
        mGroups = New OPCGroups(Me)
    End Sub

    Public Sub Disconnect()
        If mGroups Is Nothing Then Throw New COMException("Not connected.")
        mGroups.RemoveAll()
        mGroups = Nothing
        mName = ""
    End Sub

    Public ReadOnly Property ServerName() As String
        Get
            Return mName
        End Get
    End Property

    Public ReadOnly Property OPCGroups() As OPCGroups
        Get
            Return mGroups
        End Get
    End Property

    Public Function CreateBrowser() As OPCBrowser
        Return New OPCBrowser(ReadItems().Keys)
    End Function

    ''' <summary>The server's items and their values as the file holds them now.</summary>
    Friend Function ReadItems() As Dictionary(Of String, String)
        Dim items As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each line As String In File.ReadAllLines(mFile)
            Dim eq As Integer = line.IndexOf("="c)
            If eq > 0 Then items(line.Substring(0, eq).Trim()) = line.Substring(eq + 1).Trim()
        Next
        Return items
    End Function
End Class

Public Class OPCServerClass
    Inherits OPCServer
End Class

Public Class OPCGroups
    Private ReadOnly mServer As OPCServer
    Private ReadOnly mGroups As New List(Of OPCGroup)

    Friend Sub New(ByVal server As OPCServer)
        mServer = server
    End Sub

    Public Property DefaultGroupIsActive() As Boolean = True
    ''' <summary>
    ''' Stored but never read, so every changed value is reported, where an OPC server applies a
    ''' percent deadband to analog items.
    ''' </summary>
    Public Property DefaultGroupDeadband() As Single

    Public ReadOnly Property Count() As Integer
        Get
            Return mGroups.Count
        End Get
    End Property

    Public Function Add(Optional ByVal Name As Object = Nothing) As OPCGroup
        Dim groupName As String = CStr(Name)
        If mGroups.Exists(Function(g) g.Name = groupName) Then Throw New COMException("Duplicate group name: " & groupName)
        Dim group As New OPCGroup(mServer, groupName, DefaultGroupIsActive)
        mGroups.Add(group)
        Return group
    End Function

    Public Sub Remove(ByVal ItemSpecifier As Object)
        Dim group As OPCGroup = mGroups.Find(Function(g) g.Name = CStr(ItemSpecifier))
        If group Is Nothing Then Throw New COMException("No such group: " & CStr(ItemSpecifier))
        group.IsSubscribed = False
        mGroups.Remove(group)
    End Sub

    Public Sub RemoveAll()
        For Each group As OPCGroup In mGroups
            group.IsSubscribed = False
        Next
        mGroups.Clear()
    End Sub
End Class

Public Class OPCGroup
    Private ReadOnly mServer As OPCServer
    ''' <summary>
    ''' Fixed when the group is made, from DefaultGroupIsActive; unlike OPC Automation's group,
    ''' there is no IsActive property to change it later.
    ''' </summary>
    Private ReadOnly mActive As Boolean
    Private ReadOnly mItems As OPCItems
    Private mName As String
    Private mPoller As Thread

    Public Event DataChange(ByVal TransactionID As Integer, ByVal NumItems As Integer, ByRef ClientHandles As Array, ByRef ItemValues As Array, ByRef Qualities As Array, ByRef TimeStamps As Array)

    Friend Sub New(ByVal server As OPCServer, ByVal name As String, ByVal active As Boolean)
        mServer = server
        mName = name
        mActive = active
        mItems = New OPCItems(server)
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return mName
        End Get
    End Property

    Public Property UpdateRate() As Integer = 1000

    Public ReadOnly Property OPCItems() As OPCItems
        Get
            Return mItems
        End Get
    End Property

    ''' <summary>A subscribed group re-reads the server file every UpdateRate ms.</summary>
    Public Property IsSubscribed() As Boolean
        Get
            Return mPoller IsNot Nothing
        End Get
        Set(ByVal value As Boolean)
            If value And mPoller Is Nothing Then
                mPoller = New Thread(AddressOf Poll)
                mPoller.IsBackground = True
                mPoller.Start()
            ElseIf Not value Then
                mPoller = Nothing
            End If
        End Set
    End Property

    Private Sub Poll()
        Dim self As Thread = Thread.CurrentThread
        Do While mPoller Is self
            Thread.Sleep(Math.Max(UpdateRate, 10))
            If mPoller IsNot self Or Not mActive Then Continue Do
            Dim values As Dictionary(Of String, String)
            Try
                values = mServer.ReadItems()
            Catch ex As IOException
                Continue Do
            End Try
            Dim changed As List(Of OPCItems.Item) = mItems.Changed(values)
            If changed.Count = 0 Then Continue Do
            Dim clientHandles As Array = OPCServer.OneBased(changed.Select(Function(i) i.ClientHandle).ToList())
            Dim itemValues As Array = OPCServer.OneBased(changed.Select(Function(i) Typed(i.Value)).ToList())
            ' Quality is always 192 (good) and every stamp is the time of this file read, where an
            ' OPC server sends each item's own quality and the time of its value.
            Dim qualities As Array = OPCServer.OneBased(changed.Select(Function(i) 192).ToList())
            Dim readAt As Date = Date.Now
            Dim stamps As Array = OPCServer.OneBased(changed.Select(Function(i) readAt).ToList())
            RaiseEvent DataChange(0, changed.Count, clientHandles, itemValues, qualities, stamps)
        Loop
    End Sub

    ''' <summary>A number is served as a number, as a server serves a numeric item; other text as text.</summary>
    Private Shared Function Typed(ByVal value As String) As Object
        Dim number As Double
        If Double.TryParse(value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, number) Then Return number
        Return value
    End Function
End Class

Public Class OPCItems
    Private Const OPC_E_INVALIDHANDLE As Integer = &HC0040001
    Private Const OPC_E_UNKNOWNITEMID As Integer = &HC0040007
    Private ReadOnly mServer As OPCServer
    Private ReadOnly mItems As New List(Of Item)
    Private mNextHandle As Integer = 1

    Friend Sub New(ByVal server As OPCServer)
        mServer = server
    End Sub

    Friend Class Item
        Public ServerHandle, ClientHandle As Integer
        Public ID As String
        Public Value As String
    End Class

    Public Property DefaultIsActive() As Boolean = True

    Public ReadOnly Property Count() As Integer
        Get
            SyncLock mItems
                Return mItems.Count
            End SyncLock
        End Get
    End Property

    Public Sub AddItems(ByVal NumItems As Integer, ByRef ItemIDs As Array, ByRef ClientHandles As Array, ByRef ServerHandles As Array, ByRef Errors As Array)
        Dim known As Dictionary(Of String, String) = mServer.ReadItems()
        Dim issued(NumItems - 1), results(NumItems - 1) As Integer
        SyncLock mItems
            For i As Integer = 1 To NumItems
                Dim id As String = CStr(ItemIDs.GetValue(i))
                If id IsNot Nothing AndAlso known.ContainsKey(id) Then
                    issued(i - 1) = mNextHandle
                    mItems.Add(New Item With {.ServerHandle = mNextHandle, .ClientHandle = CInt(ClientHandles.GetValue(i)), .ID = id})
                    mNextHandle += 1
                Else
                    results(i - 1) = OPC_E_UNKNOWNITEMID
                End If
            Next
        End SyncLock
        ServerHandles = OPCServer.OneBased(issued)
        Errors = OPCServer.OneBased(results)
    End Sub

    Public Sub Remove(ByVal NumItems As Integer, ByRef ServerHandles As Array, ByRef Errors As Array)
        Dim results(NumItems - 1) As Integer
        SyncLock mItems
            For i As Integer = 1 To NumItems
                Dim serverHandle As Integer = CInt(ServerHandles.GetValue(i))
                If mItems.RemoveAll(Function(item) item.ServerHandle = serverHandle) = 0 Then results(i - 1) = OPC_E_INVALIDHANDLE
            Next
        End SyncLock
        Errors = OPCServer.OneBased(results)
    End Sub

    ''' <summary>The active items whose value differs from the one last sent, now marked as sent.</summary>
    Friend Function Changed(ByVal values As Dictionary(Of String, String)) As List(Of Item)
        Dim result As New List(Of Item)
        SyncLock mItems
            For Each item As Item In mItems
                Dim value As String = Nothing
                If values.TryGetValue(item.ID, value) AndAlso value <> item.Value Then
                    item.Value = value
                    result.Add(item)
                End If
            Next
        End SyncLock
        Return result
    End Function
End Class

Public Class OPCBrowser
    Private ReadOnly mIDs As List(Of String())
    Private ReadOnly mPath As New List(Of String)
    Private mList As New List(Of String)

    Friend Sub New(ByVal itemIDs As IEnumerable(Of String))
        mIDs = itemIDs.Select(Function(id) id.Split("."c)).ToList()
    End Sub

    ''' <summary>Kept for the callers; the server files hold no data types, so leaves are not filtered.</summary>
    Public Property DataType() As Integer

    Public ReadOnly Property Count() As Integer
        Get
            Return mList.Count
        End Get
    End Property

    Public Function Item(ByVal ItemSpecifier As Object) As String
        Return mList(CInt(ItemSpecifier) - 1)
    End Function

    Private Function Below() As IEnumerable(Of String())
        Return mIDs.Where(Function(parts) parts.Length > mPath.Count AndAlso
                              parts.Take(mPath.Count).SequenceEqual(mPath, StringComparer.OrdinalIgnoreCase))
    End Function

    Public Sub ShowBranches()
        mList = Below().Where(Function(p) p.Length > mPath.Count + 1).Select(Function(p) p(mPath.Count)).Distinct(StringComparer.OrdinalIgnoreCase).ToList()
    End Sub

    Public Sub ShowLeafs()
        mList = Below().Where(Function(p) p.Length = mPath.Count + 1).Select(Function(p) p(mPath.Count)).ToList()
    End Sub

    ''' <summary>Moves down a dotted path of branches from the current position.</summary>
    Public Sub MoveDown(ByVal Branch As String)
        Dim depth As Integer = mPath.Count
        mPath.AddRange(Branch.Split("."c))
        If Not Below().Any() Then
            mPath.RemoveRange(depth, mPath.Count - depth)
            Throw New COMException("No such branch: " & Branch)
        End If
    End Sub

    Public Sub MoveToRoot()
        mPath.Clear()
    End Sub
End Class
