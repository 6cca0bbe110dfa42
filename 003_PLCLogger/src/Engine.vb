' Wraps an OPC Automation client for the logger: the caller sets OPCServer_name and OPC_Node,
' calls Connect, then AddGroup, queues tag names with Add_OPC_Item and submits them in one batch
' with Register_OPC_Items. ConnectedGroup holds the most recently added group, and its DataChange
' notifications are passed on as OPC_Item_DataChanged and OPC_Log_Now, with client handles equal
' to the queue slots of the tags. Most public methods catch failures with On Error and report them
' through OPC_Error with a code from 1000 to 1006, or as a -1 return value.
' Free_OPCServer_Resource tears the session down.
Imports OPCAutomation

Public Class Engine
    ''' <summary>
    ''' Sizes the group table: GroupDetails gets 31 slots, 0 to 30, and AddGroup fills slots 1 to
    ''' 30.
    ''' </summary>
    Const GROUP_TOTAL As Integer = 30
    ''' <summary>
    ''' Caps the tag queue: Add_OPC_Item accepts a tag only while the counter is below 100, so slots
    ''' 1 to 99 hold at most 99 tags. Also used as the upper bound for a group deadband.
    ''' </summary>
    Const OPCITEM_TOTAL As Integer = 100
    Const CONN_TOTAL As Integer = 5

    Private mOPCServer_name As String
    Private mOPCNode As String
    ''' <summary>
    ''' Backs InUse. It is set True only after a successful Connect, and Disconnect and
    ''' Free_OPCServer_Resource clear it before they touch the server.
    ''' </summary>
    Private mOPCConnect As Boolean = False

    'Both mGrpCounter and mOPCItemCount start from 1 !
    Public Structure GroupStack
        Dim GrpName As String
        Dim GrpActive As Boolean
        Dim GrpUpdateRate As Integer
        Dim GrpDeadBand As Integer
        Dim GrpRemark As String
        Dim GrpNotEmpty As Boolean
        Dim GrpOPCItemIndex As Integer          'index which indicate where the first OPC Item is added into the group
    End Structure
    Dim GroupDetails(GROUP_TOTAL) As GroupStack

    ''' <summary>
    ''' Slot that AddGroup writes next. It stops rising at GROUP_TOTAL, so the 31st and later groups
    ''' overwrite slot 30.
    ''' </summary>
    Private mGrpCounter As Integer = 1

    ''' <summary>
    ''' Next free queue slot, so mOPCItemCount - 1 is the number of queued tags passed to AddItems
    ''' and Remove. Example: after three Add_OPC_Item calls it is 4, and three items are registered.
    ''' </summary>
    Private mOPCItemCount As Integer = 1

    'Both OPCItemID and ClientHnd start from 1
    Private OPCItemID(OPCITEM_TOTAL) As String
    ''' <summary>
    ''' Each client handle equals its slot number, so handles that come back in DataChange index
    ''' straight into OPCItemID.
    ''' </summary>
    Private ClientHnd(OPCITEM_TOTAL) As Integer

    'Didn't set it as constant,because the problem Interop dll
    'Just make sure that the members is less than 100.
    Private ItemServerHnd As System.Array
    ''' <summary>
    ''' Both arrays are filled by AddItems in Register_OPC_Items and reused as they are by the later
    ''' Remove calls and by Check_OPCItem_Add.
    ''' </summary>
    Private AddItemServerErrors As System.Array

    'OPCToelichtingen
    'OPCGroup is voor de hele groep 
    'OPCGroups is voor het Group-object op een OPC-server 

    '----------------------------------------------------------------
    'Control Event
    'Log now event used for logging purpose while read done.
    Public Event OPC_Log_Now(ByVal TransactionID As Integer, ByVal NumItems As Integer, _
                    ByVal ClientHandles As System.Array, _
                    ByVal ItemValues As System.Array, _
                    ByVal Qualities As System.Array, _
                    ByVal TimeStamps As System.Array)

    Public Event OPC_Item_DataChanged(ByVal TransactionID As Integer, ByVal NumItems As Integer, _
                                      ByVal ClientHandles As System.Array, _
                                      ByVal ItemValues As System.Array, _
                                      ByVal Qualities As System.Array, _
                                      ByVal TimeStamps As System.Array)

    ''' <summary>
    ''' Shared, so a handler attached through the type receives it from every Engine instance.
    ''' </summary>
    Public Shared Event OPC_Connected(ByVal OPCServer_name As String, ByVal OPCNode As String)

    Public Shared Event OPC_Disconnected(ByVal OPCServer_name As String, ByVal OPCNode As String)

    Public Shared Event OPC_Item_Add_Error(ByRef OPCItemError As System.Array)

    Public Event OPC_Error(ByVal ErrorCode As Integer)

    ''' <summary>
    ''' Used only briefly, by GetOPCServer_Installed, to list the servers.
    ''' </summary>
    Private WithEvents AnOPCServer As OPCAutomation.OPCServer
    Private WithEvents ConnectedOPCServer As OPCAutomation.OPCServer
    ''' <summary>
    ''' Holds only the group most recently created by AddGroup. Item registration and removal act on
    ''' it, and its DataChange is the only source of data events.
    ''' </summary>
    Private WithEvents ConnectedGroup As OPCAutomation.OPCGroup


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Writes the server list into OPCServerArray. On failure it raises OPC_Error(1000), and the
    ''' array is left as it was passed.
    ''' </summary>
    Public Sub GetOPCServer_Installed(ByRef OPCServerArray As System.Array)
        On Error GoTo Error1

        Dim gOPCServer As IOPCAutoServer

        AnOPCServer = New OPCServerClass

        ' GetOPCServers belongs to the IOPCAutoServer interface, so the object is reached through
        ' that interface before the call.
        gOPCServer = AnOPCServer
        OPCServerArray = gOPCServer.GetOPCServers()

        AnOPCServer = Nothing

        Exit Sub
Error1:
        RaiseEvent OPC_Error(1000)

    End Sub

    Public Function Register_OPC_Items() As Integer
        On Error GoTo Error1

        Dim OPC_Item_Error As Boolean = False

        ' Set before AddItems so that every item added in this batch starts active.
        ConnectedGroup.OPCItems.DefaultIsActive = True
        ' Submits all queued slots at once, reading the arrays from index 1 to match the slots
        ' that Add_OPC_Item fills. It throws when no group has been added, which gives
        ' OPC_Error(1001) and a return of -1.
        ConnectedGroup.OPCItems.AddItems(mOPCItemCount - 1, OPCItemID, ClientHnd, ItemServerHnd, AddItemServerErrors)

        ' Failed items get their server handle set to zero. A partial failure still returns 1 and
        ' is reported only through OPC_Item_Add_Error.
        Check_OPCItem_Add(mOPCItemCount - 1, ItemServerHnd, OPC_Item_Error)
        If OPC_Item_Error = True Then
            RaiseEvent OPC_Item_Add_Error(AddItemServerErrors)
            OPC_Item_Error = False
        End If
        
        Return 1

Error1:
        RaiseEvent OPC_Error(1001)
        Return -1
    End Function

    Public Sub Add_OPC_Item(ByVal OPCTag_name As String)
        On Error GoTo Error1

        ' Empty names and tags that arrive when the queue is full are dropped without an error
        ' event.
        If (OPCTag_name <> "") And (mOPCItemCount < OPCITEM_TOTAL) Then
            OPCItemID(mOPCItemCount) = OPCTag_name
            ClientHnd(mOPCItemCount) = mOPCItemCount
            ' OPCTagValue is kept in step with OPCItemID and indexed by the same slot.
            OPCTagValue(mOPCItemCount).Name = OPCTag_name

            mOPCItemCount += 1
        End If

        Exit Sub
Error1:
        RaiseEvent OPC_Error(1002)
    End Sub

    Public Function Connect() As Boolean
        'mOPCConnect will be set to true if success connected.
        'At the connect moment, the global setting will be loaded.
        On Error GoTo Error1

        ' Cleared first so that a failed attempt leaves InUse False.
        mOPCConnect = False

        ' With no server name, nothing is created and no error event is raised.
        If mOPCServer_name = "" Then Return False
        ConnectedOPCServer = New OPCServerClass

        ConnectedOPCServer.Connect(mOPCServer_name, mOPCNode)
        ' Reached only if the server Connect did not throw.
        mOPCConnect = True

        RaiseEvent OPC_Connected(mOPCServer_name, mOPCNode)

        Return True

Error1:
        RaiseEvent OPC_Error(1003)
        Return False
    End Function

    Public Function Disconnect() As Boolean
        On Error GoTo Error1

        ' Cleared before the call, so InUse is False even when Disconnect fails. Without a prior
        ' Connect the call throws and OPC_Error(1004) is raised.
        mOPCConnect = False
        ConnectedOPCServer.Disconnect()

        RaiseEvent OPC_Disconnected(mOPCServer_name, mOPCNode)
        Return True

Error1:
        RaiseEvent OPC_Error(1004)
        Return False
    End Function

    Public Property OPCServer_name() As String
        Get
            Return mOPCServer_name
        End Get
        Set(ByVal Value As String)
            mOPCServer_name = Value
        End Set
    End Property

    Public Property OPC_Node() As String
        Get
            Return mOPCNode
        End Get
        Set(ByVal Value As String)
            mOPCNode = Value
        End Set
    End Property

    Public ReadOnly Property InUse() As Boolean
        Get
            Return mOPCConnect
        End Get
    End Property

    Public Sub GetGroupDetails(ByVal GroupIndex As Integer, ByRef GroupName_r As String, ByRef GroupUpdateRate_r As Integer, _
                       ByRef GroupDeadBand_r As Integer, ByRef GroupActive_r As Boolean, ByRef GroupRemark_r As String)
        On Error GoTo Error1

        ' And does not short-circuit, so GroupDetails(GroupIndex) is read before the range checks.
        ' An index outside 0 to 30 throws, and the silent Error1 leaves all ByRef outputs
        ' unchanged, just as an empty slot does.
        If (GroupDetails(GroupIndex).GrpNotEmpty = True) And _
           (GroupIndex >= 0) And (GroupIndex <= GROUP_TOTAL) Then
            GroupActive_r = GroupDetails(GroupIndex).GrpActive
            GroupDeadBand_r = GroupDetails(GroupIndex).GrpDeadBand
            GroupName_r = GroupDetails(GroupIndex).GrpName
            GroupUpdateRate_r = GroupDetails(GroupIndex).GrpUpdateRate
            GroupRemark_r = GroupDetails(GroupIndex).GrpRemark
        End If

        Exit Sub
Error1:
    End Sub

    Public Function AddGroup(ByVal GroupName As String, ByVal GroupUpdateRate As Integer, ByVal GroupDeadband As Integer, ByVal GroupActive As Boolean, Optional ByVal GroupRemark As String = "") As Boolean
        On Error GoTo Error1

        If GroupName = "" Then Return False

        ' Out-of-range values are replaced, not rejected. An update rate of 0 or 70000 becomes
        ' 1000, and a deadband of -5 or 150 becomes 0.
        If (GroupUpdateRate <= 0) Or (GroupUpdateRate > 60000) Then GroupUpdateRate = 1000
        If (GroupDeadband < 0) Or (GroupDeadband > OPCITEM_TOTAL) Then GroupDeadband = 0
        If (GroupActive <> False) And (GroupActive <> True) Then GroupActive = True

        ' The defaults are set before OPCGroups.Add because the new group takes them when it is
        ' created.
        ConnectedOPCServer.OPCGroups.DefaultGroupIsActive = GroupActive
        ConnectedOPCServer.OPCGroups.DefaultGroupDeadband = GroupDeadband

        ' Replaces ConnectedGroup, so items registered later go to this group and DataChange from
        ' earlier groups is no longer handled.
        ConnectedGroup = ConnectedOPCServer.OPCGroups.Add(GroupName)

        ConnectedGroup.UpdateRate = GroupUpdateRate
        ' Subscribing is what makes the server raise DataChange for this group.
        ConnectedGroup.IsSubscribed = True

        ' The slot is recorded only after the server group was created, so a failure above leaves
        ' GroupDetails and mGrpCounter untouched.
        GroupDetails(mGrpCounter).GrpActive = GroupActive
        GroupDetails(mGrpCounter).GrpDeadBand = GroupDeadband
        GroupDetails(mGrpCounter).GrpNotEmpty = True
        GroupDetails(mGrpCounter).GrpName = GroupName
        GroupDetails(mGrpCounter).GrpUpdateRate = GroupUpdateRate
        GroupDetails(mGrpCounter).GrpRemark = GroupRemark
        If mGrpCounter < GROUP_TOTAL Then
            mGrpCounter += 1
        End If

        Return True

Error1:
        RaiseEvent OPC_Error(1005)
        Return False
    End Function

    ''' <summary>
    ''' Order matters: items are removed while the group still exists, then groups, then the
    ''' connection, then the references. Returns 1 or -1 and never raises OPC_Error.
    ''' Once freed, the tag queue starts again from slot 1.
    ''' </summary>
    Public Function Free_OPCServer_Resource() As Integer
        On Error GoTo Error1

        mOPCConnect = False

        ' Any failing step jumps to Error1 and skips the rest, so mOPCItemCount may keep its old
        ' value. GroupDetails and mGrpCounter are not reset here.
        If Not ConnectedGroup Is Nothing Then ConnectedGroup.OPCItems.Remove(mOPCItemCount - 1, ItemServerHnd, AddItemServerErrors)

        ConnectedOPCServer.OPCGroups.RemoveAll()

        ConnectedOPCServer.Disconnect()

        ConnectedGroup = Nothing

        ConnectedOPCServer = Nothing

        mOPCItemCount = 1

        Return 1
Error1:
        Return -1
    End Function

    Public Function RemoveGroup(ByVal Groupname As String, Optional ByVal removeAll As Integer = 0) As Boolean
        On Error GoTo Error1

        ' Both branches need a group to have been added first, and ConnectedGroup still refers to
        ' the group after it is removed.
        If (removeAll = 1) And (ConnectedGroup Is Nothing = False) Then
            ConnectedOPCServer.OPCGroups.RemoveAll()
            Return True
        End If

        If (ConnectedGroup Is Nothing = False) And (Groupname <> "") Then
            ' Removes by name on the server, so this can be any added group, not only
            ' ConnectedGroup.
            ConnectedOPCServer.OPCGroups.Remove(Groupname)
            Return True
        End If

        Return False
Error1:
        RaiseEvent OPC_Error(1006)
        Return False
    End Function

    Public Function RemoveOPCTags() As Integer
        On Error GoTo Error1

        ' Return codes: 2 means no group yet, 0 means removed and -1 means the Remove call failed.
        ' No OPC_Error is raised.
        If ConnectedGroup Is Nothing = True Then Return 2

        ' Removes the items using the server handles returned by the last Register_OPC_Items.
        ConnectedGroup.OPCItems.Remove(mOPCItemCount - 1, ItemServerHnd, AddItemServerErrors)

        Return 0
Error1:
        Return -1
    End Function

    'routine return 1 means true, 0 means false
    Public Function Check_OPCServerExisted() As Integer
        On Error GoTo Error1

        ' Returns -1 when ConnectedOPCServer is Nothing or the query fails.
        If ConnectedOPCServer.ServerName <> "" Then Return 1
        Return 0


Error1:
        Return -1
    End Function

    Public Function Check_OPCServerGroupExisted() As Integer
        On Error GoTo Error1

        ' Same 1, 0 or -1 convention. -1 also covers having no server object.
        If ConnectedOPCServer.OPCGroups.Count > 0 Then Return 1
        Return 0
Error1:
        Return -1
    End Function

    Public Function Check_OPCServerTagsExisted() As Integer
        On Error GoTo Error1

        ' Returns -1 when no group has been added yet or the count query fails.
        If ConnectedGroup.OPCItems.Count > 0 Then Return 1
        Return 0
Error1:
        Return -1
    End Function

    ''' <summary>
    ''' Reads the error array from the AddItemServerErrors field, not from a parameter. A nonzero
    ''' entry marks a failed item.
    ''' </summary>
    Private Sub Check_OPCItem_Add(ByVal OPCItem_total As Integer, ByRef OPCSVR_Hnd As System.Array, ByRef OPC_error As Boolean)
        OPC_error = False

        For i As Integer = 1 To OPCItem_total
            If Not AddItemServerErrors(i) = 0 Then
                OPCSVR_Hnd(i) = 0
                OPC_error = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Both events receive the same arrays, OPC_Item_DataChanged first and then OPC_Log_Now.
    ''' ClientHandles hold the queue slots assigned in Add_OPC_Item.
    ''' </summary>
    Private Sub ConnectedGroup_DataChange(ByVal TransactionID As Integer, ByVal NumItems As Integer, ByRef ClientHandles As System.Array, ByRef ItemValues As System.Array, ByRef Qualities As System.Array, ByRef TimeStamps As System.Array) Handles ConnectedGroup.DataChange
        RaiseEvent OPC_Item_DataChanged(TransactionID, NumItems, ClientHandles, ItemValues, Qualities, TimeStamps)
        RaiseEvent OPC_Log_Now(TransactionID, NumItems, ClientHandles, ItemValues, Qualities, TimeStamps)
    End Sub
End Class
