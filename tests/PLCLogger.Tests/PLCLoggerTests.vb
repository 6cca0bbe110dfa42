Imports PLC_Logger

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class PLCLoggerTests
    Implements IDisposable

    ''' <summary>Closes the main window while the display is there, taking its tray icon away.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        UI.Run(Sub() PLC_Logger.My.MyProject.Forms.Loggermain = Nothing)
    End Sub

    <Fact>
    Public Sub FirstStartRunsAsLiteShowsTheConfigurationDefaultsAndMakesTheFolders()
        UI.Run(Sub()
                   Dim main As Loggermain = App.Start(configured:=False)
                   Assert.Equal(CInt(LICENSE_TYPE.Lite), LicType)
                   Assert.Equal(10, main.mTagDim)
                   Assert.Contains("PLC logger failed to read the system configuration. Please check and save the logger configuration !", UI.Messages)
                   Assert.Equal(1, main.mConfig)
                   Assert.Equal(App.Folder & "\CSVLog", main.txtFolder.Text)
                   Assert.Equal(App.Folder & "\SQLLog", main.txtSQLFolder.Text)
                   Assert.Equal("10", main.txtHD.Text)
                   For Each name As String In {"CSVLog", "SQLLog", "projects"}
                       Assert.True(Directory.Exists(App.InFolder(name)), name)
                   Next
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
                   For Each bad As String In {"abc", "5"}
                       main.txtHD.Text = bad
                       main.cmdApply.PerformClick()
                       Assert.Equal("Invalid configuration entry found !", UI.Messages.Last())
                   Next
                   Assert.False(File.Exists(App.InFolder("plcinit.xml")))

                   main.txtHD.Text = "50"
                   main.chkSpaceMin.Checked = True
                   main.cmdApply.PerformClick()
                   Assert.Equal("Save OPC logger configuration ?", UI.Messages.Last())
                   Assert.Equal(50, mDiskMin)
                   Assert.True(mDiskMinActive)

                   main.txtHD.Text = "99"
                   main.cmdCancel.PerformClick()
                   Assert.Equal("50", main.txtHD.Text)
                   Assert.Equal(0, main.mConfig)

                   ' A new start reads the file that Apply wrote.
                   UI.Messages.Clear()
                   PLC_Logger.My.MyProject.Forms.Loggermain = Nothing
                   main = PLC_Logger.My.MyProject.Forms.Loggermain
                   main.Show()
                   Assert.Empty(UI.Messages)
                   Assert.Equal("50", main.txtHD.Text)
                   main.mnuDatabase.PerformClick()
                   Assert.True(UI.Pump(3, Function() main.lblDiskSpace.Text.EndsWith(" MBytes")))
               End Sub)
    End Sub

    Private Shared Sub DoubleClick(ByVal list As ListBox, ByVal index As Integer)
        list.SelectedIndex = index
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(list, {EventArgs.Empty})
    End Sub

    Private Shared Function Items(ByVal list As ListBox) As String()
        Return list.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
    End Function

    Private Shared Function Tree(ByVal nodes As TreeNodeCollection) As String
        Return String.Join(",", nodes.Cast(Of TreeNode)().Select(Function(n) n.Text & If(n.Nodes.Count > 0, "(" & Tree(n.Nodes) & ")", "")))
    End Function

    <Fact>
    Public Sub TagBrowserConnectsBrowsesAddsTagsWithinTheLiteLimitAndAppliesTheProject()
        UI.Run(Sub()
                   Dim main As Loggermain = App.Start()
                   App.SimServer("Sim.Server.1", {"Line1.Motor.Speed=1200", "Plant.Temp=21"}.Concat(App.TenTags(0)).ToArray())
                   main.mnuTagBrowse.PerformClick()
                   Dim view As PLCTag_view = PLC_Logger.My.MyProject.Forms.PLCTag_view
                   view.cmdRefresh.PerformClick()
                   Assert.Equal({"Sim.Server.1"}, Items(view.lstOPC))
                   view.lstOPC.SelectedIndex = 0
                   view.cmdConnectOPC.PerformClick()
                   Assert.True(view.cmdDisconnect.Enabled)

                   view.OPCGroupName.Text = "Group1"
                   view.GroupUpdateRate.Text = "100"
                   view.AddOPCGroup.PerformClick()
                   Assert.Equal("Line1,Plant", Tree(view.treeTag.Nodes))
                   view.RemoveOPCGroup.PerformClick()
                   Assert.Equal(0, view.treeTag.Nodes.Count)
                   view.AddOPCGroup.PerformClick()

                   view.treeTag.SelectedNode = view.treeTag.Nodes(0)
                   Assert.Equal("Line1(Motor)", Tree(view.treeTag.Nodes).Substring(0, 12))
                   view.treeTag.SelectedNode = view.treeTag.Nodes(0).Nodes(0)
                   Assert.Equal({"Speed"}, Items(view.lstTagId))
                   DoubleClick(view.lstTagId, 0)
                   DoubleClick(view.lstTagId, 0)
                   Assert.StartsWith("The indentical OPC tag found in the OPC server group !", UI.Messages.Last())

                   view.treeTag.SelectedNode = view.treeTag.Nodes(0)
                   For i As Integer = 0 To 9
                       DoubleClick(view.lstTagId, i)
                   Next
                   Assert.StartsWith("The OPC tags to be monitored can not  exceed the maximun tag limit of 10 under LITE Edition.", UI.Messages.Last())
                   Assert.Equal(10, view.lstAddTag.Items.Count)
                   view.lstAddTag.SelectedIndex = 0
                   view.cmdremove.PerformClick()
                   Assert.Equal("Line1.T1", Items(view.lstAddTag)(0))

                   UI.Answers.Enqueue(DialogResult.No)
                   view.cmdApply.PerformClick()
                   Assert.Equal("Do you want to start OPC datalogging now ?", UI.Messages.Last())
                   Assert.True(view.IsDisposed)
                   Dim project As String = File.ReadAllText(App.InFolder("ProTemp.xml"))
                   Assert.Contains("<OPCServerName>Sim.Server.1</OPCServerName>", project)
                   Assert.Contains("<Name>Line1.T9</Name>", project)
                   Assert.Equal("OPC Server(Connection(Name: Sim.Server.1,Node: ,Active: True),Group(Name: Group1,Update rate: 100 ms,Description: ,Active: True,Deadband: 0 %),OPC tag(" &
                                "Line1.T1,Line1.T2,Line1.T3,Line1.T4,Line1.T5,Line1.T6,Line1.T7,Line1.T8,Line1.T9))", Tree(main.treeXML.Nodes))
               End Sub)
    End Sub
End Class
