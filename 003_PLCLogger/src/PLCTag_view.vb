' Lets the user pick an installed OPC server, connect to it, create one group, browse the server's
' address space into a tree and list, and collect the tag ids to log, then stores the selection in
' the logger memory and a project XML file. Connecting and adding a group each take two steps: the
' button asks OPCMemoryHnd for a free slot, and the work is done in the handlers of its
' OPCServer_FreeLocation and Group_FreeLocation events. Those handlers keep their indexes in
' mOPCServerCount and mOPCGroupCount for cmdApply_Click. When Loggermain has a current project the
' form opens in edit mode, and a one-shot timer reloads that project, reconnects and refills the
' controls. Closing the form or applying releases the OPC connection through
' Free_OPCServer_resource.
Imports OPCAutomation
Public Class PLCTag_view
    ''' <summary>
    ''' Short-lived server object used only by Search_OPCServer_Installed to list installed servers;
    ''' ConnectedOPCServer holds the live connection.
    ''' </summary>
    Private WithEvents AnOPCServer As OPCAutomation.OPCServer
    Private WithEvents ConnectedOPCServer As OPCAutomation.OPCServer
    Private WithEvents ConnectedGroup As OPCAutomation.OPCGroup
    Private WithEvents OPCBrowserObject As OPCAutomation.OPCBrowser
    ''' <summary>
    ''' Slot allocator and store for server, group and tag data; its events carry the allocated
    ''' indexes back into this form, so most flows continue in its handlers rather than in the click
    ''' handlers.
    ''' </summary>
    Private WithEvents OPCMemoryHnd As New OPCArrayHandling
    ''' <summary>
    ''' Server slot index received from OPCServer_FreeLocation; passed to SaveGroupData so the group
    ''' is stored under that server.
    ''' </summary>
    Private mOPCServerCount As Integer = 0
    ''' <summary>
    ''' Group slot index from Group_FreeLocation; copied to OPCMemoryHnd.CurrentGroupIndex before
    ''' the group is saved.
    ''' </summary>
    Private mOPCGroupCount As Integer = 0
    ''' <summary>
    ''' True while ConnectedOPCServer is connected; Free_OPCServer_resource only touches the server
    ''' when it is set.
    ''' </summary>
    Private mOPCActive As Boolean = False
    Private mOPCTagCount As Integer = 0
    Private mOPCServerSave As Boolean = False
    Private mCurr_OPCServer As String = ""
    ''' <summary>
    ''' Set in the Load handler when Loggermain has a current project; makes Apply update the loaded
    ''' project instead of adding a new server.
    ''' </summary>
    Private mEditmode As Boolean = False
    ''' <summary>
    ''' Data type filter given to the browser when a node has only leaves; it stays 0 in this form.
    ''' </summary>
    Private mTagdataType As Integer = 0
    ''' <summary>
    ''' Dotted browse path of the last node whose browse returned entries; prefixed to leaf names to
    ''' form full tag ids.
    ''' </summary>
    Private mNodeTagId As String = ""

    ''' <summary>
    ''' mBusy 1 shows the sorting message; any other value resets the status label to "*".
    ''' </summary>
    Public Sub ArrayHnd_Progress(ByVal mBusy As Integer) Handles OPCMemoryHnd.Array_HandlingBusy
        If mBusy = 1 Then
            lblStatus.Text = "Sorting OPC Tag memory in progress..."
        Else
            lblStatus.Text = "*"
        End If
    End Sub
    ''' <summary>
    ''' Second half of connecting, run when OPCMemoryHnd reports a free server slot. It reads the
    ''' selected list entry, whose existence cmdConnectOPC_Click checks, and ignores negative
    ''' indexes. On success it records the slot and locks the server controls so the server can't
    ''' change while a group exists.
    ''' </summary>
    Public Sub OPCServer_Location_Handling(ByVal ArrIndex As Integer) Handles OPCMemoryHnd.OPCServer_FreeLocation
        mCurr_OPCServer = lstOPC.Items(lstOPC.SelectedIndex).ToString
        If ArrIndex > -1 And mCurr_OPCServer <> "" Then
            If Connect_to_OPCServer(mCurr_OPCServer, txtOPCNode.Text) = 1 Then
                mOPCActive = True
                mOPCServerSave = True
                mOPCServerCount = ArrIndex
                lstOPC.Enabled = False
                cmdConnectOPC.Enabled = False
                cmdDisconnect.Enabled = True
                cmdRefresh.Enabled = False
                txtOPCNode.Enabled = False
                AddOPCGroup.Enabled = True
                RemoveOPCGroup.Enabled = False
                lblOPCNodeName.Enabled = False
            Else
                MsgBox("Failed to connect to OPC server !", MsgBoxStyle.Critical, "OPC server error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns 1 after connecting, or -1 if creating or connecting raises any error. Each call
    ''' replaces ConnectedOPCServer with a new object.
    ''' </summary>
    Private Function Connect_to_OPCServer(ByVal OPCserverName As String, Optional ByVal OPCNode As String = "") As Integer
        On Error GoTo L0
        ConnectedOPCServer = New OPCAutomation.OPCServer
        ConnectedOPCServer.Connect(OPCserverName, OPCNode)
        Return 1
L0:     Return -1
    End Function
    ''' <summary>
    ''' Only asks OPCMemoryHnd for a server slot; the connection is made in
    ''' OPCServer_Location_Handling. Returns of -1 or 0 are treated as failure and 2 as the
    ''' connection limit; other values fall through with no message.
    ''' </summary>
    Private Sub cmdConnectOPC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdConnectOPC.Click
        On Error GoTo L0
        Dim mMemLoc As Integer = 0
        If lstOPC.SelectedIndex > -1 Then
            mMemLoc = OPCMemoryHnd.GetOPCServerToUse()
            If mMemLoc = -1 Or mMemLoc = 0 Then
                MsgBox("Failed to connect to OPC server !", MsgBoxStyle.Critical, "OPC logger error")
                Exit Sub
            ElseIf mMemLoc = 2 Then
                MsgBox("The OPC server connection has exceeded the maximun limit of " & 2 & " !", MsgBoxStyle.Critical, "OPC logger error")
                Exit Sub
            End If
        Else
            MsgBox("Please select the OPC server to be connected.", MsgBoxStyle.Critical, "OPC Server error")
        End If
        Exit Sub
L0:     MsgBox("Failed to connect to OPC server !", MsgBoxStyle.Critical, "OPC Server Connection Error")
    End Sub
    ''' <summary>
    ''' Removes the current group before disconnecting, then returns the controls to the
    ''' disconnected state. Any COM error stops the sequence at that step and shows a message,
    ''' leaving the flags unchanged.
    ''' </summary>
    Private Sub cmdDisconnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDisconnect.Click
        On Error GoTo L0
        If ConnectedOPCServer.OPCGroups.Count > 0 Then
            ConnectedOPCServer.OPCGroups.Remove(ConnectedGroup.Name)
            ConnectedGroup = Nothing
        End If
        OPCBrowserObject = Nothing
        ConnectedOPCServer.Disconnect()
        ConnectedGroup = Nothing
        OPCBrowserObject = Nothing
        mOPCActive = False
        mOPCServerSave = False
        Enable_button()
        Exit Sub
L0:     MsgBox("Failed to terminate OPC Server connection !", MsgBoxStyle.Exclamation, "PLC Logger error")
    End Sub
    ''' <summary>
    ''' Restores the disconnected layout: server choice enabled, group fields editable but Add
    ''' disabled until a new connection, browse and tag lists cleared.
    ''' </summary>
    Private Sub Enable_button()
        lstOPC.Enabled = True
        cmdConnectOPC.Enabled = True
        cmdRefresh.Enabled = True
        txtOPCNode.Enabled = True
        cmdDisconnect.Enabled = False
        RemoveOPCGroup.Enabled = False
        lblOPCNodeName.Enabled = True
        OPCGroupName.Enabled = True
        GroupDeadBand.Enabled = True
        GroupUpdateRate.Enabled = True
        GroupActiveState.Enabled = True
        AddOPCGroup.Enabled = False
        treeTag.Nodes.Clear()
        lstTagId.Items.Clear()
        lstAddTag.Items.Clear()
        mCurr_OPCServer = ""
    End Sub
    Private Sub lstOPC_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstOPC.SelectedIndexChanged
        cmdConnectOPC.Enabled = True
    End Sub
    ''' <summary>
    ''' Any result other than 1 gives the message, covering both nothing listed (0) and an error
    ''' (-1).
    ''' </summary>
    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        Dim mRet As Integer = -1
        mRet = Search_OPCServer_Installed()
        If mRet <> 1 Then MsgBox("Failed to find OPC server at your computer !", MsgBoxStyle.Exclamation, "OPC logger error")
    End Sub
    ''' <summary>
    ''' Fills lstOPC from GetOPCServers and returns 1 when the array's upper bound is above 0, 0
    ''' otherwise, or -1 on an error.
    ''' </summary>
    Private Function Search_OPCServer_Installed() As Integer
        On Error GoTo L0
        Dim Liste As Object
        Dim N As Integer
        Dim mRet As Integer = 0
        AnOPCServer = New OPCAutomation.OPCServer
        lstOPC.Items.Clear()
        Liste = AnOPCServer.GetOPCServers
        If UBound(Liste) > 0 Then
            For N = LBound(Liste) To UBound(Liste)
                lstOPC.Items.Add(Liste(N))
            Next N
            mRet = 1
            AnOPCServer = Nothing
            Return mRet
        End If
        AnOPCServer = Nothing
        Return mRet
L0:     Return -1
    End Function
    ''' <summary>
    ''' Stores the slot index, then creates the group on the connected server. Defaults for active
    ''' state and deadband are set on the OPCGroups collection before Add so the new group takes
    ''' them; the update rate is set on the group afterwards. Val reads leading digits, so "250ms"
    ''' gives 250 and a non-numeric entry gives 0. Returns False on any COM error.
    ''' </summary>
    Private Function AddOPC_Group(ByVal ArrIndex As Integer) As Boolean
        On Error GoTo L0
        mOPCGroupCount = ArrIndex
        ConnectedOPCServer.OPCGroups.DefaultGroupIsActive = GroupActiveState.CheckState
        ConnectedOPCServer.OPCGroups.DefaultGroupDeadband = Val(GroupDeadBand.Text)
        ConnectedGroup = ConnectedOPCServer.OPCGroups.Add(OPCGroupName.Text)
        ConnectedGroup.UpdateRate = Val(GroupUpdateRate.Text)
        ' Subscribing makes the group deliver data change events.
        ConnectedGroup.IsSubscribed = True
        Return True
L0:     Return False
    End Function
    ''' <summary>
    ''' Second half of adding a group: an arrIndex of 0 or more is a free slot, -2 means the name is
    ''' already in use, and any other negative value is an allocation failure. On success a browser
    ''' is created, the top level of the address space is shown, and the group fields stay locked
    ''' until the group is removed.
    ''' </summary>
    Public Sub OPCGroup_FreeHnd(ByVal arrIndex As Integer) Handles OPCMemoryHnd.Group_FreeLocation
        If arrIndex > -1 Then
            If (AddOPC_Group(arrIndex)) Then
                OPCBrowserObject = ConnectedOPCServer.CreateBrowser
                ZoomFirstLevel()
                OPCGroupName.Enabled = False
                AddOPCGroup.Enabled = False
                GroupUpdateRate.Enabled = False
                GroupActiveState.Enabled = False
                GroupDeadBand.Enabled = False
                RemoveOPCGroup.Enabled = True
            Else
                MsgBox("Failed to add OPC group !", MsgBoxStyle.Critical, "PLC logger error")
            End If
        ElseIf arrIndex = -2 Then
            MsgBox("The indentical OPC group name has been added into OPC server !", MsgBoxStyle.Critical, "PLC logger error")
        Else
            MsgBox("Failed to assign OPC group memory !", MsgBoxStyle.Critical, "PLC logger error")
        End If
    End Sub
    ''' <summary>
    ''' GroupName must be set before GetGroupToUse so the slot lookup sees the name; the group
    ''' itself is created in OPCGroup_FreeHnd.
    ''' </summary>
    Private Sub AddOPCGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddOPCGroup.Click
        OPCMemoryHnd.GroupName = OPCGroupName.Text
        OPCMemoryHnd.GetGroupToUse()  ' Get arry index from here
    End Sub
    ''' <summary>
    ''' Removes the group by the name in OPCGroupName, which is locked while a group exists, then
    ''' clears the browse and tag lists and disables Apply because the chosen tags belonged to this
    ''' group.
    ''' </summary>
    Private Sub RemoveOPCGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveOPCGroup.Click
        On Error GoTo L0
        ConnectedOPCServer.OPCGroups.Remove(OPCGroupName.Text)
        ConnectedGroup = Nothing
        OPCBrowserObject = Nothing
        OPCGroupName.Enabled = True
        GroupDeadBand.Enabled = True
        GroupUpdateRate.Enabled = True
        GroupActiveState.Enabled = True
        AddOPCGroup.Enabled = True
        RemoveOPCGroup.Enabled = False
        cmdremove.Enabled = False
        cmdApply.Enabled = False
        treeTag.Nodes.Clear()
        lstTagId.Items.Clear()
        lstAddTag.Items.Clear()
        Exit Sub
L0:     MsgBox("Failed to remove the OPC group !" & vbCrLf & vbCrLf & Err.Description, MsgBoxStyle.Information, "PLC Logger error ")
    End Sub
    ''' <summary>
    ''' Lists the browser's current position (mode 1 skips MoveDown) and adds each returned name as
    ''' a top-level tree node; index 0 of the array is unused. If the browse fails, sTags stays
    ''' Nothing, UBound raises and the error jump ends the sub with nothing added.
    ''' </summary>
    Public Sub ZoomFirstLevel()
        On Error GoTo L0
        Dim sTags() As String
        Dim mRetType As Integer
        Dim i As Integer
        Show_OPCBrowserSub("", sTags, mRetType, 1)
        For i = 1 To UBound(sTags)
            treeTag.Nodes.Add(sTags(i))
        Next
L0:
    End Sub
    ''' <summary>
    ''' Browses one node: with mode 0 it first moves down the dotted path mTagId, with any other
    ''' mode it lists the current position. Leaves there are appended to lstTagId, then branches are
    ''' read; if there are none, leaves are listed again under the mTagdataType filter and retType
    ''' is 1, otherwise retType is 2. The chosen names are returned 1-based in mTagOPCRet.
    ''' </summary>
    Public Sub Show_OPCBrowserSub(ByVal mTagId As String, ByRef mTagOPCRet() As String, ByRef retType As Integer, Optional ByVal mMode As Integer = 0)
        On Error GoTo L0
        If mMode = 0 Then
            OPCBrowserObject.MoveDown(mTagId)
        End If
        OPCBrowserObject.ShowLeafs()
        Dim i As Integer
        If OPCBrowserObject.Count > 0 Then
            For i = 1 To OPCBrowserObject.Count
                lstTagId.Items.Add(OPCBrowserObject.Item(i))
            Next
        End If
        OPCBrowserObject.ShowBranches()
        If OPCBrowserObject.Count <= 0 Then
            OPCBrowserObject.DataType = mTagdataType
            OPCBrowserObject.ShowLeafs()
            retType = 1
        Else
            retType = 2
        End If
        ' Index 0 stays empty so items keep the browser's 1-based numbering; a count of 0 gives a
        ' one-element array, which callers treat as empty.
        ReDim mTagOPCRet(0 To OPCBrowserObject.Count)
        For i = 1 To OPCBrowserObject.Count
            mTagOPCRet(i) = OPCBrowserObject.Item(i)
        Next
        ' Returning to the root is needed because the next call moves down a full path from the
        ' top; on an error the jump skips this and leaves the outputs untouched.
        OPCBrowserObject.MoveToRoot()
L0:
    End Sub
    ''' <summary>
    ''' Expands a tree node on selection: its path is browsed, branch names become child nodes and,
    ''' for a node with only leaves, the filtered leaf names fill lstTagId.
    ''' </summary>
    Private Sub treeTag_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeTag.AfterSelect
        Dim i As Integer
        Dim mTagFullpath As String
        Dim mRetData() As String
        Dim mRettype As Integer
        Dim objNode As System.Windows.Forms.TreeNode
        objNode = treeTag.SelectedNode
        ' FullPath joins node texts with a backslash; it's turned into the dotted form the browser
        ' expects, so child Device1 under Channel1 gives "Channel1.Device1".
        mTagFullpath = objNode.FullPath.Replace("\", ".")
        lstTagId.Items.Clear()
        Show_OPCBrowserSub(mTagFullpath, mRetData, mRettype, 0)
        ' For a leaf-only node the unfiltered leaves added during the browse are dropped and
        ' replaced below by the filtered list.
        If mRettype = 1 Then
            lstTagId.Items.Clear()
        End If
        ' Children are rebuilt on every selection so selecting a node twice doesn't duplicate
        ' them.
        objNode.Nodes.Clear()
        ' An empty result leaves mNodeTagId at the previously browsed node.
        If mRetData Is Nothing OrElse UBound(mRetData) = 0 Then
            Exit Sub
        End If
        For i = 1 To UBound(mRetData)
            If mRettype = 1 Then
                lstTagId.Items.Add(mRetData(i))
            Else
                objNode.Nodes.Add(mRetData(i))
            End If
        Next
        mNodeTagId = mTagFullpath
    End Sub
    ''' <summary>
    ''' Case-insensitive search of OPCLst: returns 1 and sets TagName on a match; 0 when not found,
    ''' when the list is empty or when OPCTag is empty; and -1 with TagName cleared on an error.
    ''' </summary>
    Private Function IsOPCTag_Existed(ByVal OPCTag As String, ByVal OPCLst As System.Windows.Forms.ListBox, Optional ByRef TagName As String = "") As Integer
        On Error GoTo L0
        Const CONST_ERROR As Integer = -1
        Const CONST_YES As Integer = 1
        Const CONST_NO As Integer = 0
        Dim mListItemcount As Integer = OPCLst.Items.Count
        Dim i As Integer = 0
        If mListItemcount > 0 And OPCTag <> "" Then
            For i = 0 To mListItemcount - 1
                If OPCTag.ToLower = OPCLst.Items(i).ToString.ToLower Then
                    TagName = OPCTag
                    Return CONST_YES
                End If
            Next
        End If
        Return CONST_NO
L0:     TagName = ""
        Return CONST_ERROR
    End Function
    ''' <summary>
    ''' Adds the selected leaf as a full tag id to lstAddTag, rejecting it when the list has reached
    ''' Loggermain.mTagDim or already holds the same id in any letter case.
    ''' </summary>
    Private Sub AddTag_to_list()
        Dim OPCTag As String
        Dim mIdentTag As String = ""
        If lstAddTag.Items.Count >= Loggermain.mTagDim Then
            Beep()
            ' LicType 0 only changes the wording of the limit message; the limit is the same.
            If LicType = 0 Then
                MsgBox("The OPC tags to be monitored can not  exceed the maximun tag limit of " & Loggermain.mTagDim & " under LITE Edition." & vbCrLf & vbCrLf & _
                    "Please contact the software developer for more information.", MsgBoxStyle.Information, "PLC Logger warning")
            Else
                MsgBox("The OPC tags to be monitored can not  exceed the maximun tag limit of " & Loggermain.mTagDim & " !" & vbCrLf & vbCrLf & _
                    "Please contact the software developer for more information.", MsgBoxStyle.Information, "PLC Logger warning")
            End If
            Exit Sub
        End If
        If lstTagId.SelectedIndex > -1 And mNodeTagId <> "" Then
            ' The full id is the browsed path plus the leaf, so "Channel1.Device1" and "Tag5" give
            ' "Channel1.Device1.Tag5".
            OPCTag = mNodeTagId & "." & lstTagId.Items(lstTagId.SelectedIndex).ToString
            Select Case IsOPCTag_Existed(OPCTag, lstAddTag, mIdentTag)
                Case 1
                    MsgBox("The indentical OPC tag found in the OPC server group !" & vbCrLf & vbCrLf & "OPC tag: " & mIdentTag, MsgBoxStyle.Exclamation, "OPC tag error")
                Case 0
                    lstAddTag.Items.Add(OPCTag)
                    lblTotalTag.Text = "Tag: " & lstAddTag.Items.Count
                Case -1
                    MsgBox("Failed to add the OPC tag !", MsgBoxStyle.Exclamation, "OPC tag error")
            End Select
        Else
            MsgBox("Please select OPC tag to be added !", MsgBoxStyle.Exclamation, "OPC tag error")
        End If
        ' Apply is enabled exactly when there is at least one tag to save.
        If lstAddTag.Items.Count > 0 Then
            cmdApply.Enabled = True
        Else
            cmdApply.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Removes the selected tag and updates the counter; Apply follows whether any tags remain.
    ''' </summary>
    Private Sub cmdremove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdremove.Click
        If lstAddTag.SelectedIndex > -1 Then
            lstAddTag.Items.RemoveAt(lstAddTag.SelectedIndex)
            lblTotalTag.Text = "Tag: " & lstAddTag.Items.Count
        Else
            MsgBox("Please select OPC tag to be removed !", MsgBoxStyle.Exclamation, "OPC tag error")
        End If
        If lstAddTag.Items.Count > 0 Then
            cmdApply.Enabled = True
        Else
            cmdApply.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Undoes the edit-mode lockout, releases any open connection and re-enables the main window
    ''' that the Load handler disabled.
    ''' </summary>
    Private Sub PLCTag_view_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If mEditmode Then
            RemoveOPCGroup.Enabled = True
            AddOPCGroup.Enabled = True
            cmdConnectOPC.Enabled = True
            cmdDisconnect.Enabled = True
            cmdRefresh.Enabled = True
            lstOPC.Enabled = True
            mEditmode = False
        End If
        Free_OPCServer_resource()
        Loggermain.Enabled = True
    End Sub
    ''' <summary>
    ''' Removes all groups and disconnects only when mOPCActive is set, so a second call after Apply
    ''' or disconnect does nothing.
    ''' </summary>
    Public Sub Free_OPCServer_resource()
        If mOPCActive Then
            ConnectedOPCServer.OPCGroups.RemoveAll()
            ConnectedOPCServer.Disconnect()
            ConnectedGroup = Nothing
            OPCBrowserObject = Nothing
            ConnectedOPCServer = Nothing
            mOPCActive = False
            mOPCServerSave = False
        End If
    End Sub
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Limits must be set on OPCMemoryHnd before OPC_TagDefine(0) sizes the memory.
        OPCMemoryHnd.ArrayMax = Loggermain.mTagDim
        OPCMemoryHnd.ConnectionMax = MAX_OPCSERVER_CONNECTION
        OPCMemoryHnd.GroupMax = MAX_OPC_GROUP
        If OPCMemoryHnd.OPC_TagDefine(0) Then
            ' Init_ArrayVal runs on a background thread so the form shows without waiting for it,
            ' and IsBackground keeps that thread from holding the process open.
            Dim initThread As New System.Threading.Thread(AddressOf OPCMemoryHnd.Init_ArrayVal)
            initThread.IsBackground = True
            initThread.Start()
        Else
            Me.Close()
            MsgBox("Failed to initialise logger memory !", MsgBoxStyle.Critical, "PLC logger error")
        End If
    End Sub
    ''' <summary>
    ''' -1 reports a failed tag save; 0 resets the group and tag controls for another group while
    ''' the server stays connected. Other values are ignored.
    ''' </summary>
    Public Sub OPCTag_SaveHandling(ByVal BusyFlag As Integer) Handles OPCMemoryHnd.Array_Save_OPCTag_Busy
        If BusyFlag = -1 Then
            MsgBox("Failed to add OPC server tag into logger memory !", MsgBoxStyle.Critical, "PLC logger error")
        ElseIf BusyFlag = 0 Then
            mOPCTagCount = 0
            If ConnectedOPCServer.OPCGroups.Count > 0 Then
                ConnectedOPCServer.OPCGroups.Remove(ConnectedGroup.Name)
                ConnectedGroup = Nothing
            End If
            OPCBrowserObject = Nothing
            OPCGroupName.Enabled = True
            GroupDeadBand.Enabled = True
            GroupUpdateRate.Enabled = True
            AddOPCGroup.Enabled = True
            RemoveOPCGroup.Enabled = False
            treeTag.Nodes.Clear()
            lstTagId.Items.Clear()
            lstAddTag.Items.Clear()
            lblTotalTag.Text = "Tag: 0"
            ConnectedGroup = Nothing
            OPCBrowserObject = Nothing
            cmdremove.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Saves the selection into logger memory in a fixed order: the server (new projects only,
    ''' since in edit mode it came from the project file), the group, then the tags. Each step
    ''' returning anything other than 1 stops with a message. Afterwards the connection is released,
    ''' ProTemp.xml is written, shown in Loggermain, and logging can be started.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Dim mRetValue As Integer
        If Not mEditmode Then
            mRetValue = OPCMemoryHnd.Save_OPCConnection_Data(lstOPC.Items(lstOPC.SelectedIndex).ToString, txtOPCNode.Text, True, 0, 0)
            If mRetValue <> 1 Then
                MsgBox("Failed to save OPC server information !", MsgBoxStyle.Exclamation, "PLC Logger error")
                Exit Sub
            End If
        End If
        ' The group slot must be set before SaveGroupData; the last argument is 1 in edit mode and
        ' 0 otherwise.
        OPCMemoryHnd.CurrentGroupIndex = mOPCGroupCount
        If mEditmode Then
            mRetValue = OPCMemoryHnd.SaveGroupData(OPCGroupName.Text, Val(GroupDeadBand.Text), Val(GroupUpdateRate.Text), GroupActiveState.CheckState, mOPCServerCount, 1)
        Else
            mRetValue = OPCMemoryHnd.SaveGroupData(OPCGroupName.Text, Val(GroupDeadBand.Text), Val(GroupUpdateRate.Text), GroupActiveState.CheckState, mOPCServerCount, 0)
        End If
        If mRetValue <> 1 Then
            MsgBox("Failed to save OPC group information !", MsgBoxStyle.Critical, "PLC Logger error")
            Exit Sub
        End If
        ' SaveOPCTag reads the tags from the list assigned here, so it must be set first.
        OPCMemoryHnd.OPCTagList = lstAddTag
        If mEditmode Then
            mRetValue = OPCMemoryHnd.SaveOPCTag(1, 0)
        Else
            mRetValue = OPCMemoryHnd.SaveOPCTag(0, 0)
        End If
        If mRetValue <> 1 Then
            MsgBox("Failed to add the OPC tags !", MsgBoxStyle.Critical, "PLC Logger error")
            Exit Sub
        End If
        ' Released before writing the XML; in new mode Enable_button then resets the form for
        ' another server.
        Free_OPCServer_resource()
        If mEditmode = False Then Enable_button()
        If mEditmode Then
            mRetValue = Create_tempXML(Application.StartupPath & "\ProTemp.xml", 1)
        Else
            mRetValue = Create_tempXML(Application.StartupPath & "\ProTemp.xml")
        End If
        If mRetValue <> 1 Then
            MsgBox(" Failed to create the OPC logger project.", MsgBoxStyle.Critical, "PLC Logger error")
            Exit Sub
        End If
        ' In edit mode slot 0 of the temp arrays is copied into the connection arrays. The project
        ' file is replaced only if the user agrees and the file still exists; otherwise only
        ' ProTemp.xml holds the changes.
        If mEditmode Then
            OPCServerConn(0) = OPCServerTemp(0)
            OPCGroupConn(0) = OPCGroupTemp(0)
            OPCTagConn(0) = OPCTagTemp(0)
            Dim mResult As MsgBoxResult
            Beep()
            mResult = MsgBox("Do you want to overwrite current PLC logger project now ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Overwrite project file")
            If mResult = MsgBoxResult.Yes Then  ' Overwrite the xml 
                If IO.File.Exists(Loggermain.mCurrProject) Then
                    IO.File.Delete(Loggermain.mCurrProject)
                    IO.File.Copy(Application.StartupPath & "\ProTemp.xml", Loggermain.mCurrProject)
                End If
            End If
        End If
        Loggermain.Display_OPC_Info(Loggermain.treeXML, Application.StartupPath & "\ProTemp.xml")
        If MsgBox("Do you want to start OPC datalogging now ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "PLC logger") = MsgBoxResult.Yes Then
            Loggermain.Start_record(True, 0)
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' Rewrites fileName from slot 0 of either the connection arrays (vMemType 0) or the temp
    ''' arrays (1): server, then group, then tags, stopping at the first insert that doesn't return
    ''' 1. Returns 1 on success; 0 on a failed step, an empty name or any other vMemType; and -1 on
    ''' an error.
    ''' </summary>
    Private Function Create_tempXML(ByVal fileName As String, Optional ByVal vMemType As Integer = 0) As Integer
        On Error GoTo L0
        Const CONST_ERROR As Integer = -1, CONST_FAIL As Integer = 0
        Dim mRet As Integer = CONST_FAIL
        Dim objXML As XML_engine
        Dim mDim As Integer
        If fileName = "" Then Return mRet
        If IO.File.Exists(fileName) Then IO.File.Delete(fileName)
        objXML = New XML_engine(fileName)
        mDim = 0 'Use the first Data array
        If objXML.Create_XML() < 1 Then Return mRet
        If vMemType = 0 Then
            mRet = objXML.Insert_OPCServer(OPCServerConn(mDim).Name, OPCServerConn(mDim).Nodename, OPCServerConn(mDim).Connected)
        ElseIf vMemType = 1 Then
            mRet = objXML.Insert_OPCServer(OPCServerTemp(mDim).Name, OPCServerTemp(mDim).Nodename, OPCServerTemp(mDim).Connected)
        End If
        If mRet <> 1 Then Return CONST_FAIL
        If vMemType = 0 Then
            mRet = objXML.Insert_OPCGroup(OPCGroupConn(mDim).Name, OPCGroupConn(mDim).UpdateRate, OPCGroupConn(mDim).Active, OPCGroupConn(mDim).Description, OPCGroupConn(mDim).DeadBand)
        ElseIf vMemType = 1 Then
            mRet = objXML.Insert_OPCGroup(OPCGroupTemp(mDim).Name, OPCGroupTemp(mDim).UpdateRate, OPCGroupTemp(mDim).Active, OPCGroupTemp(mDim).Description, OPCGroupTemp(mDim).DeadBand)
        End If
        If mRet <> 1 Then Return CONST_FAIL
        If vMemType = 0 Then
            mRet = objXML.Insert_OPCTag(OPCTagConn(0).Name)
        ElseIf vMemType = 1 Then
            mRet = objXML.Insert_OPCTag(OPCTagTemp(0).Name)
        End If
        If mRet <> 1 Then Return CONST_FAIL
        Return 1
L0:     Return CONST_ERROR
    End Function
    ''' <summary>
    ''' Remove is enabled whenever the list has items, whether or not one is selected;
    ''' cmdremove_Click checks the selection.
    ''' </summary>
    Private Sub lstAddTag_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAddTag.SelectedIndexChanged
        If lstAddTag.Items.Count > 0 Then
            cmdremove.Enabled = True
        Else
            cmdremove.Enabled = False
        End If
    End Sub
    Private Sub lstTagId_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTagId.DoubleClick
        AddTag_to_list()
    End Sub
    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The main window stays disabled until this form closes. With a current project the form
    ''' enters edit mode, locks the server and group buttons, and starts a 500 ms timer whose tick
    ''' loads the project after the form has appeared.
    ''' </summary>
    Private Sub PLCTag_view_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Loggermain.Enabled = False
        If Loggermain.mCurrProject <> "" Then
            mEditmode = True
            RemoveOPCGroup.Enabled = False
            AddOPCGroup.Enabled = False
            cmdConnectOPC.Enabled = False
            cmdDisconnect.Enabled = False
            cmdRefresh.Enabled = False
            lstOPC.Enabled = False
            Me.Text = "PLC Logger Project Edit"
            tmrEditPLC.Interval = 500
            tmrEditPLC.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Loads a project file into a separate OPCArrayHandling instance, initialised synchronously
    ''' with mode 1, reading the server, group and tag sections in that order. Returns 1 on success,
    ''' 0 when a read or save fails, and -1 when an error is raised, such as a field that CBool or
    ''' CInt can't convert.
    ''' </summary>
    Public Function Load_OPCLogger_Project(ByVal ProjectName As String) As Integer
        On Error GoTo L0
        Const CONST_ERROR As Integer = -1, CONST_FAIL As Integer = 0
        Dim retVal() As String
        Dim objXML As New XML_engine(ProjectName)
        Dim objMemohd As New OPCArrayHandling
        Dim VReturn As Integer = 0
        objMemohd.ArrayMax = Loggermain.mTagDim
        objMemohd.ConnectionMax = MAX_OPCSERVER_CONNECTION
        objMemohd.GroupMax = MAX_OPC_GROUP
        If objMemohd.OPC_TagDefine(1) Then
            objMemohd.Init_ArrayVal(1)
        Else
            MsgBox("Failed to initialise logger memory !", MsgBoxStyle.Critical, "PLC logger error")
            Return CONST_FAIL
        End If
        VReturn = objXML.Read_data("OPCServer", retVal)
        If VReturn <> 1 Then Return CONST_FAIL
        ' Server fields are read by position: 0 name, 1 node, 2 connected flag.
        If objMemohd.Save_OPCConnection_Data(retVal(0), retVal(1), CBool(retVal(2)), 0, 1) <> 1 Then Return CONST_FAIL
        VReturn = objXML.Read_data("Group", retVal)
        If VReturn <> 1 Then Return CONST_FAIL
        objMemohd.CurrentGroupIndex = 0
        ' Group fields: 0 name, 4 deadband, 1 update rate, 3 active state; index 2 isn't used
        ' here.
        If objMemohd.SaveGroupData(retVal(0), CInt(retVal(4)), CInt(retVal(1)), CBool(retVal(3)), 0, 1) <> 1 Then Return CONST_FAIL
        VReturn = objXML.Read_data("OPCTag", retVal)
        If VReturn <> 1 Then Return CONST_FAIL
        ' SaveOPCTag takes its tags from OPCTagArray, so the array is set first.
        objMemohd.OPCTagArray = retVal ' assign temp data to opctagarray before save it
        If objMemohd.SaveOPCTag(1, 1) <> 1 Then Return CONST_FAIL
        Return 1
L0:     Return CONST_ERROR
    End Function
    ''' <summary>
    ''' Runs once: every path ends at L0, which stops the timer. It loads the project, and only when
    ''' the saved server has a name and was marked connected does it reconnect, add group slot 0,
    ''' browse the top level and fill the controls from OPCServerTemp, OPCGroupTemp and OPCTagTemp.
    ''' </summary>
    Private Sub tmrEditPLC_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrEditPLC.Tick
        If Load_OPCLogger_Project(Loggermain.mCurrProject) <> 1 Then
            MsgBox("Failed to read the PLC project file !", MsgBoxStyle.Information, "PLC Logger error")
        ElseIf OPCServerTemp(0).Name = "" Or OPCServerTemp(0).Connected = False Then
            GoTo L0
        ElseIf Connect_to_OPCServer(OPCServerTemp(0).Name, OPCServerTemp(0).Nodename) <> 1 Then
            MsgBox("Failed to connect to OPC server : " & OPCServerTemp(0).Name & " !", MsgBoxStyle.Exclamation, "PLC Logger error")
            GoTo L0
        ElseIf Not (AddOPC_Group(0)) Then
            MsgBox("Failed to add the OPC group : " & OPCGroupTemp(0).Name & " !", MsgBoxStyle.Exclamation, "PLC Logger error")
            GoTo L0
        Else
            OPCBrowserObject = ConnectedOPCServer.CreateBrowser
            ZoomFirstLevel()
            lstOPC.Items.Add(OPCServerTemp(0).Name)
            OPCGroupName.Text = OPCGroupTemp(0).Name
            GroupUpdateRate.Text = OPCGroupTemp(0).UpdateRate
            GroupDeadBand.Text = OPCGroupTemp(0).DeadBand
            GroupActiveState.Checked = OPCGroupTemp(0).Active
            ' Empty tag names are skipped.
            For mDim As Integer = 0 To UBound(OPCTagTemp(0).Name) - 1
                If OPCTagTemp(0).Name(mDim) <> "" Then
                    lstAddTag.Items.Add(OPCTagTemp(0).Name(mDim))
                End If
            Next
            lblTotalTag.Text = "Tag: " & lstAddTag.Items.Count
            cmdApply.Enabled = True
            ' Marks the connection active so closing or Apply releases it, and points Apply at
            ' slot 0 for both server and group.
            mOPCActive = True
            mOPCServerSave = True
            mOPCServerCount = 0
            mOPCGroupCount = 0
        End If
L0:     tmrEditPLC.Enabled = False
    End Sub
End Class
