<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' These tests drive the program's real forms through UI.Run, so every step runs on the one thread
''' that owns the forms. They share the program's global state (LicType, mDiskMin, mDiskMinActive,
''' OPCTagConn, OPCTagValue) and its default form instances, which is why the assembly turns off
''' parallel test runs. Dispose returns that state to a fresh main window after each test.
''' </summary>
Public Class PLCLoggerTests
    Implements IDisposable

    ''' <summary>
    ''' Stops logging, and closes the main window while the display is there, with the tray icons
    ''' that each balloon leaves behind; Mono keeps their windows open until they are disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The cleanup runs on the UI worker because the forms and their native windows belong to
        ' that thread.
        UI.Run(Sub()
                   ' Logging is stopped only while the Stop item is enabled; its confirmation box
                   ' gets the UI module's default Yes, so the next test does not start against a
                   ' running logger.
                   If PLC_Logger.My.MyProject.Forms.Loggermain.mnuStop.Enabled Then PLC_Logger.My.MyProject.Forms.Loggermain.mnuStop.PerformClick()
                   ' Setting a My.Forms default instance to Nothing disposes it, and the next read
                   ' builds a new Loggermain, so each test starts from an unconfigured window
                   ' object.
                   PLC_Logger.My.MyProject.Forms.Loggermain = Nothing
                   ' The internal Hwnd type keeps every native window of the Forms implementation
                   ' in its static "windows" Hashtable; reflection is the only way to reach it.
                   Dim hwnd As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.Hwnd")
                   Dim windows As ICollection = CType(hwnd.GetField("windows", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing), Hashtable).Values
                   ' The values are copied with ToList before any disposal, because disposing an
                   ' icon removes its entry from the same table. Only controls whose type is named
                   ' NotifyIconWindow are kept.
                   For Each window As Control In windows.Cast(Of Object)().ToList().Select(Function(w) Control.FromHandle(CType(hwnd.GetProperty("Handle").GetValue(w), IntPtr))).Where(Function(c) c IsNot Nothing AndAlso c.GetType().Name = "NotifyIconWindow").ToList()
                       ' The window's private "owner" field is the NotifyIcon that created it;
                       ' disposing the icon is what closes that window.
                       CType(window.GetType().GetField("owner", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(window), NotifyIcon).Dispose()
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub FirstStartRunsAsLiteShowsTheConfigurationDefaultsAndMakesTheFolders()
        UI.Run(Sub()
                   ' This start has no configuration to read, so the program falls back to its
                   ' defaults and reports the failed read.
                   Dim main As Loggermain = App.Start(configured:=False)
                   ' Lite is the edition without a licence, and it caps the tag array at 10.
                   Assert.Equal(CInt(LICENSE_TYPE.Lite), LicType)
                   Assert.Equal(10, main.mTagDim)
                   Assert.Contains("PLC logger failed to read the system configuration. Please check and save the logger configuration !", UI.Messages)
                   ' mConfig is 1 after the failed read. The next test shows it becoming 0 after
                   ' Cancel.
                   Assert.Equal(1, main.mConfig)
                   Assert.Equal(App.Folder & "\CSVLog", main.txtFolder.Text)
                   Assert.Equal(App.Folder & "\SQLLog", main.txtSQLFolder.Text)
                   Assert.Equal("10", main.txtHD.Text)
                   ' The first start creates all three working folders under App.Folder.
                   For Each name As String In {"CSVLog", "SQLLog", "projects"}
                       Assert.True(Directory.Exists(App.InFolder(name)), name)
                   Next
                   ' The tray icon and its balloon are already set when Start returns, before the
                   ' form hides itself.
                   Assert.True(main.nIcon.Visible)
                   Assert.Equal("OPC Logger engine is started.", main.nIcon.BalloonTipText)
                   ' The form goes to the tray at the first tick of the disk timer.
                   Assert.True(UI.Pump(3, Function() Not main.Visible))
               End Sub)
    End Sub

    <Fact>
    Public Sub ConfigurationApplyRefusesBadMinimumsWritesTheFileAndCancelReloadsIt()
        UI.Run(Sub()
                   Dim main As Loggermain = App.Start(configured:=False)
                   ' "abc" is not a number and 5 is refused as a minimum, while 50 is accepted
                   ' below. Each refusal shows the same message and saves nothing.
                   For Each bad As String In {"abc", "5"}
                       main.txtHD.Text = bad
                       main.cmdApply.PerformClick()
                       Assert.Equal("Invalid configuration entry found !", UI.Messages.Last())
                   Next
                   ' Neither refused entry wrote the configuration file.
                   Assert.False(File.Exists(App.InFolder("plcinit.xml")))

                   main.txtHD.Text = "50"
                   main.chkSpaceMin.Checked = True
                   main.cmdApply.PerformClick()
                   ' The save question is answered Yes by default, so Apply writes plcinit.xml and
                   ' sets the globals mDiskMin and mDiskMinActive.
                   Assert.Equal("Save OPC logger configuration ?", UI.Messages.Last())
                   Assert.Equal(50, mDiskMin)
                   Assert.True(mDiskMinActive)

                   main.txtHD.Text = "99"
                   ' Cancel throws away the unsaved 99 and puts back the saved 50.
                   main.cmdCancel.PerformClick()
                   Assert.Equal("50", main.txtHD.Text)
                   Assert.Equal(0, main.mConfig)

                   ' A new start reads the file that Apply wrote.
                   UI.Messages.Clear()
                   ' Clearing the default instance makes the next read construct a new form, and
                   ' that form loads the file Apply wrote.
                   PLC_Logger.My.MyProject.Forms.Loggermain = Nothing
                   main = PLC_Logger.My.MyProject.Forms.Loggermain
                   main.Show()
                   ' No message box means the configuration read succeeded this time.
                   Assert.Empty(UI.Messages)
                   Assert.Equal("50", main.txtHD.Text)
                   ' The Database page fills lblDiskSpace only as messages are pumped, so the test
                   ' polls for up to 3 seconds.
                   main.mnuDatabase.PerformClick()
                   Assert.True(UI.Pump(3, Function() main.lblDiskSpace.Text.EndsWith(" MBytes")))
               End Sub)
    End Sub

    ''' <summary>
    ''' ListBox has no public way to raise DoubleClick. The protected Control.OnDoubleClick is
    ''' invoked by reflection after selecting the row, so the program's handler sees the same
    ''' selection a user's double click would leave.
    ''' </summary>
    Private Shared Sub DoubleClick(ByVal list As ListBox, ByVal index As Integer)
        list.SelectedIndex = index
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(list, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Turns the list into strings so it can be compared with an array in one assertion.
    ''' </summary>
    Private Shared Function Items(ByVal list As ListBox) As String()
        Return list.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
    End Function

    ''' <summary>
    ''' Flattens a tree depth first. Siblings are joined by commas and children go in brackets after
    ''' their parent; for example, Line1 with child Motor, beside Plant, gives "Line1(Motor),Plant".
    ''' </summary>
    Private Shared Function Tree(ByVal nodes As TreeNodeCollection) As String
        Return String.Join(",", nodes.Cast(Of TreeNode)().Select(Function(n) n.Text & If(n.Nodes.Count > 0, "(" & Tree(n.Nodes) & ")", "")))
    End Function

    <Fact>
    Public Sub TagBrowserConnectsBrowsesAddsTagsWithinTheLiteLimitAndAppliesTheProject()
        UI.Run(Sub()
                   Dim main As Loggermain = App.Start()
                   ' The simulated server offers a three-level tag, a two-level tag and the ten
                   ' tags from TenTags(0), so the browser has branches of different depth.
                   App.SimServer("Sim.Server.1", {"Line1.Motor.Speed=1200", "Plant.Temp=21"}.Concat(App.TenTags(0)).ToArray())
                   main.mnuTagBrowse.PerformClick()
                   ' The click creates the default PLCTag_view instance, and the test then reads
                   ' it back.
                   Dim view As PLCTag_view = PLC_Logger.My.MyProject.Forms.PLCTag_view
                   view.cmdRefresh.PerformClick()
                   Assert.Equal({"Sim.Server.1"}, Items(view.lstOPC))
                   view.lstOPC.SelectedIndex = 0
                   view.cmdConnectOPC.PerformClick()
                   Assert.True(view.cmdDisconnect.Enabled)

                   view.OPCGroupName.Text = "Group1"
                   view.GroupUpdateRate.Text = "100"
                   view.AddOPCGroup.PerformClick()
                   ' After the group is added, only the top-level branches are shown.
                   Assert.Equal("Line1,Plant", Tree(view.treeTag.Nodes))
                   view.treeTag.SelectedNode = view.treeTag.Nodes(0)
                   ' Selecting Line1 loads its child branch Motor. Only the first 12 characters
                   ' are compared, exactly "Line1(Motor)", so the rest of the tree string is not
                   ' checked.
                   Assert.Equal("Line1(Motor)", Tree(view.treeTag.Nodes).Substring(0, 12))
                   view.treeTag.SelectedNode = view.treeTag.Nodes(0).Nodes(0)
                   ' Leaves of the selected branch are listed in lstTagId, not in the tree.
                   Assert.Equal({"Speed"}, Items(view.lstTagId))
                   DoubleClick(view.lstTagId, 0)
                   ' A second double click on the same leaf is refused as a duplicate.
                   DoubleClick(view.lstTagId, 0)
                   Assert.StartsWith("The indentical OPC tag found in the OPC server group !", UI.Messages.Last())

                   ' Removing the group takes its tags, and with them Apply.
                   view.RemoveOPCGroup.PerformClick()
                   ' Removing the group clears the tree and its chosen tags, leaving nothing to
                   ' apply.
                   Assert.Equal(0, view.treeTag.Nodes.Count)
                   Assert.False(view.cmdApply.Enabled)
                   view.AddOPCGroup.PerformClick()
                   view.treeTag.SelectedNode = view.treeTag.Nodes(0)
                   ' i runs 0 to 10, so there are eleven double clicks on rows 0 to 9 and then row
                   ' 0 again. The last click is reported as over the Lite limit, not as a
                   ' duplicate, so the limit check comes first.
                   For i As Integer = 0 To 10
                       DoubleClick(view.lstTagId, i Mod 10)
                   Next
                   Assert.StartsWith("The OPC tags to be monitored can not  exceed the maximun tag limit of 10 under LITE Edition.", UI.Messages.Last())
                   ' Exactly ten tags were kept: Line1.T1 to Line1.T10.
                   Assert.Equal(10, view.lstAddTag.Items.Count)
                   view.lstAddTag.SelectedIndex = 0
                   view.cmdremove.PerformClick()
                   ' Removing row 0 (Line1.T1) moves Line1.T2 to the top.
                   Assert.Equal("Line1.T2", Items(view.lstAddTag)(0))

                   ' The queued No answers the start question, so Apply only writes the project
                   ' and closes the browser.
                   UI.Answers.Enqueue(DialogResult.No)
                   view.cmdApply.PerformClick()
                   Assert.Equal("Do you want to start OPC datalogging now ?", UI.Messages.Last())
                   Assert.True(view.IsDisposed)
                   Dim project As String = File.ReadAllText(App.InFolder("ProTemp.xml"))
                   Assert.Contains("<OPCServerName>Sim.Server.1</OPCServerName>", project)
                   Assert.Contains("<Name>Line1.T9</Name>", project)
                   ' The main tree shows the connection, the group with the rate typed above, and
                   ' the nine remaining tags.
                   Assert.Equal("OPC Server(Connection(Name: Sim.Server.1,Node: ,Active: True),Group(Name: Group1,Update rate: 100 ms,Description: ,Active: True,Deadband: 0 %),OPC tag(" &
                                "Line1.T2,Line1.T3,Line1.T4,Line1.T5,Line1.T6,Line1.T7,Line1.T8,Line1.T9,Line1.T10))", Tree(main.treeXML.Nodes))
               End Sub)
    End Sub

    ''' <summary>
    ''' Ten names, Line1.T1 to Line1.T10, which is exactly the Lite limit.
    ''' </summary>
    Private Shared ReadOnly TenTagNames As String() = Enumerable.Range(1, 10).Select(Function(i) "Line1.T" & i).ToArray()
    ''' <summary>File, Open and Save As look in the folder projects; the tests type only the file name.</summary>
    Private Shared ReadOnly Project1 As String = Path.Combine(App.Folder, "projects", "p1.xml")

    <Fact>
    Public Sub SaveAndSaveAsCopyTheAppliedProjectToTheProjectFile()
        UI.Run(Sub()
                   Dim main As Loggermain = App.Start()
                   ' App.Project writes a project file holding the given tags and returns its
                   ' path. Here it stands in for the project last applied, ProTemp.xml.
                   Dim applied As String = App.Project(App.InFolder("ProTemp.xml"), "Line1.T1")
                   App.Open(main, App.Project(Project1, "Line1.T2"), startNow:=False)
                   ' Save writes the applied project over the open project's file; the file's own
                   ' Line1.T2 content is replaced by the Line1.T1 content.
                   main.mnuSave.PerformClick()
                   Assert.Equal(File.ReadAllText(applied), File.ReadAllText(Project1))

                   ' The file is in the projects folder that the dialog opens in, so
                   ' UI.AnswerFileDialog confirms it rather than cancelling.
                   Dim saveAs As String = App.InFolder("projects/p2.xml")
                   UI.AnswerFileDialog(main.diaSave, saveAs)
                   main.mnuSaveAs.PerformClick()
                   Assert.Equal("p2.xml", Path.GetFileName(main.mCurrProject))
                   Assert.Equal(File.ReadAllText(applied), File.ReadAllText(saveAs))

                   ' Save As onto an existing project replaces it once the dialog's question is
                   ' answered; a cancelled Save As keeps the project, which Save then saves.
                   App.Project(Project1, "Line1.T2")
                   ' Saving onto an existing file raises the dialog's replace question, which is
                   ' answered Yes by default.
                   UI.AnswerFileDialog(main.diaSave, Project1)
                   main.mnuSaveAs.PerformClick()
                   Assert.Equal(File.ReadAllText(applied), File.ReadAllText(Project1))
                   ' This folder differs from the dialog's initial folder, so the UI module
                   ' presses Cancel and nothing is saved.
                   UI.AnswerFileDialog(main.diaSave, "/elsewhere/p3.xml")
                   main.mnuSaveAs.PerformClick()
                   ' A cancelled Save As leaves mCurrProject on p1.xml, which the following Save
                   ' then overwrites.
                   Assert.Equal(Project1, main.mCurrProject)
                   App.Project(Project1, "Line1.T2")
                   main.mnuSave.PerformClick()
                   Assert.Equal(File.ReadAllText(applied), File.ReadAllText(Project1))
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenShowsTheProjectAndOffersToStartButRefusesMoreTagsThanTheEditionAllows()
        UI.Run(Sub()
                   Dim main As Loggermain = App.Start()
                   ' Eleven tags is one more than the Lite edition allows.
                   App.Open(main, App.Project(App.InFolder("projects/big.xml"), TenTagNames.Concat({"Line1.T11"}).ToArray()), startNow:=False)
                   Assert.StartsWith("This PLC Logger project can not be loaded due to total of OPC tag is more than 10 !", UI.Messages.Last())
                   ' The refused project does not become the current one.
                   Assert.Equal("", main.mCurrProject)

                   App.Open(main, App.Project(Project1, TenTagNames), startNow:=False)
                   Assert.Equal("Start the datalogging now ?", UI.Messages.Last())
                   Assert.Equal(Project1, main.mCurrProject)
                   Assert.EndsWith("OPC tag(" & String.Join(",", TenTagNames) & "))", Tree(main.treeXML.Nodes))
                   Assert.True(main.mnuStart.Enabled)
                   ' OPCTagConn(0).Name counts from 0, so index 9 is the tenth tag.
                   Assert.Equal("Line1.T10", OPCTagConn(0).Name(9))
               End Sub)
    End Sub

    ''' <summary>Opens the tag browser on the open project and waits until it lists the project's tags.</summary>
    Private Shared Function EditProject(ByVal main As Loggermain, ByVal tags As Integer) As PLCTag_view
        ' The browser opened on a current project lists that project's tags only as messages are
        ' pumped, so callers wait on the expected count.
        main.mnuTagBrowse.PerformClick()
        Dim view As PLCTag_view = PLC_Logger.My.MyProject.Forms.PLCTag_view
        Assert.True(UI.Pump(5, Function() view.lstAddTag.Items.Count = tags))
        Return view
    End Function

    <Fact>
    Public Sub EditingTheOpenProjectConnectsToItsServerAndOverwritesTheProjectFile()
        UI.Run(Sub()
                   Dim main As Loggermain = App.Start()
                   ' The server offers only the ten Line1 tags, so the edited project's tree has a
                   ' single branch.
                   App.SimServer("Sim.Server.1", App.TenTags(0))
                   App.Open(main, App.Project(Project1, "Line1.T1", "Line1.T2", "Line1.T3"), startNow:=False)
                   Dim view As PLCTag_view = EditProject(main, 3)
                   ' When a project is open, the browser opens in edit mode with this title.
                   Assert.Equal("PLC Logger Project Edit", view.Text)
                   Assert.Equal("Line1", Tree(view.treeTag.Nodes))

                   view.lstAddTag.SelectedIndex = 0
                   view.cmdremove.PerformClick()
                   ' The queued answers are used in order: Yes to overwrite the project file, then
                   ' No to starting logging.
                   UI.Answers.Enqueue(DialogResult.Yes)
                   UI.Answers.Enqueue(DialogResult.No)
                   view.cmdApply.PerformClick()
                   Assert.Contains("Do you want to overwrite current PLC logger project now ?", UI.Messages)
                   Dim project As String = File.ReadAllText(Project1)
                   Assert.DoesNotContain("Line1.T1<", project)
                   Assert.Contains("<Name>Line1.T3</Name>", project)
                   ' UI.Field searches base types for the private field; after Apply the browser
                   ' holds no server connection.
                   Assert.Null(UI.Field(view, "_ConnectedOPCServer"))
               End Sub)
    End Sub

    ''' <summary>Opens a project of the ten tags and starts logging; the connection comes after the start delay.</summary>
    Private Shared Function StartLogging(Optional ByVal main As Loggermain = Nothing) As Loggermain
        ' A new main window is started only when the caller does not pass one in.
        If main Is Nothing Then main = App.Start()
        App.SimServer("Sim.Server.1", App.TenTags(0))
        ' startNow:=True answers the start question with Yes, so logging begins at once.
        App.Open(main, App.Project(Project1, TenTagNames), startNow:=True)
        Assert.True(main.mnuStop.Enabled)
        ' Ten rows, one for each tag's first value, show that the delayed connection has been made
        ' and values are being written.
        Assert.True(UI.Pump(15, Function() App.CsvRows().Sum(Function(rows) rows.Length) >= 10), "no rows logged")
        Assert.Equal("PLC Logger - Sim.Server.1", main.Text)
        Return main
    End Function

    ''' <summary>Changes every value once and waits long enough for the logger to see it.</summary>
    Private Shared Function RowsAfterAChange(ByVal value As Integer) As Integer
        ' Every tag gets a new value, and one second of pumping gives the logger time to write the
        ' rows. The result is the total number of rows in all CSV files.
        App.SimValues("Sim.Server.1", App.TenTags(value))
        UI.Pump(1)
        Return App.CsvRows().Sum(Function(rows) rows.Length)
    End Function

    <Fact>
    Public Sub LoggingWritesEachChangeToTheCsvFileAndTheTagValuesAndStartsANewFileAfterAbout150Rows()
        UI.Run(Sub()
                   Dim main As Loggermain = StartLogging()
                   ' The first row holds the quoted tag name, the value 0, the quality 192 and a
                   ' quoted non-empty last field. The tag can be any of the ten, since the first
                   ' batch has no set order.
                   Assert.Matches("^""Line1\.T([1-9]|10)"",0,192,""[^""]+""$", App.CsvRows()(0)(0))
                   ' OPCTagValue counts from 1 here, so index 1 is Line1.T1, unlike
                   ' OPCTagConn(0).Name(9).
                   Assert.Equal({"Line1.T1", "0", "192", "True"}, {OPCTagValue(1).Name, OPCTagValue(1).ItemValue, CStr(OPCTagValue(1).Qualities), CStr(OPCTagValue(1).Active)})

                   Dim value As Integer = 0
                   ' Each poll changes all ten values and pumps 0.15 s, until a second CSV file
                   ' exists or 20 s pass.
                   Assert.True(UI.Pump(20, Function()
                                               value += 1
                                               App.SimValues("Sim.Server.1", App.TenTags(value))
                                               UI.Pump(0.15)
                                               Return App.CsvRows().Count >= 2
                                           End Function), "no second file")
                   ' The first batch opens the file without being counted, as every later file's does.
                   Assert.Equal(170, App.CsvRows()(0).Length)
                   ' Line1.T10 now holds a changed value, so the values shown follow the logged
                   ' ones.
                   Assert.NotEqual("0", OPCTagValue(10).ItemValue)
               End Sub)
    End Sub

    <Fact>
    Public Sub WhileLoggingTwoOrMoreCsvFilesAreExportedToTheSqlFolder()
        UI.Run(Sub()
                   Dim main As Loggermain = App.Start()
                   ' Two older CSV files, their last access set a minute back, are the files
                   ' waiting to be exported.
                   For Each name As String In {"old1.csv", "old2.csv"}
                       File.WriteAllText(App.InFolder("CSVLog/" & name), name)
                       File.SetLastAccessTime(App.InFolder("CSVLog/" & name), Date.Now.AddMinutes(-1))
                   Next
                   StartLogging(main)
                   ' And evaluates both sides; the poll succeeds only once both files are in
                   ' SQLLog.
                   Assert.True(UI.Pump(10, Function() File.Exists(App.InFolder("SQLLog/old1.csv")) And File.Exists(App.InFolder("SQLLog/old2.csv"))))
                   ' The export moves the files: the source copy is gone.
                   Assert.False(File.Exists(App.InFolder("CSVLog/old1.csv")))
               End Sub)
    End Sub

    <Fact>
    Public Sub StoppingReleasesTheServerAndTheProjectCanThenBeClosed()
        UI.Run(Sub()
                   Dim main As Loggermain = StartLogging()
                   ' The project cannot be closed while logging runs.
                   Assert.False(main.mnuCloseProj.Enabled)
                   main.mnuStop.PerformClick()
                   Assert.Equal("Stop the OPC datalogging ?", UI.Messages.Last())
                   ' Once stopped, a change writes no rows, so two counts taken after changes are
                   ' equal.
                   Dim stopped As Integer = RowsAfterAChange(1)
                   Assert.Equal(stopped, RowsAfterAChange(2))

                   main.mnuCloseProj.PerformClick()
                   Assert.Equal("Close the PLC Logger project ?", UI.Messages.Last())
                   ' Closing the project empties the tree, restores the main title and disables
                   ' Start.
                   Assert.Equal(0, main.treeXML.Nodes.Count)
                   Assert.Equal("PLC Logger (Main)", main.Text)
                   Assert.False(main.mnuStart.Enabled)
               End Sub)
    End Sub

    ''' <summary>The rows of one tag with one value, over all the CSV files.</summary>
    Private Shared Function RowsOf(ByVal tag As String, ByVal value As Integer) As Integer
        ' Counts rows that begin with the quoted tag, the value and a comma. For example, Line1.T4
        ' with 3 matches rows starting "Line1.T4",3, and the trailing comma stops 1 from also
        ' matching 10.
        Return App.CsvRows().SelectMany(Function(rows) rows).Count(Function(row) row.StartsWith("""" & tag & """," & value & ","))
    End Function

    <Fact>
    Public Sub EachStartLogsEveryChangeOnceAndOnlyTheTagsOfTheProjectAsEdited()
        UI.Run(Sub()
                   Dim main As Loggermain = App.Start()
                   App.SimServer("Sim.Server.1", App.TenTags(0))
                   App.Open(main, App.Project(Project1, TenTagNames.Take(4).ToArray()), startNow:=True)
                   ' Pass 1 uses the first start. Pass 2 stops and starts from the menu. Pass 3
                   ' stops, removes Line1.T1 in the browser and applies, starting again with the
                   ' default Yes.
                   For value As Integer = 1 To 3
                       If value > 1 Then main.mnuStop.PerformClick()
                       If value = 2 Then main.mnuStart.PerformClick()
                       If value = 3 Then
                           Dim view As PLCTag_view = EditProject(main, 4)
                           view.lstAddTag.SelectedIndex = 0
                           view.cmdremove.PerformClick()
                           view.cmdApply.PerformClick()
                           Assert.Equal("Do you want to start OPC datalogging now ?", UI.Messages.Last())
                       End If
                       App.SimValues("Sim.Server.1", App.TenTags(value))
                       ' Line1.T4's row marks that the new values have arrived. One more second
                       ' then catches any rows written twice.
                       Assert.True(UI.Pump(15, Function() RowsOf("Line1.T4", value) > 0), "no rows logged")
                       UI.Pump(1)
                       ' Each of the four tags is logged exactly once per pass, except Line1.T1,
                       ' which is dropped in pass 3.
                       Assert.Equal({If(value = 3, 0, 1), 1, 1, 1}, TenTagNames.Take(4).Select(Function(tag) RowsOf(tag, value)))
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub DiskSpaceIsShownInTheStatusBarAndTheLowSpaceEventRaisedBelowTheLimit()
        ' This part uses clsDisk on its own, without a form, with a low limit of 10.
        Dim disk As New clsDisk With {.DiskName = App.Folder, .DiskLowLimit = 10}
        Dim events As New List(Of String)
        AddHandler disk.DiskSpace, Sub(space As String) events.Add("space " & space)
        AddHandler disk.DiskSpace_Low, Sub(space As String) events.Add("low " & space)
        ' The parameterless result is in megabytes. The result for argument 1 is divided by 1024
        ' twice to give the same unit, and 100 MB of slack allows for other disk activity between
        ' the calls.
        Dim freeMB As Long = CLng(disk.GetFreeDiskSpace())
        Assert.InRange(CLng(disk.GetFreeDiskSpace(1)) \ 1024 \ 1024, freeMB - 100, freeMB + 100)
        ' A readable disk returns 1, and no low event is raised while free space is above 10.
        Assert.Equal(1, disk.Check_Low_Space())
        Assert.DoesNotContain(events, Function(e) e.StartsWith("low"))
        ' No disk can have Long.MaxValue free, so this limit forces the low event.
        disk.DiskLowLimit = Long.MaxValue
        Assert.Equal(1, disk.Check_Low_Space())
        Assert.StartsWith("low ", events.Last())

        ' For a folder that does not exist, the space is "-1", the DiskSpace event still fires
        ' with it, and the check returns 0.
        disk.DiskName = Path.Combine(App.Folder, "missing")
        Assert.Equal("-1", disk.GetFreeDiskSpace())
        Assert.Equal("space -1", events.Last())
        Assert.Equal(0, disk.Check_Low_Space())

        UI.Run(Sub()
                   Dim main As Loggermain = App.Start()
                   Assert.True(UI.Pump(3, Function() main.st_Disk.Text.EndsWith(" MBytes.")))
                   ' The third word of the status text is the free space in megabytes.
                   Dim shown As Long = CLng(main.st_Disk.Text.Split(" "c)(2))
                   Assert.InRange(shown, freeMB - 100, freeMB + 100)
                   ' The minimum shown is a tenth of the free space, formatted with group
                   ' separators; for example, 20000 becomes "2,000".
                   Assert.Equal("Min. disk space required : " & Format(shown * 0.1, "#,#") & " MBytes.", main.st_MinDiskSpace.Text)

                   ' With the check on, logging stops once free space is at most the configured minimum.
                   StartLogging(main)
                   ' Half the free space is well above the limit, so logging keeps running.
                   mDiskMin = shown \ 2
                   mDiskMinActive = True
                   UI.Pump(2)
                   Assert.True(main.mnuStop.Enabled)
                   ' A minimum above the free space makes the disk timer stop logging within 3
                   ' seconds.
                   mDiskMin = shown + 1000
                   Assert.True(UI.Pump(3, Function() Not main.mnuStop.Enabled))
                   Assert.Equal("Datalogging is stopped due to low disk space.", main.nIcon.BalloonTipText)
               End Sub)
    End Sub

    <Fact>
    Public Sub VersionLicenceAndUpgradeWindowsShowTheLiteEditionAndRefuseBadCodes()
        UI.Run(Sub()
                   Dim main As Loggermain = App.Start()
                   main.mnuSoftware.PerformClick()
                   Dim version As frmVersion = PLC_Logger.My.MyProject.Forms.frmVersion
                   Assert.Equal({"(Lite Edition)", "a free software.", "Total OPC tags: 10."}, {version.lblSoftEdition.Text, version.lblLicInfo2.Text, version.lblTagNo.Text})
                   version.Close()

                   main.mnuLicAgree.PerformClick()
                   Assert.Equal(File.ReadAllText(App.InFolder("license.txt")), PLC_Logger.My.MyProject.Forms.frmLicAgree.txtLic.Text)
                   PLC_Logger.My.MyProject.Forms.frmLicAgree.Close()

                   main.mnuSerial.PerformClick()
                   Dim upgrade As frmUpgrade = PLC_Logger.My.MyProject.Forms.frmUpgrade
                   Dim licence As New SoftLic
                   ' The ID code is a run of digits, an underscore and twelve hexadecimal
                   ' characters, built from SoftLic's two serial numbers.
                   Assert.Matches("^\d+_[0-9A-F]{12}$", upgrade.lblIDCode.Text)
                   Assert.Equal(licence.DiskSerialNumber() & "_" & licence.MB_SerialNumber(), upgrade.lblIDCode.Text)
                   ' An empty code, a non-number and a wrong number each get their own message.
                   ' Only the first line of each message is compared, split at the carriage
                   ' return.
                   For Each code As String In {"", "abc", "1"}
                       upgrade.txtUpgradeCode.Text = code
                       upgrade.cmdUpgrade.PerformClick()
                   Next
                   Assert.Equal({"Please enter the upgrade code !", "Incorrect software upgrade code !", "Invalid software upgrade code !"}, UI.Messages.Skip(UI.Messages.Count - 3).Select(Function(m) m.Split(ChrW(13))(0)))
                   ' None of the codes upgrades the edition or writes a licence file.
                   Assert.Equal(CInt(LICENSE_TYPE.Lite), LicType)
                   Assert.False(File.Exists(App.InFolder("PLCLic.licx")))
                   upgrade.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ALicenceFileThatIsMissingNotANumberOrAWrongCodeGivesNoProfessionalEdition()
        UI.Run(Sub()
                   Dim main As Loggermain = App.Start()
                   ' Each check yields 0 or -2, never the Professional result: 0 for a missing
                   ' file, -2 for text that is not a number, and 0 again for a number that is the
                   ' wrong code.
                   Dim file As String = App.InFolder("projects/test.licx")
                   Assert.Equal(0, main.Verify_LicenseVersion(file))
                   IO.File.WriteAllText(file, "abc")
                   Assert.Equal(-2, main.Verify_LicenseVersion(file))
                   IO.File.WriteAllText(file, "1")
                   Assert.Equal(0, main.Verify_LicenseVersion(file))
               End Sub)
    End Sub

    <Fact>
    Public Sub LinksOpenThroughTheDesktopOpener()
        ' The stub openers are found five levels above App.Folder.
        Dim stubs As String = Path.GetFullPath(Path.Combine(App.Folder, "../../../../../stubs/desktop"))
        Dim opened As String = Path.Combine(Environment.CurrentDirectory, "opened-links.txt")
        File.Delete(opened)
        ' The two stub folders are placed ahead of PATH, with the Unix colon separator, so the
        ' opener the program runs is a stub that records each link it gets.
        Environment.SetEnvironmentVariable("PATH", stubs & "/addresses:" & stubs & "/addresses2:" & Environment.GetEnvironmentVariable("PATH"))
        UI.Run(Sub()
                   Dim main As Loggermain = App.Start()
                   main.mnuWebsite.PerformClick()
                   main.mnuUpdates.PerformClick()
                   main.mnuEmail.PerformClick()
                   ' No message box means each menu item passed its link on without an error.
                   Assert.Empty(UI.Messages)
               End Sub)
        ' The opener processes run separately, so the test waits for them to write before reading.
        Thread.Sleep(500)
        ' The lines are sorted because the three processes can finish in any order.
        Assert.Equal({"http://brightline.example", "http://brightline.example/plclogger", "mailto:support@brightline.example"}, File.ReadAllLines(opened).OrderBy(Function(l) l))
    End Sub

    <Fact>
    Public Sub ClosingHidesToTheTrayAndTheTrayBringsItBackButExitAsksFirst()
        UI.Run(Sub()
                   Dim main As Loggermain = App.Start()
                   ' At the first disk timer tick the form hides to the tray and enables the
                   ' tray's Show item.
                   Assert.True(UI.Pump(3, Function() Not main.Visible And main.mnuShowMain.Enabled))
                   ' The tray double click is raised through the protected OnMouseDoubleClick,
                   ' which brings the form back and disables Show again.
                   GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(main.nIcon, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
                   Assert.True(main.Visible)
                   Assert.True(UI.Pump(3, Function() Not main.mnuShowMain.Enabled))

                   ' Closing the form hides it instead of disposing it.
                   main.Close()
                   Assert.False(main.IsDisposed)
                   Assert.True(UI.Pump(3, Function() Not main.Visible And main.mnuShowMain.Enabled))
                   main.mnuShowMain.PerformClick()
                   Assert.True(main.Visible)

                   ' The queued No refuses the exit question, so the form stays open.
                   UI.Answers.Enqueue(DialogResult.No)
                   main.mnuExit.PerformClick()
                   Assert.Equal("Do you want to terminate PLC Logger now  ?", UI.Messages.Last())
                   Assert.True(main.Visible)
               End Sub)
    End Sub
End Class
