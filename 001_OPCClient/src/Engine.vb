' Wraps the OPCAutomation library to connect to one OPC Data Access server, create groups,
' register a batch of item tags and pass value changes on as events. A caller sets the server name
' and node, calls Connect, then AddGroup, which makes the new group the current one. It then
' queues tags with Add_OPC_Item and calls Register_OPC_Items to add every queued tag to that group
' in a single call. Public members trap their own errors and raise OPC_Error with a code from 1000
' to 1006 instead of throwing.
Imports OPCAutomation

Public Class Engine
#Region "Variables"
    Private Const GROUP_TOTAL As Integer = 9
    Private Const OPCITEM_TOTAL As Integer = 100
    Private mOPCServer_name As String
    Private mOPCNode As String
    Private mOPCConnect As Boolean = False
    ''' <summary>
    ''' Holds ten slots (0 to 9), but filling starts at slot 1, so slot 0 stays empty; after the
    ''' counter reaches 9 it stops, and every later group overwrites slot 9.
    ''' </summary>
    Private GroupDetails(GROUP_TOTAL) As GroupStack
    Private mGrpCounter As Integer = 1
    ''' <summary>
    ''' Next free item slot; it starts at 1 because the item arrays passed to AddItems are read from
    ''' index 1, so the queued count is always mOPCItemCount - 1.
    ''' </summary>
    Private mOPCItemCount As Integer = 1
    ''' <summary>
    ''' Slots 1 to 99 are usable, since Add_OPC_Item only accepts a tag while the counter is below
    ''' 100.
    ''' </summary>
    Private OPCItemID(OPCITEM_TOTAL) As String
    Private ClientHnd(OPCITEM_TOTAL) As Integer
    ''' <summary>
    ''' Both arrays are filled by AddItems; after registration, the server handle of a failed item
    ''' is zeroed.
    ''' </summary>
    Private ItemServerHnd As Array
    Private AddItemServerErrors As Array
#End Region
#Region "Structures"
    Structure GroupStack
        Dim GrpName As String
        Dim GrpActive As Boolean
        Dim GrpUpdateRate As Integer
        Dim GrpDeadBand As Integer
        Dim GrpRemark As String
        Dim GrpNotEmpty As Boolean
        Dim GrpOPCItemIndex As Integer
    End Structure
#End Region
#Region "User Events"
    Public Event OPC_Item_DataChanged(ByVal TransactionID As Integer, ByVal NumItems As Integer, ByRef ClientHandles As Array, ByRef ItemValues As Array, ByRef Qualities As Array, ByRef TimeStamps As Array)
    Public Event OPC_Connected(ByVal OPCServer_name As String, ByVal OPCNode As String)
    Public Event OPC_Disconnected(ByVal OPCServer_name As String, ByVal OPCNode As String)
    Public Event OPC_Item_Add_Error(ByRef OPCItemError As Array)
    Public Event OPC_Error(ByVal ErrorCode As Integer)
#End Region

#Region "OPC"
    '####################################################################
    'OPC Data Access - Item
    '####################################################################
    Private WithEvents AnOPCServer As OPCAutomation.OPCServer
    Private WithEvents ConnectedOPCServer As OPCAutomation.OPCServer
    Private WithEvents ConnectedGroup As OPCAutomation.OPCGroup

    Public Sub GetOPCServer_Installed(ByRef OPCServerArray As Array)
        On Error GoTo err_Getsvr

        AnOPCServer = New OPCAutomation.OPCServer
        ' The temporary server object only lists the installed server names and is released
        ' straight after.
        OPCServerArray = AnOPCServer.GetOPCServers
        AnOPCServer = Nothing
        Exit Sub

err_Getsvr:
        RaiseEvent OPC_Error(1000) 'When Couldn't retrieve OPC Servers
    End Sub

    ''' <summary>
    ''' Returns 0 on success and 1 if AddItems throws, for example when AddGroup has not yet set
    ''' ConnectedGroup.
    ''' </summary>
    Public Function Register_OPC_Items() As Integer
        On Error GoTo err_regOPC
        Dim AddItem_error As Boolean = False

        Register_OPC_Items = 0
        ConnectedGroup.OPCItems.DefaultIsActive = True
        ' Every queued tag is sent in one call, and the ClientHnd values become the handles
        ' reported later in OPC_Item_DataChanged.
        ConnectedGroup.OPCItems.AddItems(mOPCItemCount - 1, OPCItemID, ClientHnd, ItemServerHnd, AddItemServerErrors)
        Check_OPCItem_Add(mOPCItemCount - 1, ItemServerHnd, AddItem_error)
        If AddItem_error = True Then
            RaiseEvent OPC_Item_Add_Error(AddItemServerErrors)
            AddItem_error = False
        End If

        Exit Function

err_regOPC:
        RaiseEvent OPC_Error(1001) 'When Couldn't register OPC Items
        Register_OPC_Items = 1
    End Function
    Public Sub Add_OPC_Item(ByVal OPCTag_name As String)
        On Error GoTo err_addOPCItem
        ' An empty name or a full list is ignored silently, with no error event.
        If Not OPCTag_name = "" And mOPCItemCount < OPCITEM_TOTAL Then
            OPCItemID(mOPCItemCount) = OPCTag_name
            ' The client handle equals the slot, so the third queued tag reports handle 3.
            ClientHnd(mOPCItemCount) = mOPCItemCount
            mOPCItemCount += 1
        End If
        Exit Sub
err_addOPCItem:
        RaiseEvent OPC_Error(1002)
    End Sub

    Public Function Connect() As Boolean
        On Error GoTo err_connect 'When Server Connection
        Connect = False
        mOPCConnect = False
        ' With no server name set, it returns False without raising OPC_Error.
        If mOPCServer_name = "" Then Exit Function
        ConnectedOPCServer = New OPCAutomation.OPCServer
        ConnectedOPCServer.Connect(mOPCServer_name, mOPCNode)
        Connect = True
        mOPCConnect = True
        RaiseEvent OPC_Connected(mOPCServer_name, mOPCNode)
        Exit Function
err_connect:
        RaiseEvent OPC_Error(1003)
        Return False
    End Function
    Public Function Disconnect() As Boolean
        On Error GoTo err_connect 'When Server Connection
        ' The flag is cleared before the call, so InUse reads False even if disconnecting fails.
        mOPCConnect = False
        ConnectedOPCServer.Disconnect()
        Disconnect = True
        RaiseEvent OPC_Disconnected(mOPCServer_name, mOPCNode)
        Exit Function
err_connect:
        RaiseEvent OPC_Error(1004)
        Return False
    End Function

    Public Property OPCServer_name() As String
        Get
            Return mOPCServer_name
        End Get
        Set(ByVal value As String)
            mOPCServer_name = value
        End Set
    End Property
    Public Property OPC_Node() As String
        Get
            Return mOPCNode
        End Get
        Set(ByVal value As String)
            mOPCNode = value
        End Set
    End Property
    Public ReadOnly Property InUse() As Boolean
        Get
            Return mOPCConnect
        End Get
    End Property

    Public Sub GetGroupDetails(ByVal GroupIndex As Integer, ByRef GroupName_r As String, ByRef GroupUpdateRate_r As Integer, ByRef GroupDeadBand_r As Integer, ByRef GroupActive_r As Boolean, ByRef GroupRemark_r As String)
        On Error GoTo err_grpDetails
        ' The array is read before the range test, so an index outside 0 to 9 throws; the empty
        ' handler then returns, leaving the outputs unchanged, just as for an unfilled slot.
        If GroupDetails(GroupIndex).GrpNotEmpty = True And (GroupIndex >= 0 And GroupIndex <= GROUP_TOTAL) Then
            GroupActive_r = GroupDetails(GroupIndex).GrpActive
            GroupDeadBand_r = GroupDetails(GroupIndex).GrpDeadBand
            GroupName_r = GroupDetails(GroupIndex).GrpName
            GroupUpdateRate_r = GroupDetails(GroupIndex).GrpUpdateRate
            GroupRemark_r = GroupDetails(GroupIndex).GrpRemark
        End If
        Exit Sub
err_grpDetails:
    End Sub
    Public Function AddGroup(ByVal GroupName As String, ByVal GroupUpdateRate As Integer, ByVal GroupDeadband As Integer, ByVal GroupActive As Boolean, Optional ByVal GroupRemark As String = "") As Boolean
        On Error GoTo err_addGroup 'When Create a group fails
        AddGroup = False

        If GroupName = "" Then Exit Function
        '       GroupUpdateRate (Default 1000) (Min: 1 Msec, Max 1 min)
        If GroupUpdateRate <= 0 Or GroupUpdateRate > 60000 Then GroupUpdateRate = 1000
        '       GroupDeadband (Default = 0)
        If Not (GroupDeadband >= 0 And GroupDeadband <= OPCITEM_TOTAL) Then GroupDeadband = 0
        '       GroupActive (Default = True)
        If Not (GroupActive = True Or GroupActive = False) Then GroupActive = True

        ' The defaults must be set before OPCGroups.Add so the new group takes them.
        ConnectedOPCServer.OPCGroups.DefaultGroupIsActive = GroupActive
        ConnectedOPCServer.OPCGroups.DefaultGroupDeadband = GroupDeadband
        ' Reassigning this WithEvents field moves the DataChange handler to the new group, so
        ' changes in earlier groups are no longer forwarded.
        ConnectedGroup = ConnectedOPCServer.OPCGroups.Add(GroupName)

        With ConnectedGroup
            .UpdateRate = GroupUpdateRate
            ' Subscribing is what makes the group raise DataChange.
            .IsSubscribed = True

            GroupDetails(mGrpCounter).GrpActive = GroupActive
            GroupDetails(mGrpCounter).GrpDeadBand = GroupDeadband
            GroupDetails(mGrpCounter).GrpNotEmpty = True
            GroupDetails(mGrpCounter).GrpName = GroupName
            GroupDetails(mGrpCounter).GrpUpdateRate = GroupUpdateRate
            GroupDetails(mGrpCounter).GrpRemark = GroupRemark
            If mGrpCounter < GROUP_TOTAL Then mGrpCounter += 1

        End With
        ' Returning here keeps a successful call from falling into the error handler below.
        Return True

err_addGroup:
        RaiseEvent OPC_Error(1005) 'When Create a group fails
        Return False

    End Function
    Public Function RemoveGroup(ByVal Groupname As String) As Boolean
        On Error GoTo err_remGrp
        ' Removes the named group from the server, but ConnectedGroup and the GroupDetails entry
        ' are left as they were; if the test fails, the result is False and no event is raised.
        If Not ConnectedGroup Is Nothing And Groupname <> "" Then
            ConnectedOPCServer.OPCGroups.Remove(Groupname)
            Return True
        End If
        Exit Function
err_remGrp:
        RaiseEvent OPC_Error(1006)
        Return False
    End Function

    Private Sub Check_OPCItem_Add(ByVal OPCItem_total As Integer, ByRef OPCSVR_Hnd As Array, ByRef OPC_error As Boolean)
        Dim k As Integer

        OPC_error = False
        For k = 1 To OPCItem_total
            ' Reads the error codes from the AddItemServerErrors field, not from a parameter; a
            ' nonzero code marks that item as failed.
            If Not AddItemServerErrors(k) = 0 Then
                ' OPCSVR_Hnd is ItemServerHnd passed by reference, so the zeroed handle stays in
                ' the field.
                OPCSVR_Hnd(k) = 0
                OPC_error = True
            End If
        Next k

    End Sub

    Private Sub ConnectedGroup_DataChange(ByVal TransactionID As Integer, ByVal NumItems As Integer, ByRef ClientHandles As System.Array, ByRef ItemValues As System.Array, ByRef Qualities As System.Array, ByRef TimeStamps As System.Array) Handles ConnectedGroup.DataChange
        ' Arguments are forwarded unchanged, and ClientHandles carry the slot numbers given out by
        ' Add_OPC_Item.
        RaiseEvent OPC_Item_DataChanged(TransactionID, NumItems, ClientHandles, ItemValues, Qualities, TimeStamps)
    End Sub

#End Region

End Class
