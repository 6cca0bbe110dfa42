' Runs the main window of a tray-resident OPC data logger. It loads a project XML into shared
' connection, group and tag arrays such as OPCServerConn, connects an Engine to the OPC server,
' and writes each data batch the Engine raises to rolling CSV files in mFolder. tmrLog drives
' startup: it waits mDelay ticks, then creates the folders and calls Start_logger, and after that
' hands CSV files to Exporter.exe for the SQL folder. tmrDisk polls free space every second, stops
' logging when it falls to mDiskMin and keeps the window hidden in the tray. Settings live in
' plcinit.xml and are edited on an in-form panel opened by Show_Config, while the license file
' sets the tag capacity. Start_record switches menus, flags, timer and tray icon together between
' running and stopped.
Imports OPCAutomation
Imports Scripting
Imports System.IO
Imports System.Threading


Public Class Loggermain

    ''' <summary>
    ''' Targets passed to OpenURL by the website, update and e-mail items in both the main and tray
    ''' menus.
    ''' </summary>
    Private Const DEVELOPER_SITE As String = "http://brightline.example"
    Private Const DEVELOPER_EMAIL As String = "mailto:support@brightline.example"
    Private Const CHK_PRODUCT_SITE As String = "http://brightline.example/plclogger"
    ''' <summary>
    ''' Built when the form is created, from the program's start folder.
    ''' </summary>
    Private USERMANUAL As String = Application.StartupPath & "\PLCLogger_UM_290.pdf"
    Private mProductVersion As String = Application.ProductVersion

    ''' <summary>
    ''' The OPC engine. Its OPC_Log_Now event drives CSV logging, and its OPC_Item_DataChanged event
    ''' is attached in New.
    ''' </summary>
    Private WithEvents Logger1 As New Engine
    Private WithEvents OPCDataDecode As New OPC_dataHandling
    ''' <summary>
    ''' Disk monitor pointed at the CSV folder; its DiskSpace_Low event is handled by DiskLow.
    ''' </summary>
    Private WithEvents mDiskSpace As New clsDisk
    ''' <summary>
    ''' Top index of the tag value arrays: 10 for LITE and 100 for Professional. Loggermain_Load
    ''' sets it and Load_OPCLogger_Project reads it.
    ''' </summary>
    Public mTagDim As Integer = 0

    ''' <summary>
    ''' True from Start_OPCLogData to Stop_OPCLogData; the low-disk stop and the low-disk warning
    ''' act only while it is set.
    ''' </summary>
    Dim mLoggerRun As Boolean = False
    ''' <summary>
    ''' Counts tmrDisk ticks since the last low-disk balloon.
    ''' </summary>
    Dim mLowDiskCount As Integer = 0
    ''' <summary>
    ''' True while the form should stay in the tray. It starts True so that tmrDisk_Tick hides the
    ''' form after loading.
    ''' </summary>
    Dim mHide As Boolean = True
    ''' <summary>
    ''' Set on start so the first logging batch opens a new CSV file.
    ''' </summary>
    Dim mLogStart As Boolean = False
    ''' <summary>
    ''' Per-batch decision to open a new CSV file, passed to Logging_Thread as CSVFileChanged.
    ''' </summary>
    Dim mDBCreate As Boolean = False
    ''' <summary>
    ''' Items counted into the current CSV file; once it is past 150, the next batch starts a new
    ''' file.
    ''' </summary>
    Dim mLogCount As Long = 0
    ''' <summary>
    ''' Path of the file that OPC_logging writes, kept between its calls.
    ''' </summary>
    Dim filename As String = ""
    ''' <summary>
    ''' Set on start; tmrLog_Tick then runs the delayed engine startup once.
    ''' </summary>
    Public mCreateLogger As Boolean = False
    ''' <summary>
    ''' Ticks to wait before the engine starts; Start_record resets it to 5 on every start.
    ''' </summary>
    Public mDelay As Integer = 5
    Private mOPCThreadStatus As Boolean = False
    ''' <summary>
    ''' Path of the loaded project, or empty when none is loaded.
    ''' </summary>
    Public mCurrProject As String = ""
    ''' <summary>
    ''' 1 while the settings panel is shown, so that tmrDisk_Tick also updates lblDiskSpace.
    ''' </summary>
    Public mConfig As Integer = 0
    Private mUpdateScreen As Boolean = False
    ''' <summary>
    ''' The CSV file that batches are appended to; it is also passed to the exporter.
    ''' </summary>
    Private mCurCSVFile As String = ""

#Region "Logger methods & functions"

    ''' <summary>
    ''' While mCreateLogger is set, the first ticks only count mDelay down. With mDelay 5, ticks one
    ''' to five decrement it and the sixth creates both folders and starts the engine. A failure at
    ''' either step shows a message and ends the whole process with End. Once startup succeeds,
    ''' every later tick goes to MoveCSV instead.
    ''' </summary>
    Private Sub tmrLog_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrLog.Tick
        Dim ret As Integer

        If mCreateLogger = True Then
            If mDelay > 0 Then
                mDelay = mDelay - 1
                Exit Sub
            End If


            ret = Create_folder(mFolder, mSQL_Folder)
            If ret <> 1 Then
                MsgBox("Failed to create the datalogging directories !", MsgBoxStyle.Critical, "PLC Logger error")
                End
            End If

            If Start_logger(Logger1, 0) <> 1 Then
                mCreateLogger = False
                MsgBox("Failed to add the OPC connection !", MsgBoxStyle.Critical, "OPC Logger error")
                End
            End If

            ' The title shows the server of connection 0, the only index Start_logger is given.
            Text = "PLC Logger - " & OPCServerConn(0).Name
            ' Cleared only after success, so the startup branch runs once per Start_OPCLogData.
            mCreateLogger = False
        Else
            MoveCSV()
        End If



    End Sub

    ''' <summary>
    ''' vStart 0 is the stopped state and 1 the running state. While running, the project, tag
    ''' browsing and database menus are locked so the loaded configuration cannot change under the
    ''' engine. Any other vStart only enables the save items. LicType 1 disables the serial upgrade
    ''' entry, 0 enables it, and other values leave it as it was.
    ''' </summary>
    Public Sub Enable_menu(ByVal vStart As Integer)

        mnuSaveAs.Enabled = True
        mnuSave.Enabled = True


        If LicType = 1 Then
            mnuSerial.Enabled = False
        ElseIf LicType = 0 Then
            mnuSerial.Enabled = True
        End If

        If vStart = 0 Then
            mnuDatabase.Enabled = True
            mnuTagBrowse.Enabled = True
            mnuCloseProj.Enabled = True
            mnuLoad.Enabled = True
            mnuStart.Enabled = True
            mnuStop.Enabled = False
            mnuIconStart.Enabled = True
            mnuIconStop.Enabled = False
        ElseIf vStart = 1 Then
            mnuDatabase.Enabled = False
            mnuTagBrowse.Enabled = False
            mnuCloseProj.Enabled = False
            mnuLoad.Enabled = False
            mnuStart.Enabled = False
            mnuStop.Enabled = True
            mnuIconStart.Enabled = False
            mnuIconStop.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Returns 1 when the engine is connected and every matching group was added and its items
    ''' registered. It returns 0 when a precondition, the connection, a group or the registration
    ''' fails, and -1 on a runtime error. LoggerIndex selects the OPCServerConn entry; a group
    ''' belongs to it when its IndexID equals the server's IndexID, and the group's tags are read
    ''' from OPCTagConn at the group's IndexGrp.
    ''' </summary>
    Private Function Start_logger(ByRef OPC_Logger As Engine, ByVal LoggerIndex As Integer) As Integer

        'Starts the OPC logging engine
        'Processes :
        'a. Connects OPC server
        'b. Create the OPC server group & tag 

        On Error GoTo L0

        Dim mAddGroupFailed As Boolean = False
        Dim ret As Boolean = False
        Dim ServerHnd As Integer, i As Integer

        Dim ii As Integer
        Start_logger = 0

        ' An unnamed or unconnected server entry, or an engine already in use, returns 0 without
        ' touching the engine.
        If OPCServerConn(LoggerIndex).Name = "" Or _
            OPCServerConn(LoggerIndex).Connected = False Or OPC_Logger.InUse = True Then

            Exit Function
        End If

        OPC_Logger.OPCServer_name = OPCServerConn(LoggerIndex).Name
        OPC_Logger.OPC_Node = OPCServerConn(LoggerIndex).Nodename
        ServerHnd = OPCServerConn(LoggerIndex).IndexID

        ret = OPC_Logger.Connect()

        If ret = False Then
            Exit Function
        End If

        ' Example: with server IndexID 0 and groups whose IndexIDs are 0, 1 and 0, only the first
        ' and third groups are added.
        For ii = 0 To UBound(OPCGroupConn)
            If OPCGroupConn(ii).IndexID = ServerHnd Then
                ret = OPC_Logger.AddGroup(OPCGroupConn(ii).Name, _
                    OPCGroupConn(ii).UpdateRate, _
                    OPCGroupConn(ii).DeadBand, _
                    OPCGroupConn(ii).Active, "")

                ' A failed AddGroup sets mAddGroupFailed and stops adding groups. Items are still
                ' registered, but the function then returns 0.
                If ret = False Then
                    mAddGroupFailed = True
                    Exit For
                End If

                ' Tag names fill the array from slot 0. The first empty name ends the list, so
                ' names after a gap are never added.
                For i = 0 To UBound(OPCTagConn(OPCGroupConn(ii).IndexGrp).Name)
                    If OPCTagConn(OPCGroupConn(ii).IndexGrp).Name(i) = "" Then
                        Exit For
                    End If

                    OPC_Logger.Add_OPC_Item(OPCTagConn(OPCGroupConn(ii).IndexGrp).Name(i))
                Next i

            End If
        Next

        ' Registration runs once, after the items of all matching groups are queued.
        If OPC_Logger.Register_OPC_Items() <> 1 Then
            Exit Function
        End If

        If mAddGroupFailed = True Then
            Exit Function
        End If

        Start_logger = 1
        Exit Function
L0:
        Start_logger = -1

    End Function

    ''' <summary>
    ''' Returns 1 when both folders exist after the attempt, 0 when either is still missing, and -1
    ''' when creating one throws, for example on an invalid path or missing access rights.
    ''' </summary>
    Public Function Create_folder(ByVal SourceFolder As String, ByVal DestFolder As String) As Integer

        On Error GoTo L0
        Dim ret As Integer = 0

        If Directory.Exists(SourceFolder) = False Then
            Directory.CreateDirectory(SourceFolder)
        End If

        If Directory.Exists(DestFolder) = False Then
            Directory.CreateDirectory(DestFolder)
        End If

        If Directory.Exists(SourceFolder) = True And Directory.Exists(DestFolder) = True Then
            Create_folder = 1
            Exit Function
        End If

        Create_folder = ret
        Exit Function
L0:
        Create_folder = -1
    End Function

    ''' <summary>
    ''' Runs on each tmrLog tick after startup, and first recreates either folder if it was removed.
    ''' </summary>
    Private Sub MoveCSV()
        Dim ret As Integer

        If Directory.Exists(mSQL_Folder) = False Then
            Directory.CreateDirectory(mSQL_Folder)
        End If

        If Directory.Exists(mFolder) = False Then
            Directory.CreateDirectory(mFolder)
        End If

        ' The exporter is started only when the CSV folder holds two or more files. It receives
        ' the source folder, the target folder and the current CSV file name.
        If Directory.GetFiles(mFolder).Length < 2 Then
            Exit Sub
        End If


        ' Each argument is quoted, so a path with spaces or an empty file name stays one argument.
        ret = Invoke_App(Application.StartupPath & "\Exporter.exe", _
                    """" & mFolder & """ """ & mSQL_Folder & """ """ & mCurCSVFile & """ 5", 2)

        If ret <> 1 Then
        End If

    End Sub

    ''' <summary>
    ''' Returns -2 when the executable is missing, the argument string is empty or AppWin is outside
    ''' 0 to 4. It returns 1 when CallProcess.RunApp reports 1, 0 for any other RunApp result, and
    ''' -1 on a runtime error.
    ''' </summary>
    Private Function Invoke_App(ByVal AppExe As String, ByVal AppArg As String, _
                                ByVal AppWin As Integer) As Integer

        On Error GoTo L0
        Dim ret As Integer = 0
        Dim retRun As Integer
        Dim mCallApp As CallProcess

        If System.IO.File.Exists(AppExe) = False Or AppArg = "" Or AppWin < 0 Or AppWin > 4 Then
            Invoke_App = -2
            Exit Function
        End If

        mCallApp = New CallProcess(AppExe, AppArg, AppWin)
        retRun = mCallApp.RunApp()
        If retRun = 1 Then
            ret = 1
        End If

        mCallApp = Nothing
        Invoke_App = ret

        Exit Function
L0:
        Invoke_App = -1
    End Function

    ''' <summary>
    ''' Writes one batch directly to a CSV file on the calling thread. When DbCreate is set, it
    ''' first creates a new LogOPC file named after the time with the colons removed, and keeps that
    ''' path in the filename field for later calls. It returns 1 when every row was inserted, 0 when
    ''' the file is missing or an insert fails, and -1 on a runtime error.
    ''' </summary>
    Private Function OPC_logging(ByVal NumItems As Integer, ByVal ClientHandles As System.Array, _
                        ByVal ItemValues As System.Array, ByVal Qualities As System.Array, _
                        ByVal TimeStamps As System.Array, ByVal DbCreate As Boolean) As Integer
        On Error GoTo L0

        Dim i As Integer
        Dim recData As String
        Dim mDBCreate, mError As Boolean
        Dim mCSV As New CSV_Engine

        OPC_logging = 0
        mDBCreate = DbCreate
        mError = False

        If mDBCreate Then
            filename = mFolder & "\LogOPC" & _
                    TimeString.Replace(":", "") & ".csv"

            mCSV.Create_CSVfile(filename, "" & """Tagname""" & "," + """Values""" + "," + """Qualities""" + _
                                    "," + """Timestamp""" + "")
            mDBCreate = False
        End If

        If System.IO.File.Exists(filename) = False Then
            mCSV = Nothing
            Exit Function

        End If

        ' The OPC arrays are read from index 1 to NumItems, and each client handle is used as the
        ' index into OPCTagValue to find the tag's name.
        For i = 1 To NumItems
            Dim mHandle As Integer

            mHandle = ClientHandles(i)

            'Create record and write into the .csv format
            recData = """" & OPCTagValue(mHandle).Name & """" + ","
            ' Example: tag Tank1 with value 42, quality 1 and a timestamp T gives the row
            ' "Tank1",42,1,"T", matching the header's four columns.
            recData = recData & ItemValues(i) & "," & Qualities(i) & ",""" & TimeStamps(i) & """"


            If mCSV.InsertRecord(filename, recData) <> 1 Then
                mError = True
                Exit For
            End If

        Next

        If mError = False Then OPC_logging = 1

        mCSV = Nothing
        Exit Function


L0:
        OPC_logging = -1
        mCSV = Nothing

    End Function

    ''' <summary>
    ''' Handles each batch the engine raises. It decides whether the batch starts a new CSV file,
    ''' creates that file with its header row, and then passes the batch to Logging_Thread, which
    ''' appends the rows and makes a new file the current one.
    ''' </summary>
    Private Sub Logger1_OPC_Log(ByVal TransactionID As Integer, ByVal NumItems As Integer, _
                            ByVal ClientHandles As Array, ByVal ItemValues As Array, _
                            ByVal Qualities As Array, ByVal TimeStamps As Array) Handles Logger1.OPC_Log_Now
        'Logs the OPC signal on a System.Threading.Thread
        Dim TempFile As String = ""

        ' A new CSV file is opened when more than 150 records have been counted or the current
        ' file is gone. The batch that triggers a new file resets the count to 0 and is not
        ' counted itself. With 10 items per event, such a file takes 17 batches (170 rows), and
        ' the file that the first event after a start opens beside an existing one takes 16.
        If mLogCount > 150 Or (System.IO.File.Exists(mCurCSVFile) = False) Then
            mDBCreate = True
            mLogCount = 0
            mLogStart = False
        ElseIf mLogStart = True Then
            mDBCreate = True
            mLogCount = NumItems
            mLogStart = False
        Else
            ' Otherwise the batch is appended to mCurCSVFile and its item count is added.
            mDBCreate = False
            mLogCount = mLogCount + NumItems
        End If

        If mDBCreate Then
            Dim ret As Integer = 0
            Dim mCSV As New CSV_Engine

            ' Example: at 14:05:09 the new file is LogOPC140509.csv in mFolder.
            TempFile = mFolder & "\LogOPC" & _
                    TimeString.Replace(":", "") & ".csv"

            ret = mCSV.Create_CSVfile(TempFile, "" & """Tagname""" & "," + """Values""" + "," + _
                    """Qualities""" + "," + """Timestamp""" + "")
            ' Results 1 and 2 from Create_CSVfile both count as usable; any other result drops
            ' this batch without writing it.
            If ret <> 1 And ret <> 2 Then
                mCSV = Nothing
                Exit Sub
            End If

            mCSV = Nothing
        End If

        'Call Thread for logging
        Logging_Thread(NumItems, ClientHandles, ItemValues, Qualities, TimeStamps, _
                        TempFile, mDBCreate)

    End Sub

    ''' <summary>
    ''' Copies the batch into a new CSV_Engine and runs its Start_Logging on a separate thread. Join
    ''' then waits for it, so the calling event handler blocks until the rows are written, and
    ''' batches are written one after another. With CSVFileChanged set, CSVFileName becomes
    ''' mCurCSVFile for this batch and later ones; otherwise CSVFileName is ignored and the current
    ''' file is used.
    ''' </summary>
    Public Sub Logging_Thread(ByVal NumItems As Integer, ByVal ClientHandles As System.Array, _
                        ByVal ItemValues As System.Array, ByVal Qualities As System.Array, _
                        ByVal TimeStamps As System.Array, ByVal CSVFileName As String, _
                        ByVal CSVFileChanged As Boolean)


        Dim mCSV As New CSV_Engine
        Dim mThread As New Thread(AddressOf mCSV.Start_Logging)

        mCSV.ClientHandles = ClientHandles
        mCSV.ItemValue = ItemValues
        mCSV.NumItems = NumItems
        mCSV.Qualities = Qualities
        mCSV.TimeStamps = TimeStamps
        If CSVFileChanged Then
            mCSV.CSVFile = CSVFileName
            mCurCSVFile = CSVFileName
        Else
            mCSV.CSVFile = mCurCSVFile
        End If

        mThread.Name = "CSVLog " & TimeString
        ' As a background thread it does not keep the process alive when the program ends.
        mThread.IsBackground = True

        mThread.Start()
        mThread.Join()

    End Sub

    ''' <summary>
    ''' Attached in New by AddHandler instead of a Handles clause. The five properties are set first
    ''' because TransferOPCData takes no arguments of its own.
    ''' </summary>
    Private Sub Logger1_OPC_Item_DataChanged(ByVal TransactionID As Integer, ByVal NumItems As Integer, _
                            ByVal ClientHandles As Array, ByVal ItemValues As Array, _
                            ByVal Qualities As Array, ByVal TimeStamps As Array)
        OPCDataDecode.ClientHND = ClientHandles
        OPCDataDecode.OPCValue = ItemValues
        OPCDataDecode.OPCQualities = Qualities
        OPCDataDecode.OPCTimeStamps = TimeStamps
        OPCDataDecode.NumOPCItem = NumItems
        OPCDataDecode.TransferOPCData()
    End Sub

    Public Sub OPCDataDecode_TransferData(ByVal numRet As Integer, ByVal mClientHnd() As Integer) Handles OPCDataDecode.OPCDataHandling_Transfer

    End Sub


    ''' <summary>
    ''' Arms the startup path in tmrLog_Tick and makes the next logging batch open a new CSV file.
    ''' Start_record resets mDelay before calling this.
    ''' </summary>
    Public Sub Start_OPCLogData()
        mCreateLogger = True
        mLogStart = True

        mLoggerRun = True
        tmrLog.Enabled = True

    End Sub

    ''' <summary>
    ''' Disabling the timer also stops MoveCSV. The OPC engine itself is released separately, by
    ''' Confirm_StopLog, mnuCloseProj_Click and tmrDisk_Tick.
    ''' </summary>
    Public Sub Stop_OPCLogData()
        mCreateLogger = False
        mLogStart = False
        mLoggerRun = False
        tmrLog.Enabled = False
    End Sub

    ''' <summary>
    ''' Closing the window does not end the program: the close is cancelled, the form hides behind
    ''' the tray icon, and mHide lets tmrDisk_Tick keep it hidden. The process ends through
    ''' Terminate_App.
    ''' </summary>
    Private Sub Loggermain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = True
        mHide = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then runs a final export and stops both timers so that no tick runs
    ''' during teardown. It then disposes the tray icon and releases the server connection, group
    ''' and tags before End stops the process. The exporter's last argument is 0 here and 5 in
    ''' MoveCSV.
    ''' </summary>
    Public Sub Terminate_App()
        Dim mResult As MsgBoxResult
        Dim ret As Integer, retV As Integer

        mResult = MsgBox("Do you want to terminate PLC Logger now  ?", _
                vbYesNo Or MsgBoxStyle.Question, "PLC Logger")

        If mResult = MsgBoxResult.No Then
            Exit Sub
        End If

        ' Finished CSV files go to the exporter before the OPC objects are released. A failure
        ' only shows a balloon, and shutdown continues.
        ret = Invoke_App(Application.StartupPath & "\Exporter.exe", _
                """" & mFolder & """ """ & mSQL_Folder & """ """ & mCurCSVFile & """ 0", 2)

        If ret <> 1 Then
            Show_TaskIcon_message(nIcon, "Unable to copy the OPC logging data to " & mSQL_Folder, 1, 10, _
                                    "PLC Logger " & mProductVersion)
        End If

        tmrDisk.Enabled = False
        tmrLog.Enabled = False


        nIcon.Dispose()

        ' Each Check_ call returns 1 when that resource exists, and only then is the resource
        ' removed. Any other result skips the step, and teardown goes on.
        retV = Logger1.Check_OPCServerExisted()

        If retV = 1 Then
            Logger1.Disconnect()
        ElseIf retV = -1 Then
        End If

        retV = Logger1.Check_OPCServerGroupExisted()
        If retV = 1 Then
            'Remove the group
            Logger1.RemoveGroup("", 1)
        ElseIf retV = -1 Then
            'Failed 
        End If

        'Remove all the OPC tags
        retV = Logger1.Check_OPCServerTagsExisted()
        If retV = 1 Then
            Logger1.RemoveOPCTags()
        ElseIf retV = -1 Then
        End If

        nIcon = Nothing
        Logger1 = Nothing
        OPCDataDecode = Nothing
        mDiskSpace = Nothing

        End
    End Sub

    ''' <summary>
    ''' The WithEvents fields are built by their initializers before this body runs, so Logger1
    ''' already exists when the data-change handler is attached.
    ''' </summary>
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler Logger1.OPC_Item_DataChanged, AddressOf Logger1_OPC_Item_DataChanged

    End Sub

    ''' <summary>
    ''' Rebuilds treeObj from a project XML: a root OPC Server node with Connection, Group and OPC
    ''' tag children, filled from the OPCServer, Group and OPCTag sections. It returns 0 for an
    ''' empty or missing path, 1 when the tree is built, and -1 on a runtime error.
    ''' </summary>
    Public Function Display_OPC_Info(ByRef treeObj As TreeView, ByVal PLCProject As String) As Integer
        Dim xmlRead As XML_engine
        Dim mData As String
        Dim ret As Integer
        Dim mCount As Integer
        Dim mTextBuff As String = ""
        Dim value() As String
        Dim TreeObjNode As TreeNode


        On Error GoTo L0

        Display_OPC_Info = 0

        If PLCProject <> "" Then
            mTextBuff = PLCProject
        Else
            Exit Function
        End If

        If System.IO.File.Exists(PLCProject) = False Then
            Exit Function
        End If

        xmlRead = New XML_engine(PLCProject)
        mData = ""

        treeObj.Nodes.Clear()
        treeObj.Nodes.Add("OPC Server")

        TreeObjNode = treeObj.Nodes(0)


        'OPC Setting
        TreeObjNode.Nodes.Add("Connection")
        ' Image index 1 marks the three section nodes; indexes 2, 3 and 4 mark server fields,
        ' group fields and tags.
        TreeObjNode.Nodes.Item(0).ImageIndex = 1
        TreeObjNode.Nodes.Item(0).SelectedImageIndex = 1

        'Group setting
        TreeObjNode.Nodes.Add("Group")
        TreeObjNode.Nodes.Item(1).ImageIndex = 1
        TreeObjNode.Nodes.Item(1).SelectedImageIndex = 1

        TreeObjNode.Nodes.Add("OPC tag")
        TreeObjNode.Nodes.Item(2).ImageIndex = 1
        TreeObjNode.Nodes.Item(2).SelectedImageIndex = 1


        'OPC Setting
        ret = xmlRead.Read_data("OPCServer", value)

        ' Each loop stops at UBound(value) - 1, so the last slot of the returned array is not
        ' shown. Connection values are labelled by position: 0 name, 1 node, 2 active. A further
        ' slot repeats the previous text, because mData is not reassigned.
        For mCount = 0 To UBound(value) - 1
            If mCount = 0 Then
                mData = "Name: " & value(mCount)
            ElseIf mCount = 1 Then
                mData = "Node: " & value(mCount)
            ElseIf mCount = 2 Then
                mData = "Active: " & value(mCount)
            End If


            With TreeObjNode.Nodes(0)

                .Nodes.Add(mData)
                .Nodes.Item(mCount).ImageIndex = 2
                .Nodes.Item(mCount).SelectedImageIndex = 2
            End With

        Next

        'OPC Group Setting
        ret = xmlRead.Read_data("Group", value)
        ' Group fields by position: 0 name, 1 update rate in ms, 2 description, 3 active, 4
        ' deadband in percent.
        For mCount = 0 To UBound(value) - 1
            If mCount = 0 Then
                mData = "Name: " & value(mCount)
            ElseIf mCount = 1 Then
                mData = "Update rate: " & value(mCount) & " ms"
            ElseIf mCount = 2 Then
                mData = "Description: " & value(mCount)
            ElseIf mCount = 3 Then
                mData = "Active: " & value(mCount)
            ElseIf mCount = 4 Then
                mData = "Deadband: " & value(mCount) & " %"
            End If

            With TreeObjNode.Nodes(1)
                .Nodes.Add(mData)
                .Nodes.Item(mCount).ImageIndex = 3
                .Nodes.Item(mCount).SelectedImageIndex = 3
            End With
        Next

        'OPC Tag
        ret = xmlRead.Read_data("OPCTag", value)

        For mCount = 0 To UBound(value) - 1
            ' An empty tag name gets no node.
            If value(mCount) <> "" Then
                With TreeObjNode.Nodes(2)
                    .Nodes.Add(value(mCount))
                    .Nodes.Item(mCount).ImageIndex = 4
                    .Nodes.Item(mCount).SelectedImageIndex = 4
                End With
            End If
        Next

        treeObj.ExpandAll()


        TreeObjNode = Nothing
        xmlRead = Nothing

        Display_OPC_Info = 1
        Exit Function
L0:
        Display_OPC_Info = -1
    End Function

    ''' <summary>
    ''' Loads the project file into the shared connection, group and tag arrays, using group index
    ''' 0. It returns 1 on success and 0 when memory setup, a section read or a save fails. It
    ''' returns 2 or 3 when the tag count is over the LITE or Professional limit, and -1 on a
    ''' runtime error. The arrays are sized from mTagDim, so Loggermain_Load must have set it from
    ''' the license first.
    ''' </summary>
    Public Function Load_OPCLogger_Project(ByVal ProjectName As String) As Integer

        'Loading the OPC Project parameters 
        Dim xmlRead As XML_engine
        Dim value() As String
        Dim Arrayfunc As OPCArrayHandling
        Dim ret As Integer

        On Error GoTo L0

        Load_OPCLogger_Project = 0

        xmlRead = New XML_engine(ProjectName)
        Arrayfunc = New OPCArrayHandling

        Arrayfunc.ArrayMax = mTagDim
        Arrayfunc.ConnectionMax = MAX_OPCSERVER_CONNECTION
        Arrayfunc.GroupMax = MAX_OPC_GROUP

        ' OPC_TagDefine must succeed before the arrays are initialised; a failure shows a message
        ' and returns 0.
        If Arrayfunc.OPC_TagDefine(0) = True Then
            Arrayfunc.Init_ArrayVal(0)
        Else
            MsgBox("Failed to initialise logger memory !", MsgBoxStyle.Critical, "PLC logger error")
            Exit Function
        End If

        ret = xmlRead.Read_data("OPCServer", value)

        If ret <> 1 Then
            Exit Function
        End If

        ' Server values by position, as labelled in Display_OPC_Info: 0 name, 1 node, 2 active.
        ret = Arrayfunc.Save_OPCConnection_Data(value(0), value(1), value(2), 0, 0)

        If ret <> 1 Then
            Exit Function
        End If

        'OPC Group Setting
        ret = xmlRead.Read_data("Group", value)

        If ret <> 1 Then
            Exit Function
        End If

        Arrayfunc.CurrentGroupIndex = 0
        ' The Group section is reordered: value(0) name, value(4) deadband, value(1) update rate,
        ' value(3) active. The description in value(2) is not passed.
        ret = Arrayfunc.SaveGroupData(value(0), value(4), value(1), value(3), 0, 0)

        If ret <> 1 Then
            Exit Function
        End If


        'OPC Tag
        ret = xmlRead.Read_data("OPCTag", value)

        If ret <> 1 Then
            Exit Function
        End If

        ' The tag limit is checked after the server and group are stored. Example: with a LITE
        ' license (LicType 0), a tag array whose UBound is 11 returns 2, while UBound 10 passes.
        ' UBound 10 matches the 11 slots that ReDim OPCTagValue(10) creates in Loggermain_Load.
        If UBound(value) > 10 And LicType = 0 Then
            'Lite Edition
            Return 2
        ElseIf UBound(value) > 100 And LicType = 1 Then
            'Professional Edition
            Return 3
        End If


        Arrayfunc.OPCTagArray = value

        ' The whole tag array is handed over through OPCTagArray before SaveOPCTag stores it.
        ret = Arrayfunc.SaveOPCTag(0, 1)

        If ret <> 1 Then
            Exit Function
        End If

        Load_OPCLogger_Project = 1

        Exit Function
L0:
        Load_OPCLogger_Project = -1
    End Function

    ''' <summary>
    ''' The tree follows the form size with fixed margins, and the form is held to at most 489 by
    ''' 450 pixels. Setting Width or Height here raises Resize again, and that pass finds the size
    ''' within limits.
    ''' </summary>
    Private Sub Loggermain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        treeXML.Width = Me.Width - 8
        treeXML.Height = Me.Height - 80

        If Me.Width > 489 Then
            Me.Width = 489
        End If

        If Me.Height > 450 Then
            Me.Height = 450
        End If

    End Sub

#End Region

    Private Sub mnuTagBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTagBrowse.Click
        PLCTag_view.Show()

    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Terminate_App()
    End Sub

    ''' <summary>
    ''' Saving copies the working file ProTemp.xml from the startup folder to the project path; with
    ''' no current project, the save dialog supplies one. A cancelled dialog returns "-", which is
    ''' reset to empty below.
    ''' </summary>
    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click

        'Save current settings into the project file
        If mCurrProject = "" Then
            mCurrProject = Show_Save()
        End If

        If System.IO.File.Exists(Application.StartupPath & "\ProTemp.xml") = False Or _
                        mCurrProject = "" Then
            MsgBox("Failed to save the project !", MsgBoxStyle.Exclamation, "PLC Logger error")
            Exit Sub
        End If

        mCurrProject = Trim(mCurrProject)

        If mCurrProject = "-" Then
            mCurrProject = ""
            Exit Sub
        End If

        ' The old file is deleted first because File.Copy without the overwrite flag throws when
        ' the target exists.
        If System.IO.File.Exists(mCurrProject) Then
            System.IO.File.Delete(mCurrProject)
        End If


        System.IO.File.Copy(Application.StartupPath & "\ProTemp.xml", mCurrProject)


    End Sub

    ''' <summary>
    ''' mIconHnd is late bound, so any object with an Icon property works, here the tray NotifyIcon.
    ''' A missing file leaves the icon unchanged, and errors are swallowed.
    ''' </summary>
    Public Sub Change_Icon(ByVal Iconfile As String, ByRef mIconHnd As Object)
        On Error GoTo L0

        Dim mIcon As Icon

        If System.IO.File.Exists(Iconfile) = False Then
            Exit Sub
        End If

        mIcon = New Icon(Iconfile)

        mIconHnd.Icon = mIcon

        mIcon = Nothing
        Exit Sub
L0:
        mIcon = Nothing
    End Sub

    ''' <summary>
    ''' Process.Start hands the string to the shell, so a web address opens in the browser, a mailto
    ''' address in the mail client and the PDF manual in its viewer.
    ''' </summary>
    Private Sub OpenURL(ByVal URL As String)
        On Error GoTo L0

        If URL = "" Then
            MsgBox("Unable to load website or file ! ", MsgBoxStyle.Critical, "PLC Logger error")
            Exit Sub
        End If

        System.Diagnostics.Process.Start(URL)
        Exit Sub
L0:
        MsgBox("Error occured while loading website or file ! ", MsgBoxStyle.Critical, "PLC Logger error")
    End Sub

    ''' <summary>
    ''' mIcontime is the ShowBalloonTip timeout; every caller in this class passes 10. The icon is
    ''' passed ByRef but is not replaced here.
    ''' </summary>
    Public Sub Show_TaskIcon_message(ByRef mIcon As NotifyIcon, ByVal datamessages As String, _
                ByVal mIconType As Integer, ByVal mIcontime As Integer, ByVal mTitle As String)
        On Error GoTo L0

        mIcon.BalloonTipTitle = mTitle
        ' mIconType converts to ToolTipIcon, where 1 is Info and 3 is Error. Errors are ignored.
        mIcon.BalloonTipIcon = mIconType
        mIcon.BalloonTipText = datamessages
        mIcon.ShowBalloonTip(mIcontime)
        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Runs once at start. It reads the license to choose the tag capacity, blocks a second LITE
    ''' instance, and loads plcinit.xml into both the panel and the live fields. It then creates the
    ''' working folders and starts the one-second disk timer. If the configuration read fails,
    ''' defaults under the startup folder are used and the settings panel opens without rereading
    ''' the file.
    ''' </summary>
    Private Sub Loggermain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim mLoad As Boolean = False

        Me.WindowState = FormWindowState.Minimized

        LicType = Verify_LicenseVersion(Application.StartupPath & "\PLCLic.licx")

        ' Professional gets 100 as the top index of the tag value arrays, and LITE gets 10. Any
        ' other LicType leaves mTagDim at 0 and the arrays unsized.
        If LicType = 1 Then
            'Professional Edition
            mnuSerial.Enabled = False
            mnuIcon_Serial.Enabled = False
            mTagDim = 100
            ReDim OPCTagValue(mTagDim)
            ReDim OPCTagValueTemp(mTagDim)
        ElseIf LicType = 0 Then
            mnuSerial.Enabled = True
            mnuIcon_Serial.Enabled = True
            mTagDim = 10
            ReDim OPCTagValue(mTagDim)
            ReDim OPCTagValueTemp(mTagDim)
        End If

        ' Only LITE exits on a second instance; a Professional license allows several.
        If Check_AppRun() = 1 Then
            If LicType = 0 Then
                MsgBox("Unable to start multiple instances of PLC Logger under LITE Edition, unless upgrade your PLC Logger to Professional Edition" _
                        & vbCrLf & vbCrLf & "Please contact Brightline Software for assistance.", MsgBoxStyle.Information, "PLC Logger message")
                End
            End If
        End If

        If Read_PLCLogger_Configuration(Application.StartupPath & "\plcinit.xml", True) <> 1 Then
            mDiskMin = MINDISK_STOPLOGGER
            mFolder = Application.StartupPath & "\CSVLog"
            mSQL_Folder = Application.StartupPath & "\SQLLog"
            txtFolder.Text = mFolder
            txtSQLFolder.Text = mSQL_Folder
            txtHD.Text = CStr(mDiskMin)
            chkSpaceMin.Checked = True

            mLoad = True
            MsgBox("PLC logger failed to read the system configuration. Please check and save the logger configuration !", MsgBoxStyle.Critical, "PLC Logger error")
            Show_Config(True, False)
        End If

        ' A stored minimum below MINDISK_STOPLOGGER opens the settings panel, but only when the
        ' defaults branch above has not already opened it.
        If mDiskMin < MINDISK_STOPLOGGER And mLoad = False Then
            Show_Config(True)
            MsgBox("Error found in the OPC logger configuration file !", MsgBoxStyle.Critical, "PLC Logger error")
        End If

        If Directory.Exists(mFolder) = False Then
            Directory.CreateDirectory(mFolder)
        End If

        If Directory.Exists(mSQL_Folder) = False Then
            Directory.CreateDirectory(mSQL_Folder)
        End If

        If Directory.Exists(Application.StartupPath & "\projects") = False Then
            Directory.CreateDirectory(Application.StartupPath & "\projects")
        End If

        mDiskSpace.DiskName = mFolder
        mDiskSpace.DiskLowLimit = mDiskMin

        tmrDisk.Interval = 1000
        tmrDisk.Enabled = True

        'Change the icon
        nIcon.Text = "PLC Logger " & mProductVersion
        Change_Icon(Application.StartupPath & "\Logo.ico", nIcon)
        Show_TaskIcon_message(nIcon, "OPC Logger engine is started.", 1, 10, "PLC Logger " & mProductVersion)

    End Sub

    ''' <summary>
    ''' Returns 1 when more than one process shares this program's module name (this one included),
    ''' 0 otherwise and -1 on an error. Example: a module Logger.exe gives the name Logger, and two
    ''' running copies give a length of 2.
    ''' </summary>
    Private Function Check_AppRun() As Integer
        'Check application is run
        On Error GoTo L0
        Dim arrProcess() As System.Diagnostics.Process
        Dim procName As String
        Dim appName As String

        Check_AppRun = 0
        procName = Diagnostics.Process.GetCurrentProcess.MainModule.ModuleName
        appName = Path.GetFileNameWithoutExtension(procName)

        arrProcess = System.Diagnostics.Process.GetProcessesByName(appName)

        If arrProcess.Length > 1 Then
            Check_AppRun = 1
            Exit Function
        End If


        Exit Function
L0:
        Check_AppRun = -1
    End Function


    ''' <summary>
    ''' Unlike Save, a cancelled dialog restores the previous project path instead of clearing it.
    ''' </summary>
    Private Sub mnuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
        Dim mPrevProject As String = mCurrProject
        mCurrProject = Show_Save()
        If System.IO.File.Exists(Application.StartupPath & "\ProTemp.xml") = False Or _
                        mCurrProject = "" Then
            MsgBox("Failed to save the project !", MsgBoxStyle.Exclamation, "PLC Logger error")
            Exit Sub
        End If

        mCurrProject = Trim(mCurrProject)

        If mCurrProject = "-" Then
            mCurrProject = mPrevProject
            Exit Sub
        End If

        ' The dialog has already asked before an existing file is replaced.
        System.IO.File.Copy(Application.StartupPath & "\ProTemp.xml", mCurrProject, True)
    End Sub

    ''' <summary>
    ''' Returns the chosen path on OK, "-" when the dialog is cancelled, and "" when showing it
    ''' raises an error, so callers can tell a cancel from a failure.
    ''' </summary>
    Private Function Show_Save() As String

        On Error GoTo L0
        Dim ret As System.Windows.Forms.DialogResult
        Show_Save = ""

        diaSave.Title = "Save PLC logger project"
        diaSave.InitialDirectory = Application.StartupPath & "\projects"
        diaSave.Filter = "PLC Logger Project|*.xml|All files|*.*"
        ret = diaSave.ShowDialog()

        If ret = Windows.Forms.DialogResult.No _
                Or ret = Windows.Forms.DialogResult.Cancel Then
            Return "-"
        End If

        Show_Save = diaSave.FileName
        Exit Function
L0:
    End Function

    ''' <summary>
    ''' Stops recording through Start_record, which resets menus, flags, timer and icon, and then
    ''' frees the engine's server resources. Declining leaves logging running.
    ''' </summary>
    Public Sub Confirm_StopLog()
        Dim mResult As MsgBoxResult
        Dim ret As Integer

        mResult = MsgBox("Stop the OPC datalogging ?", vbYesNo Or MsgBoxStyle.Question)

        If mResult = MsgBoxResult.Yes Then
            Start_record(False)

            ret = Logger1.Free_OPCServer_Resource()

            If ret <> 1 Then
            End If

        Else
            Exit Sub
        End If

    End Sub

    Private Sub mnuStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStop.Click

        Confirm_StopLog()

    End Sub

    ''' <summary>
    ''' Only arms the countdown; with mDelay reset to 5, the engine connects on the sixth tmrLog
    ''' tick.
    ''' </summary>
    Public Sub Confirm_startLog()
        Dim mResult As MsgBoxResult

        mResult = MsgBox("Start the OPC datalogging now ?", vbYesNo Or MsgBoxStyle.Question)

        If mResult = MsgBoxResult.Yes Then
            Start_record(True)
        Else
            Exit Sub
        End If
    End Sub

    Private Sub mnuStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStart.Click
        Confirm_startLog()
    End Sub

    ''' <summary>
    ''' Lets the user pick a project, loads it into the shared arrays, shows it in the tree and
    ''' offers to start logging. A failed load or a tag-limit result clears mCurrProject, so no
    ''' project counts as loaded.
    ''' </summary>
    Private Sub mnuLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoad.Click
        Dim mRet As DialogResult
        Dim retSt As Integer
        Dim msgRes As MsgBoxResult

        If Directory.Exists(Application.StartupPath & "\projects") = False Then
            Directory.CreateDirectory(Application.StartupPath & "\projects")
        End If

        diaOpen.Filter = "PLC Logger project|*.xml|All files|*.*"
        diaOpen.InitialDirectory = Application.StartupPath & "\projects"
        diaOpen.Title = "Open PLC Logger project"

        mRet = diaOpen.ShowDialog()

        If mRet = Windows.Forms.DialogResult.Cancel Or _
                    mRet = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        If System.IO.File.Exists(diaOpen.FileName) Then
            'read the config and load to the system
            mCurrProject = diaOpen.FileName
            retSt = Load_OPCLogger_Project(mCurrProject)


            ' Results from Load_OPCLogger_Project: below 1 is a failure, 2 the LITE limit and 3
            ' the Professional limit; only 1 falls through.
            If retSt < 1 Then
                mCurrProject = ""
                MsgBox("Failed to load the PLC Logger project file !", MsgBoxStyle.Exclamation, "PLC Logger error")
                Exit Sub
            ElseIf retSt = 2 Then
                mCurrProject = ""
                MsgBox("This PLC Logger project can not be loaded due to total of OPC tag is more than " & CStr(MAX_OPC_TAG_LITE) & " !" _
                        & vbCrLf & vbCrLf & "PLC Logger (LITE Edition) can monitor up to " & CStr(MAX_OPC_TAG_LITE) _
                        & " OPC tags only. Please contact Brightline Software for assistance.", MsgBoxStyle.Exclamation, "Lite Edition - OPC tags error")
                Exit Sub
            ElseIf retSt = 3 Then
                mCurrProject = ""
                MsgBox("This PLC Logger project can not be loaded due to total of OPC tag is more than " & CStr(MAX_OPC_TAG_PRO) & " !" _
                        & vbCrLf & vbCrLf & "PLC Logger (Professional Edition) can monitor up to " & CStr(MAX_OPC_TAG_PRO) _
                        & " OPC tags only. Please contact Brightline Software for assistance.", MsgBoxStyle.Exclamation, "Lite Edition - OPC tags error")
                Exit Sub
            End If


            Me.Display_OPC_Info(Me.treeXML, mCurrProject)
            mnuCloseProj.Enabled = True
            mnuSave.Enabled = True
            mnuSaveAs.Enabled = True

            msgRes = MsgBox("Start the datalogging now ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)

            If msgRes = MsgBoxResult.Yes Then
                Start_record(True)
            Else
                ' Declining still calls Start_record(False), which puts the menus into the stopped
                ' state and enables Start for the new project.
                Start_record(False)
            End If


        Else
            MsgBox("Failed to locate the PLC Logger project file !", MsgBoxStyle.Exclamation, "PLC Logger error")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Starting resets the mDelay countdown to 5 ticks, locks the project menus and arms tmrLog.
    ''' Stopping unlocks them, disables the timer and reports the StopType reason in a balloon.
    ''' Neither branch releases the OPC engine.
    ''' </summary>
    Public Sub Start_record(ByVal mStart As Boolean, Optional ByVal StopType As Integer = 0)
        'Stop_type: 0 = Stopped by user
        '           1 = Disk space low

        Dim mToolTextmsg As String = ""

        If mStart = True Then
            mDelay = 5
            Enable_menu(1)
            Start_OPCLogData()
            nIcon.Text = "PLC Logger " & mProductVersion & " - Running"
            Change_Icon(Application.StartupPath & "\On.ico", nIcon)
            Show_TaskIcon_message(nIcon, "Datalogging is running. " & vbCrLf & _
                                  "Target OPC Server: " & OPCServerConn(0).Name, 1, 10, "PLC Logger " & mProductVersion)

        Else
            'Stop the datalogging
            Enable_menu(0)
            Stop_OPCLogData()

            nIcon.Text = "PLC Logger " & mProductVersion & " - Stopped by user."
            Change_Icon(Application.StartupPath & "\Off.ico", nIcon)
            ' A StopType other than 0 or 1 leaves the balloon text empty.
            If StopType = 0 Then
                mToolTextmsg = "Datalogging is stopped by user."
            ElseIf StopType = 1 Then
                mToolTextmsg = "Datalogging is stopped due to low disk space."
            End If
            Show_TaskIcon_message(nIcon, mToolTextmsg, 1, 10, "PLC Logger " & mProductVersion)

        End If

    End Sub

    ''' <summary>
    ''' The engine is freed only when logging is running. The shared connection arrays are left as
    ''' they are, and Start stays disabled until another project is loaded.
    ''' </summary>
    Private Sub mnuCloseProj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCloseProj.Click
        Dim mRes As MsgBoxResult
        Dim ret As Integer


        mRes = MsgBox("Close the PLC Logger project ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "PLC Logger")

        If mRes = MsgBoxResult.No Then
            Exit Sub
        Else
            If mLoggerRun = True Then
                Stop_OPCLogData()
                mLoggerRun = False
                ret = Logger1.Free_OPCServer_Resource()
                If ret <> 1 Then
                End If
            End If

            mCurrProject = ""
            Text = "PLC Logger (Main)"
            treeXML.Nodes.Clear()
            mnuCloseProj.Enabled = False
            mnuSave.Enabled = False
            mnuSaveAs.Enabled = False
            mnuStart.Enabled = False
        End If
    End Sub

    Private Sub mnuDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDatabase.Click
        Show_Config(True)

    End Sub

    ''' <summary>
    ''' Returns 1 when minDiskLim is at least MINDISK_STOPLOGGER, 0 when it is lower, and -1 on a
    ''' runtime error. The folder arguments are accepted as given.
    ''' </summary>
    Private Function Check_Config(ByVal CSVLoc As String, ByVal SQLLoc As String, ByVal minDiskLim As Long) As Integer
        On Error GoTo L0
        Dim ret As Integer = 1

        If IsNumeric(minDiskLim) = False Then
            Check_Config = 0
            Exit Function
        End If


        If minDiskLim < MINDISK_STOPLOGGER Then
            ret = 0
        End If

        Check_Config = ret

        Exit Function
L0:
        Check_Config = -1
    End Function

    ''' <summary>
    ''' Validates the panel, asks for confirmation and rewrites plcinit.xml in three steps: create
    ''' the file, then write the folders, then the disk limit and its switch. The live fields and
    ''' the disk monitor change only after all three succeed, so a failed write leaves logging on
    ''' the old settings.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Dim ret As Integer
        Dim mResult As MsgBoxResult
        Dim finalConfig As XML_engine

        ' A non-numeric limit is rejected here, before CLng would throw on it.
        If IsNumeric(txtHD.Text) = False Then
            MsgBox("Invalid configuration entry found !", MsgBoxStyle.Exclamation, "PLC Logger error")
            Exit Sub
        End If

        ret = Check_Config(txtFolder.Text, txtSQLFolder.Text, CLng(txtHD.Text))

        If ret <> 1 Then
            MsgBox("Invalid configuration entry found !", MsgBoxStyle.Exclamation, "PLC Logger error")
            Exit Sub
        End If

        mResult = MsgBox("Save OPC logger configuration ?", vbYesNo Or MsgBoxStyle.Question, "PLC logger configuration")

        If mResult = MsgBoxResult.No Then
            Exit Sub
        Else
            ret = 0
        End If

        finalConfig = New XML_engine(Application.StartupPath & "\plcinit.xml")

        ret = finalConfig.Create_XMLsetting()
        If ret <> 1 Then
            MsgBox("Failed to create the PLC logger configuration file !", MsgBoxStyle.Exclamation, "PLC Logger error")
            Exit Sub
        Else
            ret = finalConfig.Insert_CSVLocation(txtFolder.Text, txtSQLFolder.Text)
            If ret <> 1 Then
                MsgBox("Failed to write the CSV file location in the configuration file !", MsgBoxStyle.Exclamation, "PLC Logger error")
                Exit Sub
            Else
                ret = finalConfig.Insert_MinLogSpace(txtHD.Text, chkSpaceMin.Checked)
                If ret <> 1 Then
                    MsgBox("Failed to write the minimun disk space warning parameters in the configuration file !" _
                            & vbCrLf & vbCrLf & _
                            "Note: Minimun disk space warning limit is " & CStr(MINDISK_STOPLOGGER) & " MBytes.", MsgBoxStyle.Exclamation, "PLC Logger error")
                    Exit Sub
                Else
                    mFolder = txtFolder.Text
                    mSQL_Folder = txtSQLFolder.Text
                    mDiskMin = CLng(txtHD.Text)
                    mDiskMinActive = chkSpaceMin.Checked

                    mDiskSpace.DiskName = mFolder
                    mDiskSpace.DiskLowLimit = mDiskMin


                End If
            End If
        End If


        finalConfig = Nothing
    End Sub

    ''' <summary>
    ''' Returns the version decoded from the license file and this machine's DiskSerialNumber and
    ''' MB_SerialNumber. It returns 0 when the file is missing (the function's default) or the
    ''' decoded value is negative, -2 when the file content is empty or not numeric, and -1 on a
    ''' runtime error. Loggermain_Load treats 1 as Professional and 0 as LITE.
    ''' </summary>
    Public Function Verify_LicenseVersion(ByVal Lic_File As String) As Integer
        Dim myLic As SoftLic
        Dim retRead As String
        Dim Disk_Serial_Num As String
        Dim MB_Serial_Num As String
        Dim mLicVersion As Integer = 0
        Dim i As Integer = 0

        On Error GoTo L0

        myLic = New SoftLic

        If System.IO.File.Exists(Lic_File) = False Then
            Exit Function
        End If

        retRead = myLic.Read_LicFile(Lic_File)

        If retRead = "" Or IsNumeric(retRead) = False Then
            i = -2
            Verify_LicenseVersion = i
            Exit Function
        End If

        Disk_Serial_Num = myLic.DiskSerialNumber()
        MB_Serial_Num = myLic.MB_SerialNumber()

        ' The two serial numbers are joined with an underscore, and the file content is passed as
        ' an integer.
        mLicVersion = myLic.Decode_LicVersion(Disk_Serial_Num & "_" & MB_Serial_Num, CInt(retRead))

        If mLicVersion < 0 Then
            MsgBox("Failed to verify software version !", MsgBoxStyle.Critical, "PLC Logger error")
            Exit Function
        Else
            i = mLicVersion
        End If

        Verify_LicenseVersion = i

        myLic = Nothing

        Exit Function
L0:
        Verify_LicenseVersion = -1
    End Function

    ''' <summary>
    ''' Fills the settings panel from the CSVLogging and LogSpace sections, using default folders
    ''' under the startup folder for empty entries. With RefreshPara set, the values are also copied
    ''' into mFolder, mSQL_Folder, mDiskMin and mDiskMinActive. Without it only the panel changes,
    ''' except that a raised disk limit also sets mDiskMin. It returns 1 only when both sections are
    ''' read and the limit is numeric, 0 otherwise, and -1 on a runtime error.
    ''' </summary>
    Public Function Read_PLCLogger_Configuration(ByVal filename As String, _
                        Optional ByVal RefreshPara As Boolean = False) As Integer
        Dim ret As Integer = 0
        Dim Configdata() As String
        Dim finalConfig As XML_engine

        On Error GoTo L0

        finalConfig = New XML_engine(filename)

        If finalConfig.Read_data("CSVLogging", Configdata) = 1 Then
            'CSV file locations
            If Configdata(0) <> "" Then
                txtFolder.Text = Configdata(0)
            Else
                txtFolder.Text = Application.StartupPath & "\CSVLog"
            End If

            If Configdata(1) <> "" Then
                txtSQLFolder.Text = Configdata(1)
            Else
                txtSQLFolder.Text = Application.StartupPath & "\SQLLog"
            End If

            If RefreshPara = True Then
                mFolder = txtFolder.Text
                mSQL_Folder = txtSQLFolder.Text
            End If

            If finalConfig.Read_data("LogSpace", Configdata) = 1 Then
                If IsNumeric(Configdata(0)) = False Then
                    Exit Function
                End If

                ' A limit not above MINDISK_STOPLOGGER is raised to it. A larger value is rounded
                ' to a whole number by CLng, so 1500.7 becomes 1501.
                If CDbl(Configdata(0)) > MINDISK_STOPLOGGER Then
                    txtHD.Text = CStr(CLng(Configdata(0)))
                Else
                    txtHD.Text = CStr(MINDISK_STOPLOGGER)
                    mDiskMin = MINDISK_STOPLOGGER
                End If
                If RefreshPara = True Then
                    mDiskMin = CLng(txtHD.Text)
                End If

                ' CBool accepts True or False text and numbers; any other text raises an error,
                ' and the function returns -1.
                If CBool(Configdata(1)) = True Then
                    chkSpaceMin.Checked = True
                Else
                    chkSpaceMin.Checked = False
                End If

                If RefreshPara = True Then
                    mDiskMinActive = chkSpaceMin.Checked
                End If

                ret = 1
            End If

        End If

        finalConfig = Nothing
        Read_PLCLogger_Configuration = ret

        Exit Function
L0:
        Read_PLCLogger_Configuration = -1

    End Function

    ''' <summary>
    ''' mView True swaps the tree for the settings panel and disables the main menus, so the project
    ''' and logging menus cannot be used while editing. mRDConfig False keeps values already placed
    ''' in the text boxes, as Loggermain_Load does after a failed read. mView False restores the
    ''' tree and menus and clears txtFolder.
    ''' </summary>
    Public Sub Show_Config(ByVal mView As Boolean, Optional ByVal mRDConfig As Boolean = True)
        'Show configuration form

        If mView = True Then
            'Click event

            mConfig = 1
            If mRDConfig = True Then
                Read_PLCLogger_Configuration(Application.StartupPath & "\plcinit.xml")
            End If
            treeXML.Visible = False
            lblConfig.Visible = True
            grpFolder.Visible = True
            grpOptions.Visible = True
            cmdApply.Visible = True
            cmdCancel.Visible = True
            mnuActionMain.Enabled = False
            mnuEdit.Enabled = False
            mnuFile.Enabled = False
            mnuAction.Enabled = False
            mnuShowMain.Enabled = False
        Else
            'Cancel event

            mConfig = 0
            treeXML.Visible = True
            lblConfig.Visible = False
            grpFolder.Visible = False
            grpOptions.Visible = False
            cmdApply.Visible = False
            cmdCancel.Visible = False
            txtFolder.Text = ""
            mnuActionMain.Enabled = True
            mnuEdit.Enabled = True
            mnuFile.Enabled = True
            mnuAction.Enabled = True
            mnuShowMain.Enabled = True
        End If


    End Sub


    ''' <summary>
    ''' Discards edits by rereading plcinit.xml into the panel without the refresh flag. The panel
    ''' stays open when the file is missing or cannot be read.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If System.IO.File.Exists(Application.StartupPath & "\plcinit.xml") = False Then
            MsgBox("The PLC Logger configuration file does not exist !", MsgBoxStyle.Critical, "PLC Error")
            Exit Sub
        End If

        If Read_PLCLogger_Configuration(Application.StartupPath & "\plcinit.xml", False) <> 1 Then
            MsgBox("Invalid PLC Logger configuration file  !", MsgBoxStyle.Critical, "PLC Error")
            Exit Sub
        End If

        Show_Config(False)

    End Sub

    Private Sub mnuIconStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIconStart.Click
        Confirm_startLog()
    End Sub

    Private Sub mnuIconStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIconStop.Click
        Confirm_StopLog()
    End Sub

    Private Sub mnuIconExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIconExit.Click
        Terminate_App()
    End Sub

    ''' <summary>
    ''' The interval text box can be edited only while its option is selected.
    ''' </summary>
    Private Sub rdInterval_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdInterval.CheckedChanged
        If rdInterval.Checked Then
            txtInterval.Enabled = True
        Else
            txtInterval.Enabled = False
        End If
    End Sub

    Private Sub cmdFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFolder.Click
        fldBrowser.Description = "Select OPC datalogging file location :"

        If fldBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtFolder.Text = fldBrowser.SelectedPath
        End If

    End Sub

    Private Sub cmdSQLFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSQLFolder.Click
        fldBrowser.Description = "Select SQL file location :"

        If fldBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtSQLFolder.Text = fldBrowser.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' A light green background marks an empty folder entry. Spaces become underscores, so typing
    ''' C:\My Logs leaves C:\My_Logs in the box.
    ''' </summary>
    Private Sub txtFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFolder.TextChanged
        Dim mFolder As String = txtFolder.Text

        If mFolder = "" Then
            txtFolder.BackColor = Color.LightGreen
        Else
            txtFolder.BackColor = Color.White
        End If

        ' Setting Text fires TextChanged again; the second pass finds no spaces and stops.
        txtFolder.Text = mFolder.Replace(" ", "_")
    End Sub

    ''' <summary>
    ''' Applies the same rules as txtFolder_TextChanged to the SQL folder.
    ''' </summary>
    Private Sub txtSQLFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSQLFolder.TextChanged
        Dim mSQL As String = txtSQLFolder.Text

        If mSQL = "" Then
            txtSQLFolder.BackColor = Color.LightGreen
        Else
            txtSQLFolder.BackColor = Color.White
        End If

        txtSQLFolder.Text = mSQL.Replace(" ", "_")
    End Sub

    ''' <summary>
    ''' Light green marks an empty, non-numeric or too small limit. Here the entry is only coloured;
    ''' cmdApply_Click decides whether it is accepted.
    ''' </summary>
    Private Sub txtHD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHD.TextChanged
        'Check the disk space & indicate to colorize

        If txtHD.Text = "" Or IsNumeric(txtHD.Text) = False Then
            txtHD.BackColor = Color.LightGreen
            Exit Sub
        End If

        If CInt(txtHD.Text) < MINDISK_STOPLOGGER Then
            txtHD.BackColor = Color.LightGreen
        Else
            txtHD.BackColor = Color.White
        End If

    End Sub

    ''' <summary>
    ''' Runs every second once Loggermain_Load starts it. It refreshes free space and stops logging
    ''' when free space falls to mDiskMin while the check is active. It also counts ticks for the
    ''' low-space balloon and keeps the form hidden in the tray while mHide is set.
    ''' </summary>
    Private Sub tmrDisk_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDisk.Tick
        'Check the disk space & indicate to colorize

        mCurrDiskSpace = mDiskSpace.GetFreeDiskSpace(0)
        st_Disk.Text = "Disk space: " & mCurrDiskSpace & " MBytes."
        ' The figure shown as required is a tenth of the current free space. Example: with 20000
        ' MB free it shows 2,000 MBytes.
        st_MinDiskSpace.Text = "Min. disk space required : " & Format((CLng(mCurrDiskSpace) * (0.1)), "#,#") _
                        & " MBytes."

        If mDiskMinActive = True Then
            mDiskSpace.Check_Low_Space()

            ' Example: with mDiskMin 500, a reading of 500 MB stops logging with StopType 1 and
            ' frees the engine. Later ticks skip this because mLoggerRun is then False.
            If mLoggerRun = True And CLng(mCurrDiskSpace) <= mDiskMin Then

                Start_record(False, 1)

                If Logger1.Free_OPCServer_Resource() <> 1 Then
                End If

            End If

        End If

        If mConfig = 1 Then
            lblDiskSpace.Text = mCurrDiskSpace & " MBytes"
        End If

        ' DiskLow resets this counter, so the low-space balloon appears at most once every 50
        ' ticks.
        mLowDiskCount = mLowDiskCount + 1

        ' While the form is hidden, the show menu is enabled so the user can bring it back; while
        ' it is shown, the menu is disabled. Each branch acts only when the menu state disagrees
        ' with mHide, so the form is hidden once and not on every tick.
        If mHide = True And mnuShowMain.Enabled = False Then
            mnuShowMain.Enabled = True
            Me.WindowState = FormWindowState.Minimized
            Me.Hide()
        ElseIf mHide = False And mnuShowMain.Enabled = True Then
            mnuShowMain.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Handles DiskSpace_Low from mDiskSpace. It warns only while logging runs and at least 50
    ''' ticks after the previous warning; the stop itself is done by tmrDisk_Tick.
    ''' </summary>
    Private Sub DiskLow(ByVal DiskSpace As String) Handles mDiskSpace.DiskSpace_Low
        'Raise low disk space event

        If mLoggerRun = True And mLowDiskCount >= 50 Then
            Show_TaskIcon_message(nIcon, "Low disk space (" & DiskSpace & " Mbytes)." & vbCrLf & vbCrLf & "Warning: Datalogging will be stopped if disk space is lower than minimun disk space required.", 3, 10, "PLC Logger " & mProductVersion)
            mLowDiskCount = 0

        End If

    End Sub

    ''' <summary>
    ''' Clearing mHide stops tmrDisk_Tick from hiding the form again; the next tick disables this
    ''' menu item.
    ''' </summary>
    Private Sub mnuShowMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowMain.Click
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        mHide = False
    End Sub

    ''' <summary>
    ''' Double-clicking the tray icon restores the window the same way the show menu does.
    ''' </summary>
    Private Sub nIcon_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nIcon.MouseDoubleClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        mHide = False
    End Sub


    Private Sub mnuWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWebsite.Click
        OpenURL(DEVELOPER_SITE)
    End Sub

    Private Sub mnuUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdates.Click
        OpenURL(CHK_PRODUCT_SITE)
    End Sub


    Private Sub mnuIcoWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIcoWebsite.Click
        OpenURL(DEVELOPER_SITE)
    End Sub

    Private Sub mnuIcoUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIcoUpdate.Click
        OpenURL(CHK_PRODUCT_SITE)
    End Sub

    Private Sub mnuIcoEMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIcoEMail.Click
        OpenURL(DEVELOPER_EMAIL)
    End Sub

    Private Sub mnuEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEmail.Click
        OpenURL(DEVELOPER_EMAIL)
    End Sub

    ''' <summary>
    ''' Shows the default form instance, so repeated clicks reuse the same window.
    ''' </summary>
    Private Sub mnuSoftware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSoftware.Click
        frmVersion.Show()
    End Sub

    Private Sub mnuIcoVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIcoVersion.Click
        frmVersion.Show()
    End Sub

    ''' <summary>
    ''' Reachable only while the serial menu is enabled, which Loggermain_Load and Enable_menu allow
    ''' for LITE.
    ''' </summary>
    Private Sub mnuSerial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSerial.Click
        frmUpgrade.Show()
    End Sub

    Private Sub mnuIcon_Serial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIcon_Serial.Click
        frmUpgrade.Show()
    End Sub


    Private Sub mnuLicAgree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLicAgree.Click
        frmLicAgree.Show()
    End Sub

    Private Sub mnuIcoLic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIcoLic.Click
        frmLicAgree.Show()
    End Sub

    ''' <summary>
    ''' USERMANUAL points to the PDF in the startup folder; OpenURL shows an error box if the file
    ''' cannot be opened.
    ''' </summary>
    Private Sub UserManualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserManualToolStripMenuItem.Click
        OpenURL(USERMANUAL)
    End Sub

    Private Sub UserManualToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserManualToolStripMenuItem1.Click
        OpenURL(USERMANUAL)
    End Sub
End Class
