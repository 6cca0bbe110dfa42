''' <summary>
''' Keeps fixed-size tables of OPC server connections, groups and per-group tag names: the
''' OPCServerConn, OPCGroupConn and OPCTagConn tables when the memory type is 0, or the matching
''' Temp tables when it is 1. A caller first sets ConnectionMax, GroupMax and ArrayMax, then calls
''' OPC_TagDefine to size each group's tag array and Init_ArrayVal to blank everything, because the
''' later methods index into those arrays. GetOPCServerToUse and GetGroupToUse report a free slot
''' through the OPCServer_FreeLocation and Group_FreeLocation events, not through their return
''' value, and the Save methods fill that slot. Remove_OPCGroup records the group's index and
''' switches Remove_OPCTag into whole-group mode, so the two are called in that order. Runtime
''' errors are caught by On Error and reported as numeric codes through ErrorHandling, while busy
''' events bracket the longer loops.
''' </summary>
Public Class OPCArrayHandling
    Dim mTagId As String = ""
    ''' <summary>
    ''' Highest tag index in each group's Name array. A value of 99 gives 100 tag entries, 0 to 99,
    ''' once OPC_TagDefine has run.
    ''' </summary>
    Dim mHiArray As Integer = -1
    ''' <summary>
    ''' Inclusive upper index of the server table and of the group table below, so -1 means no slots
    ''' have been defined yet.
    ''' </summary>
    Dim mConnmax As Integer = -1
    Dim mGrpmax As Integer = -1
    Dim mGrpName As String = ""
    Dim mConnCount As Integer = 0
    ''' <summary>
    ''' Busy flags like this one and the three Remove flags let a loop raise its busy event once, on
    ''' its first pass, instead of on every pass.
    ''' </summary>
    Dim mbusy As Integer = 0
    ''' <summary>
    ''' Group slot whose tags Remove_OPCTag clears. Only Remove_OPCGroup sets it.
    ''' </summary>
    Dim mGrpIndex As Integer = -1
    Dim mRemoveGrpBusy As Integer = 0
    Dim mRemoveTagBusy As Integer = 0
    ''' <summary>
    ''' Tag removal mode: 0 removes the single tag named by TagName, and 1 clears every tag of the
    ''' group at mGrpIndex. Remove_OPCTag rejects any other value.
    ''' </summary>
    Dim mOPCTagRemoveStatus As Integer = 0
    Dim mOPCArray() As String
    Dim mOPCServerName As String
    Dim mRemoveServerBusy As Integer = 0
    Dim mOPCList As ListBox
    ''' <summary>
    ''' Group slot that SaveGroupData and the tag-saving helpers write to. The caller sets it,
    ''' usually from the index reported by Group_FreeLocation.
    ''' </summary>
    Dim mCurrentGrpIndex As Integer = -1

    Public Event ErrorHandling(ByVal ErrorCode As Integer)
    Public Event Array_HandlingBusy(ByVal Busy_Flag As Integer)
    Public Event Array_RemoveGroupBusy(ByVal Busy_Flag As Integer)
    Public Event Array_RemoveTagBusy(ByVal Busy_Flag As Integer)
    Public Event Array_RemoveServerBusy(ByVal Busy_Flag As Integer)
    Public Event OPCServer_FreeLocation(ByVal ArrIndex As Integer)
    Public Event Group_FreeLocation(ByVal ArrIndex As Integer)
    Public Event Tag_FreeLocation(ByVal ArrIndex As Integer)
    Public Event Array_InitBusy(ByVal Busy_Flag As Integer)
    Public Event Array_Save_OPCTag_Busy(ByVal Busy_Flag As Integer)
    Public Property CurrentGroupIndex() As Integer
        Get
            Return mCurrentGrpIndex
        End Get
        Set(ByVal value As Integer)
            mCurrentGrpIndex = value
        End Set
    End Property

    Public WriteOnly Property OPCTagList() As ListBox
        Set(ByVal Value As ListBox)
            mOPCList = Value
        End Set
    End Property
    ''' <summary>
    ''' The array is taken as a whole and only read when SaveOPCTag runs with saveMode 1, so it must
    ''' be set before that call.
    ''' </summary>
    Public WriteOnly Property OPCTagArray() As Array
        Set(ByVal Value As Array)
            mOPCArray = Value
        End Set
    End Property


    Public Property OPCServerName() As String
        Get
            Return mOPCServerName
        End Get
        Set(ByVal value As String)
            mOPCServerName = value
        End Set
    End Property
    Public Property ConnectionMax() As Integer
        Get
            Return mConnmax
        End Get
        Set(ByVal Value As Integer)
            mConnmax = Value
        End Set
    End Property
    Public Property GroupMax() As Integer
        Get
            Return mGrpmax
        End Get
        Set(ByVal Value As Integer)
            mGrpmax = Value
        End Set
    End Property
    Public Property OPCTag_Remove_Status() As Integer
        Get
            Return mOPCTagRemoveStatus
        End Get
        Set(ByVal Value As Integer)
            mOPCTagRemoveStatus = Value
        End Set
    End Property
    Public Property GroupName() As String
        Get
            Return mGrpName
        End Get
        Set(ByVal Value As String)
            mGrpName = Value
        End Set
    End Property
    Public Property TagName() As String
        Get
            Return mTagId
        End Get
        Set(ByVal Value As String)
            mTagId = Value
        End Set
    End Property
    Public Property ArrayMax() As Integer
        Get
            Return mHiArray
        End Get
        Set(ByVal Value As Integer)
            mHiArray = Value
        End Set
    End Property


    ''' <summary>
    ''' Looks for the first empty group slot while also checking whether GroupName is already in
    ''' use. The result arrives as a Group_FreeLocation event: the free index, -2 for a duplicate
    ''' name, or -1 on error.
    ''' </summary>
    Public Function GetGroupToUse() As Integer
        Dim mErrorCode As Integer = 0
        Dim miLoop1 As Integer
        Dim mIndex As Integer
        Dim mValidIndex As Boolean = False
        Dim mValidName As Boolean = False
        mIndex = -1
        On Error GoTo M_Error

        ' Both conditions must hold to stop here, so a name with no group table still reaches the
        ' loop, which then does not run.
        If mGrpmax <= -1 And mGrpName = "" Then
            RaiseEvent Group_FreeLocation(-1)
            RaiseEvent ErrorHandling(2009)
            Return -2
        End If

        ' Only the first empty slot is kept. A matching name ends the scan and wins even if a free
        ' slot was found earlier. For slots "A", "", "" and GroupName "B", index 1 is reported;
        ' for GroupName "A", -2 is reported.
        For miLoop1 = 0 To mGrpmax
            If OPCGroupConn(miLoop1).Name = "" And mValidIndex = False Then
                mIndex = miLoop1
                mValidIndex = True
            ElseIf OPCGroupConn(miLoop1).Name <> "" Then
                If mGrpName = OPCGroupConn(miLoop1).Name And mValidName = False Then
                    mValidName = True
                    Exit For
                End If
            End If
        Next miLoop1
        If mValidName = True Then
            RaiseEvent Group_FreeLocation(-2)
            mErrorCode = -3
        ElseIf mValidIndex = True And mIndex >= 0 Then
            RaiseEvent Group_FreeLocation(mIndex)
        End If
        Return 1
        Exit Function
M_Error:
        mErrorCode = -1
        RaiseEvent Group_FreeLocation(-1)
        RaiseEvent ErrorHandling(2010)
        Return mErrorCode
    End Function
    ''' <summary>
    ''' Reports the first server slot with no name that is also not connected, through
    ''' OPCServer_FreeLocation, and returns 1. It returns 2 with code 2017 when all slots are taken
    ''' and -1 on a runtime error.
    ''' </summary>
    Public Function GetOPCServerToUse() As Integer
        Dim mIndex As Integer
        Dim mValidIndex As Boolean = False
        Dim miloop1 As Integer
        Dim mErrorCode As Integer = 0
        mIndex = 0
        miloop1 = 0
        On Error GoTo M_Error
        ' Without a table size, the event reports -1 but the function returns 0, the initial value
        ' of mIndex.
        If mConnmax <= -1 Then
            RaiseEvent OPCServer_FreeLocation(-1)
            RaiseEvent ErrorHandling(2007)
            Return mIndex
        End If
        For miloop1 = 0 To mConnmax
            If OPCServerConn(miloop1).Name = "" And OPCServerConn(miloop1).Connected = False Then
                RaiseEvent OPCServer_FreeLocation(miloop1)
                mValidIndex = True
                Exit For
            End If
        Next
        If mValidIndex = True Then
            Return 1
        Else
            mErrorCode = 2
            RaiseEvent OPCServer_FreeLocation(-1)
            RaiseEvent ErrorHandling(2017)
            Return mErrorCode
        End If
        Exit Function
M_Error:
        mErrorCode = -1
        RaiseEvent OPCServer_FreeLocation(-1)
        RaiseEvent ErrorHandling(2008)
        Return mErrorCode
    End Function
    ''' <summary>
    ''' Clears the first server slot whose name matches, ignoring case. It returns 1 when one is
    ''' cleared, 2 when none matches, 0 for an empty name or an unsized table, and -1 on a runtime
    ''' error.
    ''' </summary>
    Public Function Remove_OPCServer(ByVal OPCServerName As String) As Integer
        Dim mErrorCode As Integer = 2
        Dim miLoop1 As Integer

        On Error GoTo M_Error
        If OPCServerName = "" Or mConnmax <= -1 Then
            RaiseEvent ErrorHandling(2005)
            Return 0
        End If

        For miLoop1 = 0 To mConnmax
            If mRemoveServerBusy = 0 Then
                mRemoveServerBusy = 1
                RaiseEvent Array_RemoveServerBusy(mRemoveServerBusy)
            End If
            If OPCServerConn(miLoop1).Name <> "" Then
                ' ToUpper on both sides makes "opc.server" and "OPC.Server" match.
                If OPCServerConn(miLoop1).Name.ToUpper = OPCServerName.ToUpper Then
                    OPCServerConn(miLoop1).Name = ""
                    OPCServerConn(miLoop1).Connected = False
                    OPCServerConn(miLoop1).Nodename = ""
                    mErrorCode = 1
                    Exit For
                End If
            End If
        Next miLoop1
        mRemoveServerBusy = 0
        RaiseEvent Array_RemoveServerBusy(mRemoveServerBusy)
        Return mErrorCode
        Exit Function
M_Error:
        RaiseEvent ErrorHandling(2006)
        Return -1
    End Function
    ''' <summary>
    ''' Blanks the slot of the group named by GroupName and prepares a whole-group tag removal. It
    ''' returns 1 whether or not a match was found, 0 for bad input, and -1 on error.
    ''' </summary>
    Public Function Remove_OPCGroup() As Integer
        Dim mErrorCode As Integer = 0
        Dim miLoop1 As Integer

        On Error GoTo M_Error
        If mGrpName = "" Or mGrpmax <= -1 Then
            RaiseEvent ErrorHandling(2001)
            Return mErrorCode
        End If
        For miLoop1 = 0 To mGrpmax
            If mRemoveGrpBusy = 0 Then
                mRemoveGrpBusy = 1
                RaiseEvent Array_RemoveGroupBusy(mRemoveGrpBusy)
            End If
            ' Slots with IndexGrp below 0 are skipped even when named, so only groups saved
            ' through SaveGroupData, which sets IndexGrp, can be removed.
            If (OPCGroupConn(miLoop1).Name = "") = False And OPCGroupConn(miLoop1).IndexGrp >= 0 Then
                If OPCGroupConn(miLoop1).Name.ToUpper = mGrpName.ToUpper Then
                    ' The index is read before the slot is reset to -1 below; Remove_OPCTag uses
                    ' it to find the group's tags.
                    mGrpIndex = OPCGroupConn(miLoop1).IndexGrp
                    mOPCTagRemoveStatus = 1
                    OPCGroupConn(miLoop1).Name = ""
                    OPCGroupConn(miLoop1).Active = False
                    OPCGroupConn(miLoop1).DeadBand = 0
                    OPCGroupConn(miLoop1).Description = ""
                    OPCGroupConn(miLoop1).IndexGrp = -1
                    OPCGroupConn(miLoop1).IndexID = -1
                    OPCGroupConn(miLoop1).UpdateRate = 0
                    Exit For
                End If
            End If
        Next miLoop1
        mRemoveGrpBusy = 0

        RaiseEvent Array_RemoveGroupBusy(mRemoveGrpBusy)
        Return 1
        Exit Function
M_Error:
        mErrorCode = -1
        RaiseEvent ErrorHandling(2002)
        Return mErrorCode
    End Function
    ''' <summary>
    ''' Clears tags in group mGrpIndex. In mode 0 it clears the first tag matching TagName, ignoring
    ''' case, and in mode 1 it clears every tag of the group. It returns 1 on success, 0 for
    ''' rejected input and -1 on error, for example when mGrpIndex is still -1.
    ''' </summary>
    Public Function Remove_OPCTag() As Integer
        Dim mErrorCode As Integer = 0
        Dim miLoop1 As Integer
        On Error GoTo M_Error
        ' And binds tighter than Or, so an empty TagName is rejected only in mode 0; mode 1 needs
        ' no tag name.
        If mTagId = "" And mOPCTagRemoveStatus = 0 Or mHiArray <= -1 Or mOPCTagRemoveStatus > 1 Or mOPCTagRemoveStatus < 0 Then
            RaiseEvent ErrorHandling(2003)
            Return mErrorCode
        End If

        For miLoop1 = 0 To mHiArray
            If mRemoveTagBusy = 0 Then
                mRemoveTagBusy = 1
                RaiseEvent Array_RemoveTagBusy(mRemoveTagBusy)
            End If
            ' Empty entries are skipped in both modes, and mode 1 visits the whole array instead
            ' of stopping at the first match.
            If OPCTagConn(mGrpIndex).Name(miLoop1) <> "" Then
                If OPCTagConn(mGrpIndex).Name(miLoop1).ToUpper = mTagId.ToUpper And mOPCTagRemoveStatus = 0 Then
                    OPCTagConn(mGrpIndex).Name(miLoop1) = ""
                    Exit For
                ElseIf mOPCTagRemoveStatus = 1 Then
                    OPCTagConn(mGrpIndex).Name(miLoop1) = ""
                End If
            End If
        Next miLoop1
        ' Dropping back to mode 0 means the next call removes single tags again unless
        ' Remove_OPCGroup runs first.
        If mOPCTagRemoveStatus = 1 Then mOPCTagRemoveStatus = 0
        mRemoveTagBusy = 0
        RaiseEvent Array_RemoveTagBusy(mRemoveTagBusy)
        Return 1
        Exit Function

M_Error:
        mErrorCode = -1
        mRemoveTagBusy = 0
        RaiseEvent Array_RemoveTagBusy(mRemoveTagBusy)
        RaiseEvent ErrorHandling(2004)
        Return mErrorCode

    End Function
    ''' <summary>
    ''' Sizes each group's tag Name array in the chosen table to ArrayMax + 1 entries, keeping
    ''' existing names. Memory types other than 0 and 1 change nothing, yet still return True.
    ''' </summary>
    Public Function OPC_TagDefine(Optional ByVal vMemType As Integer = 0) As Boolean
        Dim miLoop1 As Integer
        Dim miLoop2 As Integer = 0
        Dim mRet As Boolean = False
        On Error GoTo M_Error
        If mGrpmax < 0 Then
            RaiseEvent ErrorHandling(2000)
            Return mRet
        End If

        For miLoop1 = 0 To mGrpmax
            If mbusy = 0 Then
                mbusy = 1
                RaiseEvent Array_HandlingBusy(mbusy)
            End If
            ' Each ReDim Preserve grows the array by one, and the last pass leaves its upper bound
            ' at mHiArray. With ArrayMax 2, the bounds go 0, 1, 2.
            For miLoop2 = 0 To mHiArray
                If vMemType = 0 Then
                    ReDim Preserve OPCTagConn(miLoop1).Name(miLoop2)
                ElseIf vMemType = 1 Then
                    ReDim Preserve OPCTagTemp(miLoop1).Name(miLoop2)
                End If

            Next miLoop2

        Next miLoop1
        If mbusy = 1 Then
            mbusy = 0
            RaiseEvent Array_HandlingBusy(mbusy)
        End If
        Return True
        Exit Function
M_Error:
        mbusy = 0
        mRet = False
        RaiseEvent Array_HandlingBusy(mbusy)
        RaiseEvent ErrorHandling(2000)
        Return mRet

    End Function
    ''' <summary>
    ''' Blanks every server, group and tag entry of the chosen table. The tag arrays must already be
    ''' sized by OPC_TagDefine, or indexing fails and code 3000 is raised.
    ''' </summary>
    Public Sub Init_ArrayVal(Optional ByVal vMemType As Integer = 0)
        Dim vi As Integer
        Dim vj As Integer

        On Error GoTo M_Error
        ' All three bounds must be at least 0, because each loop below indexes its table up to
        ' them.
        If mConnmax < 0 Or mGrpmax < 0 Or mHiArray < 0 Then
            RaiseEvent ErrorHandling(3001)
            Exit Sub
        End If

        RaiseEvent Array_InitBusy(1)
        ' Giai ket To chuc truyen thong
        For vi = 0 To mConnmax
            If vMemType = 0 Then
                OPCServerConn(vi).Name = ""
                OPCServerConn(vi).Nodename = ""
                OPCServerConn(vi).Connected = False
                OPCServerConn(vi).IndexID = -1
            ElseIf vMemType = 1 Then
                OPCServerTemp(vi).Name = ""
                OPCServerTemp(vi).Nodename = ""
                OPCServerTemp(vi).Connected = False
                OPCServerTemp(vi).IndexID = -1
            End If
        Next
        For vi = 0 To mGrpmax
            If vMemType = 0 Then
                OPCGroupConn(vi).Name = ""
                OPCGroupConn(vi).Active = False
                OPCGroupConn(vi).DeadBand = 0
                OPCGroupConn(vi).Description = ""
                OPCGroupConn(vi).IndexGrp = -1
                OPCGroupConn(vi).IndexID = -1
                OPCGroupConn(vi).UpdateRate = 0

            ElseIf vMemType = 1 Then
                OPCGroupTemp(vi).Name = ""
                OPCGroupTemp(vi).Active = False
                OPCGroupTemp(vi).DeadBand = 0
                OPCGroupTemp(vi).Description = ""
                OPCGroupTemp(vi).IndexGrp = -1
                OPCGroupTemp(vi).IndexID = -1
                OPCGroupTemp(vi).UpdateRate = 0
            End If

            For vj = 0 To mHiArray
                If vMemType = 0 Then
                    OPCTagConn(vi).Name(vj) = ""
                ElseIf vMemType = 1 Then
                    OPCTagTemp(vi).Name(vj) = ""
                End If

            Next vj
        Next vi
        RaiseEvent Array_InitBusy(0)
        Exit Sub

M_Error:
        RaiseEvent Array_InitBusy(0)
        RaiseEvent ErrorHandling(3000)
    End Sub

    ''' <summary>
    ''' Stores one server connection at vConnIndex, normally the index reported by
    ''' OPCServer_FreeLocation, and records that index in IndexID. An index past the table raises
    ''' code 4005 and returns -1.
    ''' </summary>
    Public Function Save_OPCConnection_Data(ByVal vOPCName As String, _
                                            ByVal vNode As String, _
                                            ByVal vOPCActive As Boolean, _
                                            ByVal vConnIndex As Integer, _
                                            Optional ByVal vMemType As Integer = 0) As Integer
        Dim mErrorCode As Integer = 0
        On Error GoTo M_Error

        If vConnIndex < 0 Then
            RaiseEvent ErrorHandling(4004)
            Return mErrorCode
        End If
        If vMemType = 0 Then
            OPCServerConn(vConnIndex).Name = vOPCName
            OPCServerConn(vConnIndex).Connected = vOPCActive
            OPCServerConn(vConnIndex).Nodename = vNode
            OPCServerConn(vConnIndex).IndexID = vConnIndex
        ElseIf vMemType = 1 Then
            OPCServerTemp(vConnIndex).Name = vOPCName
            OPCServerTemp(vConnIndex).Connected = vOPCActive
            OPCServerTemp(vConnIndex).Nodename = vNode
            OPCServerTemp(vConnIndex).IndexID = vConnIndex
        End If

        Return 1
        Exit Function

M_Error:
        mErrorCode = -1
        RaiseEvent ErrorHandling(4005)
        Return mErrorCode
    End Function
    ''' <summary>
    ''' Writes group settings into the slot at CurrentGroupIndex, not at a parameter, so that
    ''' property must be set first. Description is left as it was.
    ''' </summary>
    Public Function SaveGroupData(ByVal vGroupName As String, _
                                  ByVal vDeadband As Integer, _
                                  ByVal vUpdateRate As Integer, _
                                  ByVal GroupActive As Boolean, _
                                  ByVal vConnIndex As Integer, _
                                  Optional ByVal vMemtype As Integer = 0) As Integer
        Dim mErrorCode As Integer = 0
        On Error GoTo M_Error
        ' A negative current index returns 0 with code 4002 before any table is touched.
        If mCurrentGrpIndex < 0 Then
            RaiseEvent ErrorHandling(4002)
            Return mErrorCode
        End If
        If vMemtype = 0 Then
            OPCGroupConn(mCurrentGrpIndex).Name = vGroupName
            OPCGroupConn(mCurrentGrpIndex).DeadBand = vDeadband
            OPCGroupConn(mCurrentGrpIndex).UpdateRate = vUpdateRate
            OPCGroupConn(mCurrentGrpIndex).Active = GroupActive
            ' IndexID links the group to a server slot, and IndexGrp records its own slot, which
            ' Remove_OPCGroup requires to be 0 or more.
            OPCGroupConn(mCurrentGrpIndex).IndexID = vConnIndex
            OPCGroupConn(mCurrentGrpIndex).IndexGrp = mCurrentGrpIndex
        ElseIf vMemtype = 1 Then
            OPCGroupTemp(mCurrentGrpIndex).Name = vGroupName
            OPCGroupTemp(mCurrentGrpIndex).DeadBand = vDeadband
            OPCGroupTemp(mCurrentGrpIndex).UpdateRate = vUpdateRate
            OPCGroupTemp(mCurrentGrpIndex).Active = GroupActive
            OPCGroupTemp(mCurrentGrpIndex).IndexID = vConnIndex
            OPCGroupTemp(mCurrentGrpIndex).IndexGrp = mCurrentGrpIndex
        End If
        Return 1
        Exit Function
M_Error:
        RaiseEvent ErrorHandling(4003)
        Return -1
    End Function
    ''' <summary>
    ''' Replaces the current group's tag names with the items of the list box set through
    ''' OPCTagList. It returns 1 on success, 0 when there is no group or the list is empty, and -1
    ''' on error.
    ''' </summary>
    Private Function SaveOPC_By_list(Optional ByVal mMemType As Integer = 0) As Integer
        ' This local shadows the mHiArray field, so the clearing loop follows the array's real
        ' upper bound rather than ArrayMax.
        Dim mHiArray As Integer = 0
        Dim miLoop1 As Integer
        Dim mErrorCode As Integer = 0
        On Error GoTo M_Error
        If mCurrentGrpIndex < 0 Or mOPCList.Items.Count <= 0 Then
            RaiseEvent ErrorHandling(4000)
            RaiseEvent Array_Save_OPCTag_Busy(-1)
            Return mErrorCode
        End If
        RaiseEvent Array_Save_OPCTag_Busy(1)
        If mMemType = 0 Then
            mHiArray = UBound(OPCTagConn(mCurrentGrpIndex).Name) ' Reset Array
        ElseIf mMemType = 1 Then
            mHiArray = UBound(OPCTagTemp(mCurrentGrpIndex).Name) ' Reset Array
        End If

        ' Entries 0 to the upper bound are cleared, so no name of an earlier, longer list stays.
        For miLoop1 = 0 To mHiArray
            If mMemType = 0 Then
                OPCTagConn(mCurrentGrpIndex).Name(miLoop1) = ""
            ElseIf mMemType = 1 Then
                OPCTagTemp(mCurrentGrpIndex).Name(miLoop1) = ""
            End If
            
        Next miLoop1

        'Cap Nhat danh sach Tag Vao Bo Nho Chinh . Lay Du Lieu tu bien mOPCList
        For miLoop1 = 0 To mOPCList.Items.Count - 1
            If mMemType = 0 Then
                ' A list longer than the tag array makes this assignment fail, which leads to code
                ' 4001. For example, 101 items into a 100-entry array fail on the last item,
                ' leaving the first 100 names already written.
                OPCTagConn(mCurrentGrpIndex).Name(miLoop1) = mOPCList.Items(miLoop1).ToString
            ElseIf mMemType = 1 Then
                OPCTagTemp(mCurrentGrpIndex).Name(miLoop1) = mOPCList.Items(miLoop1).ToString
            End If
           
        Next miLoop1
        RaiseEvent Array_Save_OPCTag_Busy(0)
        Return 1
        Exit Function
M_Error:
        mErrorCode = -1
        RaiseEvent ErrorHandling(4001)
        RaiseEvent Array_Save_OPCTag_Busy(-1)
        Return mErrorCode
    End Function
    ''' <summary>
    ''' Copies the array set through OPCTagArray into the current group's tag names, starting at
    ''' index 0. Entries past the source array's length are not cleared first, so they keep what
    ''' they held.
    ''' </summary>
    Private Function SaveOPC_By_Array(Optional ByVal mMemType As Integer = 0) As Integer
        Dim miLoop1 As Integer
        Dim mErrorCode As Integer = 0
        On Error GoTo M_Error
        ' If no array was ever assigned, reading Length raises a runtime error, which is reported
        ' as code 4031 instead of 4030.
        If mCurrentGrpIndex < 0 Or mOPCArray.Length <= 0 Then
            RaiseEvent ErrorHandling(4030)
            RaiseEvent Array_Save_OPCTag_Busy(-1)
            Return mErrorCode
        End If
        RaiseEvent Array_Save_OPCTag_Busy(1)

        ' Source and tag array share indexes, so a source longer than the tag array fails partway
        ' through with code 4031.
        For miLoop1 = 0 To mOPCArray.Length - 1
            If mMemType = 0 Then
                OPCTagConn(mCurrentGrpIndex).Name(miLoop1) = mOPCArray(miLoop1)
            ElseIf mMemType = 1 Then
                OPCTagTemp(mCurrentGrpIndex).Name(miLoop1) = mOPCArray(miLoop1)
            End If
        Next miLoop1
        RaiseEvent Array_Save_OPCTag_Busy(0)
        Return 1
        Exit Function
M_Error:
        mErrorCode = -1
        RaiseEvent ErrorHandling(4031)
        RaiseEvent Array_Save_OPCTag_Busy(-1)
        Return mErrorCode


    End Function
    ''' <summary>
    ''' Picks the list-box source for saveMode 0 or the array source for saveMode 1. It returns 1 on
    ''' success and 0 when the chosen helper fails, since the helper's -1 is not passed on; any
    ''' other saveMode returns 1 without saving.
    ''' </summary>
    Public Function SaveOPCTag(Optional ByVal vMemType As Integer = 0 _
                               , Optional ByVal saveMode As Integer = 0) As Integer
        Dim mErrorCode As Integer = 0
        On Error GoTo M_Error
        If saveMode = 0 Then
            If SaveOPC_By_list(vMemType) <> 1 Then Return mErrorCode
        ElseIf saveMode = 1 Then
            If SaveOPC_By_Array(vMemType) <> 1 Then Return mErrorCode
        End If
        Return 1
        Exit Function
M_Error:
        mErrorCode = -1
        Return mErrorCode

    End Function
End Class
